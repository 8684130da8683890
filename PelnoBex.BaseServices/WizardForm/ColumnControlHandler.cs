/*
 * Turns one XML column node into a plain holder of column settings: alignment, column type, header
 * text, name, read-only flag, width, tag, default value and whether nulls are allowed. The XML
 * constructor stores the parent name and wizard, resets each setting to a default and then
 * processes the node, so that tags present in the XML overwrite the defaults. The class has no
 * CreateControl; the CATDataGrid handler builds one of these for each column node and keeps them
 * in its ColumnsList.
 */
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type Column.
	/// </summary>
	public class ColumnControlHandler : BaseControlHandler
	{	
/// <summary>
/// Wizard from the XML constructor; it is stored but not used by any other member of this class.
/// </summary>
private BaseWizard TALDARIAWizardBaseX;
		private string _Alignment;
		private string _ColumnType;
		private string _HeaderText;
		private string _Name;
		private bool _ReadOnly;
		private int _Width;
		private string _Tag;
		private string _DefaultValue;
		private bool _AllowNulls;

		#region "Properties Definition"

		public string Alignment
		{
			get { return _Alignment; }
			set { _Alignment = value; }
		}
		
		public string ColumnType
		{
			get { return _ColumnType; }
			set { _ColumnType = value; }
		}
		
		public string HeaderText
		{
			get { return _HeaderText; }
			set { _HeaderText = value; }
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
		
		public int Width
		{
			get { return _Width; }
			set { _Width = value; }
		}

        public string Tag
        {
            get { return _Tag; }
            set { _Tag = value; }
        }

        /// <summary>
        /// The value to which the cell should be initialized upon row creation. (SQL Command column property)
        /// </summary>
        public string DefaultValue
        {
            get { return _DefaultValue; }
            set { _DefaultValue = value; }
        }

        /// <summary>
        /// Describes if the columns is allowed to contain null values (SQL Command column property)
        /// </summary>
        public bool AllowNulls
        {
            get { return _AllowNulls; }
            set { _AllowNulls = value; }
        }
		#endregion

		/// <summary>
		/// Sets defaults only; no node is read and no wizard is stored.
		/// </summary>
		public ColumnControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Called by the CATDataGrid handler with the grid's wizard and parentName; defaults are
        /// set before the node is read so that XML values survive.
        /// </summary>
        public ColumnControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			TALDARIAWizardBaseX = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
		}

		/// <summary>
		/// Defaults for absent tags: empty strings, width 0, editable, and nulls allowed.
		/// </summary>
		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.ColumnControl;
            Alignment = "";
            ColumnType = "";
            HeaderText = "";
            Name = "";
            ReadOnly = false;
            Width = 0;
            Tag = "";
            DefaultValue = "";
            // Assigned through the field rather than the property, with the same effect since the
            // setter only stores the value.
            _AllowNulls = true;
		}

        private void ProcessControlNodeForControl(XmlNode xnControlNode) 
		{
			// The base class processes the column node before its tags are looked up.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

        private void GetProperties()
        {
            // Alignment and ColumnType are kept as raw strings and are not converted or checked
            // here.
            if (ControlTagExists(BestPractices.ColumnControlAlignmentTagName))
            {
                Alignment = GetControlTagValueString(BestPractices.ColumnControlAlignmentTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlColumnTypeTagName))
            {
                ColumnType = GetControlTagValueString(BestPractices.ColumnControlColumnTypeTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlHeaderTextTagName))
            {
                HeaderText = GetControlTagValueString(BestPractices.ColumnControlHeaderTextTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlNameTagName))
            {
                Name = GetControlTagValueString(BestPractices.ColumnControlNameTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlReadOnlyTagName))
            {
                ReadOnly = GetControlTagValueBoolean(BestPractices.ColumnControlReadOnlyTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlWidthTagName))
            {
                // Width is read as an integer tag; without it the column reports 0.
                Width = GetControlTagValueInt(BestPractices.ColumnControlWidthTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlTagTagName))
            {
                Tag = GetControlTagValueString(BestPractices.ColumnControlTagTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlDefaultValueTagName))
            {
                DefaultValue = GetControlTagValueString(BestPractices.ColumnControlDefaultValueTagName);
            }
            if (ControlTagExists(BestPractices.ColumnControlAllowNullsTagName))
            {
                // Only a tag set to false turns nulls off. Example: a column node with HeaderText,
                // Width 80 and AllowNulls false keeps ReadOnly false and an empty DefaultValue.
                AllowNulls = GetControlTagValueBoolean(BestPractices.ColumnControlAllowNullsTagName);
            }
        }
		
	}
}
