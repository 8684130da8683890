/*
 * Turns one XML control node into a handler for a CATLoadParamsButton control. The XML constructor
 * stores the parent name and wizard, resets each property including the text to a default, and
 * then processes the node so that XML tags overwrite those defaults. CreateControl constructs the
 * button from the stored node and wizard and sets its workbench flag, also storing the node as its
 * Tag when inside a workbench.
 */
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type CATLoadParamsButton.
	/// </summary>
	public class CATLoadParamsButtonControlHandler : BaseControlHandler
	{	
		/// <summary>
		/// Wizard from the XML constructor, passed to the button in CreateControl; null after the
		/// parameterless constructor.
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
		public CATLoadParamsButtonControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// Defaults come first so that the values from the node are the ones that remain; running
        /// them afterwards would reset everything.
        /// </summary>
        public CATLoadParamsButtonControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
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
		
            ControlType = BestPractices.CATLoadParamsButtonControl;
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
			// The base class processes the node before any tag is looked up.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

		private void GetProperties()
		{
            // Each tag is optional. Example: XML with only Enabled false and LocationY 40 gives
            // Enabled false, LocationY 40, LocationX 0, both sizes 0, Visible true and empty text.
            if (ControlTagExists(BestPractices.CATLoadParamsButtonControlEnabledTagName))
			{
                Enabled = GetControlTagValueBoolean(BestPractices.CATLoadParamsButtonControlEnabledTagName);
			}
			if (ControlTagExists(BestPractices.CATLoadParamsButtonControlLocationXTagName))
			{
                LocationX = GetControlTagValueInt(BestPractices.CATLoadParamsButtonControlLocationXTagName);
			}
			if (ControlTagExists(BestPractices.CATLoadParamsButtonControlLocationYTagName))
			{
                LocationY = GetControlTagValueInt(BestPractices.CATLoadParamsButtonControlLocationYTagName);
			}
			if (ControlTagExists(BestPractices.CATLoadParamsButtonControlNameTagName))
			{
                Name = GetControlTagValueString(BestPractices.CATLoadParamsButtonControlNameTagName);
			}
			if (ControlTagExists(BestPractices.CATLoadParamsButtonControlSizeXTagName))
			{
                SizeX = GetControlTagValueInt(BestPractices.CATLoadParamsButtonControlSizeXTagName);
			}
			if (ControlTagExists(BestPractices.CATLoadParamsButtonControlSizeYTagName))
			{
                SizeY = GetControlTagValueInt(BestPractices.CATLoadParamsButtonControlSizeYTagName);
			}
            if (ControlTagExists(BestPractices.CATLoadParamsButtonControlTagTagName))
			{
                Tag = GetControlTagValueString(BestPractices.CATLoadParamsButtonControlTagTagName);
			}
            if (ControlTagExists(BestPractices.CATLoadParamsButtonControlTextTagName))
			{
                // Text is taken as a plain string; an absent tag leaves it empty.
                Text = GetControlTagValueString(BestPractices.CATLoadParamsButtonControlTextTagName);
			}
            if (ControlTagExists(BestPractices.CATLoadParamsButtonControlVisibleTagName))
			{
                Visible = GetControlTagValueBoolean(BestPractices.CATLoadParamsButtonControlVisibleTagName);
			}
		}
		
		/// <summary>
		/// This function creates and returns a CATLoadParamsButton control
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATLoadParamsButton CreateControl() 
		{
            // The button reads its settings from the XML node itself; the settings read above are
            // not copied onto it.
            PelnoBex.BaseServices.UserControls.CATLoadParamsButton CATLoadParamsButtonControl = new PelnoBex.BaseServices.UserControls.CATLoadParamsButton(controlNode, TALDARIAWizardBaseX);

            // In a workbench the Tag becomes the XML node, overriding any Tag from the XML.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Button is being created inside a Workbench
                CATLoadParamsButtonControl.InWorkBench = true;
                // Outside a workbench the button keeps the Tag its own constructor gave it.
                CATLoadParamsButtonControl.Tag = controlNode;
            }
            else
            {
                // This Button is not being created inside a Workbench
                CATLoadParamsButtonControl.InWorkBench = false;
            }

			// InWorkBench is set in both branches before the button is returned.
			return CATLoadParamsButtonControl;
		}
	}
}
