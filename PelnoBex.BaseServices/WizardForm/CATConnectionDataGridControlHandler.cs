/*
 * Turns one XML control node into a handler for a CATConnectionDataGrid control. The XML
 * constructor stores the parent name and the wizard, resets each property to a default and then
 * processes the node, so tags present in the XML overwrite the defaults. Its tags are read with
 * the CATDataGridControl tag-name constants, the same ones the CATDataGrid handler uses, while
 * ControlType is set to the connection-grid value. CreateControl builds the grid from the stored
 * node and the wizard and flags whether it sits inside a workbench.
 */
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type CATConnectionDataGrid.
	/// </summary>
	public class CATConnectionDataGridControlHandler : BaseControlHandler
	{	
		/// <summary>
		/// Wizard from the XML constructor, passed to the grid in CreateControl; null after the
		/// parameterless constructor.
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

		#endregion

		/// <summary>
		/// Sets defaults only; no node is read, no wizard is stored and parentName is not assigned
		/// here.
		/// </summary>
		public CATConnectionDataGridControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Defaults come before node processing so the XML values are the ones left standing;
        /// reversing the two calls would reset them.
        /// </summary>
        public CATConnectionDataGridControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			rootForm = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
		}

		/// <summary>
		/// Defaults for absent tags: no caption text, caption hidden, enabled, editable, visible,
		/// at 0,0 with size 0 by 0.
		/// </summary>
		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.CATConnectionDataGridControl;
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
			// Node processing by the base class comes first, then the tag lookups in
			// GetProperties.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

		private void GetProperties()
		{
            // These constants are shared with the CATDataGrid handler, so changing a tag name
            // there changes what this handler reads too. Example: a node with only ReadOnly true
            // and CaptionText set keeps Enabled true, Visible true, CaptionVisible false and both
            // sizes 0.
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
                // ReadOnly is read as a boolean tag; without the tag the grid handler reports
                // false.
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
		/// This function creates and returns a CATConnectionDataGrid control
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATConnectionDataGrid CreateControl() 
		{
            // The grid reads its settings from the XML node itself; the settings above stay on the
            // handler, and no columns are read.
            PelnoBex.BaseServices.UserControls.CATConnectionDataGrid CATConnectionDataGridControl = new PelnoBex.BaseServices.UserControls.CATConnectionDataGrid(controlNode, rootForm);

            // In a workbench the Tag is replaced with the XML node.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Grid is being created inside a Workbench
                CATConnectionDataGridControl.InWorkBench = true;
                // Only the workbench branch replaces the Tag; outside a workbench the control
                // keeps whatever Tag its own constructor gave it.
                CATConnectionDataGridControl.Tag = controlNode;
            }
            else
            {
                // This Grid is not being created inside a Workbench
                CATConnectionDataGridControl.InWorkBench = false;
            }

			// InWorkBench is set in both branches before the grid is returned.
			return CATConnectionDataGridControl;
		}
	}
}
