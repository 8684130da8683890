/*
 * Turns one XML control node into a handler for a CATGlobalSettingsButton control. The XML
 * constructor stores the parent name and wizard, resets each property (button text included) to a
 * default, and then processes the node so that tags present in the XML overwrite the defaults.
 * CreateControl builds the button from the stored node and the wizard and marks whether it is
 * created inside a workbench, where the node also becomes the button's Tag.
 */
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type CATGlobalSettingsButton.
	/// </summary>
	public class CATGlobalSettingsButtonControlHandler : BaseControlHandler
	{	
		/// <summary>
		/// Wizard from the XML constructor, passed to the button in CreateControl; stays null after
		/// the parameterless constructor.
		/// </summary>
		private BaseWizard TALDARIAWizardBaseX;
		private bool _Enabled;
		private int _LocationX;
		private int _LocationY;
		private string _Name;
		private int _SizeX;
		private int _SizeY;
		private string _Tag;
		private string _Text;
		private bool _Visible;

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
		public CATGlobalSettingsButtonControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Defaults must be set before the node is processed; the other order would overwrite every
        /// XML value with its default.
        /// </summary>
        public CATGlobalSettingsButtonControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			TALDARIAWizardBaseX = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
		}

		/// <summary>
		/// Defaults for absent tags: enabled, visible, empty name, tag and text, at 0,0 with size 0
		/// by 0.
		/// </summary>
		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.CATGlobalSettingsButtonControl;
            Enabled = true;
            LocationX = 0;
            LocationY = 0;
            Name = "";
            SizeX = 0;
            SizeY = 0;
            Tag = "";
            Text = "";
            Visible = true;
		}

        private void ProcessControlNodeForControl(XmlNode xnControlNode) 
		{
			// Node processing by the base class happens first, then the tag lookups.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

		private void GetProperties()
		{
            // Every tag is optional and read independently. Example: XML with only Text and SizeX
            // 90 keeps SizeY 0, location 0,0, Enabled true and Visible true.
            if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlEnabledTagName))
			{
                Enabled = GetControlTagValueBoolean(BestPractices.CATGlobalSettingsButtonControlEnabledTagName);
			}
			if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlLocationXTagName))
			{
                LocationX = GetControlTagValueInt(BestPractices.CATGlobalSettingsButtonControlLocationXTagName);
			}
			if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlLocationYTagName))
			{
                LocationY = GetControlTagValueInt(BestPractices.CATGlobalSettingsButtonControlLocationYTagName);
			}
			if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlNameTagName))
			{
                Name = GetControlTagValueString(BestPractices.CATGlobalSettingsButtonControlNameTagName);
			}
			if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlSizeXTagName))
			{
                SizeX = GetControlTagValueInt(BestPractices.CATGlobalSettingsButtonControlSizeXTagName);
			}
			if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlSizeYTagName))
			{
                SizeY = GetControlTagValueInt(BestPractices.CATGlobalSettingsButtonControlSizeYTagName);
			}
            if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlTagTagName))
			{
                Tag = GetControlTagValueString(BestPractices.CATGlobalSettingsButtonControlTagTagName);
			}
            if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlTextTagName))
			{
                // Text is read as a plain string; without the tag it stays empty.
                Text = GetControlTagValueString(BestPractices.CATGlobalSettingsButtonControlTextTagName);
			}
            if (ControlTagExists(BestPractices.CATGlobalSettingsButtonControlVisibleTagName))
			{
                Visible = GetControlTagValueBoolean(BestPractices.CATGlobalSettingsButtonControlVisibleTagName);
			}
		}
		
		/// <summary>
		/// This function creates and returns a CATGlobalSettingsButton control
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATGlobalSettingsButton CreateControl() 
		{
            // The button reads its position, size and text from the XML node itself; the values
            // read above are not applied here.
            PelnoBex.BaseServices.UserControls.CATGlobalSettingsButton CATGlobalSettingsButtonControl = new PelnoBex.BaseServices.UserControls.CATGlobalSettingsButton(controlNode, TALDARIAWizardBaseX);

            // Inside a workbench the control's Tag is overwritten with the XML node, replacing any
            // Tag given in the XML.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Button is being created inside a Workbench
                CATGlobalSettingsButtonControl.InWorkBench = true;
                // Outside a workbench the button keeps whatever Tag its own constructor set.
                CATGlobalSettingsButtonControl.Tag = controlNode;
            }
            else
            {
                // This Button is not being created inside a Workbench
                CATGlobalSettingsButtonControl.InWorkBench = false;
            }

			// InWorkBench has been set in both branches before the button is returned.
			return CATGlobalSettingsButtonControl;
		}
	}
}
