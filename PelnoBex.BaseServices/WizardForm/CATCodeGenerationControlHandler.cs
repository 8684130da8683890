/*
 * Turns one XML control node into a handler for a CATCodeGeneration control. The XML constructor
 * records the parent name and the wizard, resets each property to its default, and only then
 * processes the node, so a value from the XML overwrites its default and a missing tag leaves the
 * default in place. CreateControl builds the user control from the stored node and the wizard. It
 * then sets InWorkBench by comparing the parent name with the workbench control name. Only the
 * node, the wizard and that flag reach the control from this handler.
 */
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Resources;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// This class handles a control of type CATCodeGeneration.
	/// </summary>
	public class CATCodeGenerationControlHandler : BaseControlHandler
	{	
		/// <summary>
		/// Wizard taken from the XML constructor and handed to the control in CreateControl; it
		/// stays null when the parameterless constructor is used.
		/// </summary>
		private BaseWizard TALDARIAWizardBaseX;
		private bool _Enabled;
		private int _LocationX;
		private int _LocationY;
		private string _Name;
		private int _SizeX;
		private int _SizeY;
		private string _Tag;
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

		public bool Visible
		{
			get { return _Visible; }
			set { _Visible = value; }
		}

		#endregion

		/// <summary>
		/// Sets defaults only: no node is processed, no wizard is stored and parentName is not
		/// assigned here.
		/// </summary>
		public CATCodeGenerationControlHandler() 
		{
			InitilizeControlVariables();
		}

        /// <summary>
        /// The order matters: defaults are set before the node is read, so running
        /// InitilizeControlVariables afterwards would wipe the XML values back to zeros, empty
        /// strings and true flags.
        /// </summary>
        public CATCodeGenerationControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName) 
		{
			parentName = ParentName;
			InitilizeControlVariables();
			TALDARIAWizardBaseX = objRootForm;
			ProcessControlNodeForControl(XmlControlNode);
		}

		/// <summary>
		/// Defaults used when the XML has no tag for a property: enabled and visible, at 0,0 with
		/// size 0 by 0, and an empty name and tag.
		/// </summary>
		private void InitilizeControlVariables()
		{
		
            ControlType = BestPractices.CATCodeGenerationControl;
            Enabled = true;
            LocationX = 0;
            LocationY = 0;
            Name = "";
            SizeX = 0;
            SizeY = 0;
            Tag = "";
            Visible = true;
		}

        private void ProcessControlNodeForControl(XmlNode xnControlNode) 
		{
			// The base class processes the node first; GetProperties then queries tags through
			// ControlTagExists and the GetControlTagValue methods.
			ProcessControlNode(xnControlNode);
			GetProperties();
		}

		private void GetProperties()
		{
            // Each tag is optional and read on its own. Example: XML giving only LocationX 10 and
            // Visible false ends with LocationX 10, LocationY 0, SizeX and SizeY 0, Enabled true
            // and Visible false.
            if (ControlTagExists(BestPractices.CATCodeGenerationControlEnabledTagName))
			{
                Enabled = GetControlTagValueBoolean(BestPractices.CATCodeGenerationControlEnabledTagName);
			}
			if (ControlTagExists(BestPractices.CATCodeGenerationControlLocationXTagName))
			{
                LocationX = GetControlTagValueInt(BestPractices.CATCodeGenerationControlLocationXTagName);
			}
			if (ControlTagExists(BestPractices.CATCodeGenerationControlLocationYTagName))
			{
                LocationY = GetControlTagValueInt(BestPractices.CATCodeGenerationControlLocationYTagName);
			}
			if (ControlTagExists(BestPractices.CATCodeGenerationControlNameTagName))
			{
                Name = GetControlTagValueString(BestPractices.CATCodeGenerationControlNameTagName);
			}
			if (ControlTagExists(BestPractices.CATCodeGenerationControlSizeXTagName))
			{
                SizeX = GetControlTagValueInt(BestPractices.CATCodeGenerationControlSizeXTagName);
			}
			if (ControlTagExists(BestPractices.CATCodeGenerationControlSizeYTagName))
			{
                SizeY = GetControlTagValueInt(BestPractices.CATCodeGenerationControlSizeYTagName);
			}
            if (ControlTagExists(BestPractices.CATCodeGenerationControlTagTagName))
			{
                Tag = GetControlTagValueString(BestPractices.CATCodeGenerationControlTagTagName);
			}
            if (ControlTagExists(BestPractices.CATCodeGenerationControlVisibleTagName))
			{
                Visible = GetControlTagValueBoolean(BestPractices.CATCodeGenerationControlVisibleTagName);
			}
		}
		
		/// <summary>
		/// This function creates and returns a CATCodeGeneration control
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATCodeGeneration CreateControl() 
		{
            // The control reads its position, size and the rest from the XML node itself; the values
            // read above stay on the handler.
            PelnoBex.BaseServices.UserControls.CATCodeGeneration CATCodeGenerationControl = new PelnoBex.BaseServices.UserControls.CATCodeGeneration(controlNode, TALDARIAWizardBaseX);

            // In a workbench the Tag is replaced with the XML node, whatever Tag the XML gave.
            if (parentName == BestPractices.WorkbenchControlName)
            {
                // This Control is being created inside a Workbench
                CATCodeGenerationControl.InWorkBench = true;
                CATCodeGenerationControl.Tag = controlNode;
            }
            else
            {
                // This Control is not being created inside a Workbench
                CATCodeGenerationControl.InWorkBench = false;
            }

			// InWorkBench is always set on the way out, true or false, so the control never keeps
			// its own default for it.
			return CATCodeGenerationControl;
		}
	}
}
