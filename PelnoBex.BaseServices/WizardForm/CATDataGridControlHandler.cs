/*
 * Turns one XML control node into a handler for a CATDataGrid control, including the grid's column
 * definitions. The XML constructor stores the parent name and wizard, resets each property to a
 * default, reads the property tags and then collects columns. Column collection looks at the
 * direct children of the control node for column-collection nodes and, inside each, for column
 * nodes. Each column node becomes a ColumnControlHandler sharing this handler's wizard and parent
 * name. CreateControl builds the grid from the stored node and wizard and sets its workbench flag.
 */
using System.Collections;
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type DataGrid
	/// </summary>
	public class CATDataGridControlHandler : BaseControlHandler
	{	
/// <summary>
/// Wizard from the XML constructor; given to the grid and to every column handler built in
/// GetColumns, and null after the parameterless constructor.
/// </summary>
private BaseWizard rootForm;
		private string _CaptionText;
		private bool _CaptionVisible;
		private bool _Enabled;
		private int _LocationX;
		private int _LocationY;
		private string _Name;
		private bool _ReadOnly;
		private int _SizeX;
		private int _SizeY;
		private string _Tag;
		private bool _Visible;

		/// <summary>
		/// Nothing in this class sets this, so it stays false unless a caller assigns it.
		/// </summary>
		private bool _CreateDataGridColumns;
		/// <summary>
		/// Null after the parameterless constructor; after the XML constructor it is a list of
		/// ColumnControlHandler objects, possibly empty but not null.
		/// </summary>
		public ArrayList ColumnsList;

		#region "Properties Definition"

		public string CaptionText
		{
			get { return _CaptionText; }
			set { _CaptionText = value; }
		}
		
		public bool CaptionVisible
		{
			get { return _CaptionVisible; }
			set { _CaptionVisible = value; }
		}
		
		public bool Enabled
		{
			get { return _Enabled; }
			set { _Enabled = value; }
		}
		
		public int LocationX
		{
			get { return _LocationX; }
			set { _LocationX = value; }
		}

		public int LocationY
		{
			get { return _LocationY; }
			set { _LocationY = value; }
		}

		public string Name
		{
			get { return _Name; }
			set { _Name = value; }
		}
		
		public bool ReadOnly
		{
			get { return _ReadOnly; }
			set { _ReadOnly = value; }
		}
		
		public int SizeX
		{
			get { return _SizeX; }
			set { _SizeX = value; }
		}
		
		public int SizeY
		{
			get { return _SizeY; }
			set { _SizeY = value; }
		}
		
		public string Tag
		{
			get { return _Tag; }
			set { _Tag = value; }
		}

		public bool Visible
		{
			get { return _Visible; }
			set { _Visible = value; }
		}

		public bool CreateDataGridColumns
		{
			get { return _CreateDataGridColumns; }
			set { _CreateDataGridColumns = value; }
		}

		#endregion

		public CATDataGridControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Columns are gathered last, after the grid's own tags, and each column handler is given
        /// the same wizard and parentName, so parentName must be assigned before this point for the
        /// columns to carry it.
        /// </summary>
        public CATDataGridControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			rootForm = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
			ColumnsList = ProcessColumns(XmlControlNode);
		}

		/// <summary>
		/// Defaults for absent tags: no caption text, caption hidden, enabled, editable, visible,
		/// at 0,0 with size 0 by 0.
		/// </summary>
		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.CATDataGridControl;
            CaptionText = "";
            CaptionVisible = false;
            Enabled = true;
            LocationX = 0;
            LocationY = 0;
            Name = "";
            ReadOnly = false;
            SizeX = 0;
            SizeY = 0;
            Tag = "";
            Visible = true;
		}

        private void ProcessControlNodeForControl(XmlNode xnControlNode) 
		{
			// The base class processes the node before GetProperties looks up any tag.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

		private void GetProperties()
		{
            // Each tag is optional; a node with only SizeX 300 and SizeY 120 keeps Enabled true,
            // Visible true, ReadOnly false and location 0,0.
            if (ControlTagExists(BestPractices.CATDataGridControlCaptionTextTagName))
			{
                CaptionText = GetControlTagValueString(BestPractices.CATDataGridControlCaptionTextTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlCaptionVisibleTagName))
			{
                CaptionVisible = GetControlTagValueBoolean(BestPractices.CATDataGridControlCaptionVisibleTagName);
			}
            if (ControlTagExists(BestPractices.CATDataGridControlEnabledTagName))
			{
                Enabled = GetControlTagValueBoolean(BestPractices.CATDataGridControlEnabledTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlLocationXTagName))
			{
                LocationX = GetControlTagValueInt(BestPractices.CATDataGridControlLocationXTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlLocationYTagName))
			{
                LocationY = GetControlTagValueInt(BestPractices.CATDataGridControlLocationYTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlNameTagName))
			{
                Name = GetControlTagValueString(BestPractices.CATDataGridControlNameTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlReadOnlyTagName))
			{
                ReadOnly = GetControlTagValueBoolean(BestPractices.CATDataGridControlReadOnlyTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlSizeXTagName))
			{
                SizeX = GetControlTagValueInt(BestPractices.CATDataGridControlSizeXTagName);
			}
			if (ControlTagExists(BestPractices.CATDataGridControlSizeYTagName))
			{
                SizeY = GetControlTagValueInt(BestPractices.CATDataGridControlSizeYTagName);
			}
            if (ControlTagExists(BestPractices.CATDataGridControlTagTagName))
			{
                Tag = GetControlTagValueString(BestPractices.CATDataGridControlTagTagName);
			}
            if (ControlTagExists(BestPractices.CATDataGridControlVisibleTagName))
			{
                Visible = GetControlTagValueBoolean(BestPractices.CATDataGridControlVisibleTagName);
			}
		}
		
		/// <summary>
		/// This function creates and returns a CATDataGrid control
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATDataGrid CreateControl() 
		{
            // The grid reads its settings and columns from the XML node itself; the settings and
            // ColumnsList read above are not applied here.
            PelnoBex.BaseServices.UserControls.CATDataGrid CATDataGridControl = new PelnoBex.BaseServices.UserControls.CATDataGrid(controlNode, rootForm);

            // In a workbench the Tag is replaced with the XML node.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Grid is being created inside a Workbench
                CATDataGridControl.InWorkBench = true;
                CATDataGridControl.Tag = controlNode;
            }
            else
            {
                // This Grid is not being created inside a Workbench
                CATDataGridControl.InWorkBench = false;
            }

			// InWorkBench is set in both branches before the grid is returned.
			return CATDataGridControl;
		}

        /// <summary>
        /// Processes the ColumnControl nodes, building an array list of columns included in the DataGrid
        /// </summary>
        /// <param name="xnControlNode">DataGridView node</param>
        /// <returns>ArrayList with the ColumnControlHandlers for each ColumnNode</returns>
        private ArrayList ProcessColumns(XmlNode xnControlNode)
        {
            XmlNode xnNode;
            XmlNodeList xnChildNodes;
            // A fresh list per call, so the result is empty rather than null when no columns are
            // found.
            ArrayList columns = new ArrayList();

            // A node with no children skips the scan and yields an empty list.
            if (xnControlNode.HasChildNodes)
            {
                xnChildNodes = xnControlNode.ChildNodes;
                // Runs from 0 to Count - 1; with Count 0 the body never runs.
                for (int i = 0; i <= xnChildNodes.Count - 1; i++)
                {
                    xnNode = xnControlNode.ChildNodes[i];

                    // Only direct children are checked, and every matching collection node is
                    // scanned, so columns from several collections end up in one list in document
                    // order. Example: children [Caption, Columns{Column A, Column B, Other}] give
                    // a list of two handlers, A then B.
                    if (xnNode.Name == BestPractices.CATDataGridControlColumnsCollection)
                    {
                        GetColumns(xnNode, columns);
                    }
                }
            }

            return columns;
        }

        /// <summary>
        /// Retrieves information contained in column controls
        /// </summary>
        /// <param name="xnColumns">Node holding all the column child nodes</param>
        /// <param name="columns">Will store the columns information</param>
        private void GetColumns(XmlNode xnColumns, ArrayList columns)
        {
            // A collection node with no children adds nothing to the list.
            if (xnColumns.HasChildNodes)
            {
                XmlNode xnNode;
                XmlNodeList xnChildNodes = xnColumns.ChildNodes;

                for (int i = 0; i <= xnChildNodes.Count - 1; i++)
                {
                    xnNode = xnColumns.ChildNodes[i];
                    // Children with any other name are skipped, and nodes nested below a column
                    // node are not searched.
                    if (xnNode.Name == BestPractices.ColumnControl)
                    {
                        // Each column handler parses its own node with the grid's wizard and
                        // parentName; it is appended to the caller's list, which is filled in
                        // place.
                        ColumnControlHandler column = new ColumnControlHandler(rootForm, xnNode, parentName);
                        columns.Add(column);
                    }
                }
            }
        }
	}
}
