/*
 * Turns one XML control node into a handler for a check box and builds the CATCheckBox from it.
 * The XML constructor stores the parent name and wizard, resets each property to a default,
 * processes the node, reads the property tags and then collects the node's events. Unlike the CAT
 * control handlers above, CreateControl copies every stored value onto the new control itself:
 * state, position, size, name, tag, text, visibility and the event list. It then sets the
 * workbench flag, and inside a workbench it replaces the Tag with the XML node.
 */
using System.Collections;
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type CheckBox.
	/// </summary>
	public class CheckBoxControlHandler : BaseControlHandler
	{	
		/// <summary>
		/// Wizard from the XML constructor, the only argument the CATCheckBox constructor receives;
		/// null after the parameterless constructor.
		/// </summary>
		private BaseWizard TALDARIAWizardBaseX;
		private bool _Checked;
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
        /// Event list handed to the control as ControlEvents; an empty list after the parameterless
        /// constructor.
        /// </summary>
        private ArrayList _Events;

		#region "Properties Definition"

		public bool Checked
		{
			get { return _Checked; }
			set { _Checked = value; }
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

		public bool Visible
		{
			get { return _Visible; }
			set { _Visible = value; }
		}

        public ArrayList Events
        {
            get { return _Events; }
            set { _Events = value; }
        }

		#endregion

		/// <summary>
		/// Sets defaults only; the event list is empty, no wizard is stored and parentName is not
		/// assigned here.
		/// </summary>
		public CheckBoxControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Defaults come before node processing so XML values win; reversing the order would reset
        /// them all.
        /// </summary>
        public CheckBoxControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			TALDARIAWizardBaseX = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
		}

		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.CheckBoxControl;
            // A check box is checked by default; only a Checked tag set to false leaves it
            // unchecked.
            Checked = true;
            Enabled = true;
            LocationX = 0;
            LocationY = 0;
            Name = "";
            SizeX = 0;
            SizeY = 0;
            Tag = "";
            Text = "";
            Visible = true;
            // A new list per handler, so handlers never share one event collection.
            Events = new ArrayList();
		}

        private void ProcessControlNodeForControl(XmlNode xnControlNode) 
		{
			ProcessControlNode(xnControlNode);
			GetProperties();
            // Runs after the property tags are read and replaces the empty default list with
            // whatever GetEventCollection returns for this node.
            Events = GetEventCollection(xnControlNode);
		}

		private void GetProperties()
		{
            // Each tag is optional. Example: XML with only Text and LocationX 12 gives a checked,
            // enabled, visible box at 12,0 with size 0 by 0.
            if (ControlTagExists(BestPractices.CheckBoxControlCheckedTagName))
			{
                Checked = GetControlTagValueBoolean(BestPractices.CheckBoxControlCheckedTagName);
			}
            if (ControlTagExists(BestPractices.CheckBoxControlEnabledTagName))
			{
                Enabled = GetControlTagValueBoolean(BestPractices.CheckBoxControlEnabledTagName);
			}
			if (ControlTagExists(BestPractices.CheckBoxControlLocationXTagName))
			{
                LocationX = GetControlTagValueInt(BestPractices.CheckBoxControlLocationXTagName);
			}
			if (ControlTagExists(BestPractices.CheckBoxControlLocationYTagName))
			{
                LocationY = GetControlTagValueInt(BestPractices.CheckBoxControlLocationYTagName);
			}
			if (ControlTagExists(BestPractices.CheckBoxControlNameTagName))
			{
                Name = GetControlTagValueString(BestPractices.CheckBoxControlNameTagName);
			}
			if (ControlTagExists(BestPractices.CheckBoxControlSizeXTagName))
			{
                SizeX = GetControlTagValueInt(BestPractices.CheckBoxControlSizeXTagName);
			}
			if (ControlTagExists(BestPractices.CheckBoxControlSizeYTagName))
			{
                SizeY = GetControlTagValueInt(BestPractices.CheckBoxControlSizeYTagName);
			}
            if (ControlTagExists(BestPractices.CheckBoxControlTagTagName))
			{
                Tag = GetControlTagValueString(BestPractices.CheckBoxControlTagTagName);
			}
            if (ControlTagExists(BestPractices.CheckBoxControlTextTagName))
			{
                Text = GetControlTagValueString(BestPractices.CheckBoxControlTextTagName);
			}
            if (ControlTagExists(BestPractices.CheckBoxControlVisibleTagName))
			{
                Visible = GetControlTagValueBoolean(BestPractices.CheckBoxControlVisibleTagName);
			}
		}
		
		/// <summary>
		/// This function creates and returns a CATCheckBox control
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATCheckBox CreateControl() 
		{
			PelnoBex.BaseServices.UserControls.CATCheckBox objCheckBoxControl = new PelnoBex.BaseServices.UserControls.CATCheckBox(TALDARIAWizardBaseX);
			
			// Every field read from the XML, or left at its default, is copied onto the control
			// here, so a change to a handler property before CreateControl is reflected in the
			// control.
			objCheckBoxControl.Checked = _Checked;
			objCheckBoxControl.Enabled = _Enabled;
			// Location and size are built from the separate X and Y values; with no tags the
			// control sits at 0,0 with size 0 by 0.
			objCheckBoxControl.Location = new Point(_LocationX,_LocationY);
			objCheckBoxControl.Name = _Name;
			objCheckBoxControl.Size = new System.Drawing.Size(_SizeX,_SizeY);
			objCheckBoxControl.Tag = _Tag;
			objCheckBoxControl.Text = _Text;
			objCheckBoxControl.Visible = _Visible;
            // The control receives the handler's list object itself, not a copy.
            objCheckBoxControl.ControlEvents = _Events;

            // This check runs after Tag was assigned, so inside a workbench the XML node
            // replaces the Tag set above.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Control is being created inside a Workbench
                objCheckBoxControl.Tag = controlNode;
                objCheckBoxControl.InWorkBench = true;
            }
            else
            {
                // This Control is not being created inside a Workbench
                objCheckBoxControl.InWorkBench = false;
            }

            

			// InWorkBench is set in both branches before the control is returned.
			return objCheckBoxControl;
		}
	}
}
