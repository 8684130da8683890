/*
 * Turns one XML control node into a handler for a standard Windows Forms ComboBox and builds that
 * combo box. The XML constructor stores the parent name and wizard, resets each property to a
 * default, reads the property tags and then collects the item list from the node. CreateControl
 * copies the stored values onto a new ComboBox, adds the items, selects the first one, and only
 * then attaches the wizard's SelectedIndexChanged handler. Inside a workbench the XML node
 * replaces the Tag.
 */
using System;
using System.Collections;
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using PelnoBex.BaseServices.TextManipulation;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type ComboBox
	/// </summary>
	public class ComboBoxControlHandler : BaseControlHandler
	{	
		/// <summary>
		/// Wizard from the XML constructor; when null, as after the parameterless constructor, no
		/// SelectedIndexChanged handler is attached.
		/// </summary>
		private BaseWizard rootForm;
		private bool _Enabled;
		private int _LocationX;
		private int _LocationY;
		private string _Name;
		private int _SizeX;
		private int _SizeY;
		private string _Tag;
		private string _Text;
		private bool _Visible;
        /// <summary>
        /// Starts as an empty list so CreateControl adds nothing when the parameterless constructor
        /// is used; the XML constructor replaces it.
        /// </summary>
        private ArrayList _Items = new ArrayList();
        private System.Windows.Forms.ComboBoxStyle _Style;

		#region "Properties Definition"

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

		public string Text
		{
			get { return _Text; }
			set { _Text = value; }
		}

        public ComboBoxStyle Style
        {
            get { return _Style; }
            set { _Style = value; }
        }


		public bool Visible
		{
			get { return _Visible; }
			set { _Visible = value; }
		}

		#endregion

		/// <summary>
		/// Sets defaults only; the item list stays empty and no wizard is stored.
		/// </summary>
		public ComboBoxControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Items are gathered after the property tags, from the child entries named by the
        /// combo-box item tag.
        /// </summary>
        public ComboBoxControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			rootForm = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
			_Items = GetAttributeCollection(XmlControlNode, BestPractices.ComboBoxControlItemTagName);
		}

		/// <summary>
		/// Defaults for absent tags: enabled, visible, empty name, tag and text, at 0,0 with size 0
		/// by 0, and the DropDownList style.
		/// </summary>
		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.ComboBoxControl;
            Enabled = true;
            LocationX = 0;
            LocationY = 0;
            Name = "";
            SizeX = 0;
            SizeY = 0;
            Tag = "";
            Text = "";
            Visible = true;
            Style = ComboBoxStyle.DropDownList;
		}

        private void ProcessControlNodeForControl(XmlNode xnControlNode) 
		{
			// The base class processes the node before any tag is looked up.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

		private void GetProperties()
		{
            // Each tag is optional; XML with only SizeX 150 gives an enabled, visible DropDownList
            // box at 0,0 with size 150 by 0.
            if (ControlTagExists(BestPractices.ComboBoxControlEnabledTagName))
			{
                Enabled = GetControlTagValueBoolean(BestPractices.ComboBoxControlEnabledTagName);
			}
			if (ControlTagExists(BestPractices.ComboBoxControlLocationXTagName))
			{
                LocationX = GetControlTagValueInt(BestPractices.ComboBoxControlLocationXTagName);
			}
			if (ControlTagExists(BestPractices.ComboBoxControlLocationYTagName))
			{
                LocationY = GetControlTagValueInt(BestPractices.ComboBoxControlLocationYTagName);
			}
			if (ControlTagExists(BestPractices.ComboBoxControlNameTagName))
			{
                Name = GetControlTagValueString(BestPractices.ComboBoxControlNameTagName);
			}
			if (ControlTagExists(BestPractices.ComboBoxControlSizeXTagName))
			{
                SizeX = GetControlTagValueInt(BestPractices.ComboBoxControlSizeXTagName);
			}
			if (ControlTagExists(BestPractices.ComboBoxControlSizeYTagName))
			{
                SizeY = GetControlTagValueInt(BestPractices.ComboBoxControlSizeYTagName);
			}
            if (ControlTagExists(BestPractices.ComboBoxControlTagTagName))
			{
                Tag = GetControlTagValueString(BestPractices.ComboBoxControlTagTagName);
			}
            if (ControlTagExists(BestPractices.ComboBoxControlTextTagName))
			{
                Text = GetControlTagValueString(BestPractices.ComboBoxControlTextTagName);
			}
            if (ControlTagExists(BestPractices.ComboBoxControlVisibleTagName))
			{
                Visible = GetControlTagValueBoolean(BestPractices.ComboBoxControlVisibleTagName);
			}
            if (ControlTagExists(BestPractices.ComboBoxControlStyleTagName))
            {
                // The style tag's string is turned into a ComboBoxStyle through
                // TextManipulator.StringToEnum and a cast; without the tag the style stays
                // DropDownList.
                Style = (ComboBoxStyle)TextManipulator.StringToEnum(typeof(ComboBoxStyle), GetControlTagValueString(BestPractices.ComboBoxControlStyleTagName));
            }
		}
		
		/// <summary>
		/// This function creates and returns a ComboBox control
		/// </summary>
		public System.Windows.Forms.ComboBox CreateControl() 
		{
            System.Windows.Forms.ComboBox cb = new System.Windows.Forms.ComboBox();
			cb.Enabled = _Enabled; 
			cb.Location = new Point(_LocationX,_LocationY);
			cb.Name = _Name;			
			cb.Size = new System.Drawing.Size(_SizeX,_SizeY); 
			cb.Tag = _Tag;
			cb.Text = _Text;
			cb.Visible = _Visible;			
            cb.DropDownStyle = _Style;

            // The display and value member names are set only when there are items to show.
            if (_Items.Count != 0)
            {
                cb.DisplayMember = BestPractices.CATListItemTextDescriptionName;
                cb.ValueMember = BestPractices.CATListItemValueName; 
            }

            // Each entry is cast to CATListItem, so every entry of the list must be one; any other
            // type throws InvalidCastException here.
            foreach (CATListItem item in _Items)
            {
                cb.Items.Add(item);
            }
           
            // Selecting index 0 shows the first item; with no items the box is left with nothing
            // selected.
            if (_Items.Count != 0)
            {
                cb.SelectedIndex = 0;
            }

            // The handler is attached after the first item is selected, so that initial selection
            // does not reach GenericEvent_SelectedIndexChanged; only later changes do.
            if (rootForm != null)
            {
                cb.SelectedIndexChanged += new System.EventHandler(rootForm.GenericEvent_SelectedIndexChanged);
            }

            // Inside the workbench the XML node replaces the Tag set above; unlike the other handlers
            // there is no InWorkBench flag here.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Control is being created inside a Workbench
                cb.Tag = controlNode;
            }

			// The combo box is returned with its Tag set to the string tag outside a workbench and
			// to the XML node inside one.
			return cb;
		}
	}
}
