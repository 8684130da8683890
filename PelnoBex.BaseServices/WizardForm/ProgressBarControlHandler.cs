/*
 * Builds a standard ProgressBar from one control node of the wizard's XML layout. The constructor
 * sets defaults, gives the node to the base handler, and overwrites the enabled, visible, name,
 * location and size values whose tags are present. CreateControl copies these onto a new bar. It
 * sets the bar's Tag only when the parent is a workbench.
 */
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using PelnoBex.BaseServices.WizardForm;
namespace PelnoBex.BaseServices.WizardForm
{
	public class ProgressBarControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Defaults only: no node is read and the root form stays null.
		/// </summary>
		public ProgressBarControlHandler()
		{
			InitClass();
		}//end Default Constructor

		/// <summary>
		/// InitClass must run before ProcessControl so that present tags override the defaults.
		/// </summary>
		public ProgressBarControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;
			InitClass();
			_objFormHandler= objRootForm;
			ProcessControl(XmlControlNode);
		}//end Constructor
			
		#region "Local Variables"
		/// <summary>
		/// Root wizard form. It is stored here, but CreateControl does not use it.
		/// </summary>
		private BaseWizard _objFormHandler;
		private bool _Enabled;
		private int _LocationX;
		private int _LocationY;
		private string _Name;
		private int _SizeX;
		private int _SizeY;
		private bool _Visible;
		#endregion
	
		#region "Properties"
		public bool Enabled{
			get{return _Enabled;}
			set{_Enabled = value;}
		}
	
		public int LocationX{
			get{return _LocationX;}
			set{_LocationX = value;}
		}
	
		public int LocationY{
			get{return _LocationY;}
			set{_LocationY = value;}
		}
	
		public string Name{
			get{return _Name;}
			set{_Name = value;}
		}
	
		public int SizeX{
			get{return _SizeX;}
			set{_SizeX = value;}
		}
	
		public int SizeY{
			get{return _SizeY;}
			set{_SizeY = value;}
		}
	
		public bool Visible{
			get{return _Visible;}
			set{_Visible = value;}
		}		
		#endregion
	
		#region "Methods"
			
		/// <summary>
		/// The bar starts enabled and visible, with zero location and size and an empty name. Any
		/// tag missing from the XML keeps these values.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_ProgressBar();
			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			SizeX = 0;
			SizeY = 0;
			Visible = true;
		}//end function InitClass

		/// <summary>
		/// This sub processes the XML node for the control
		/// </summary>
		/// <param name="XmlControlNode"></param>
		private void ProcessControl(XmlNode XmlControlNode)
		{
			ProcessControlNode (XmlControlNode);
			LoadExistingControlChoices();
		}//end sub ProcessControl
		
		private void LoadExistingControlChoices()
		{

			// Each value is replaced only if its tag exists. For example, a node with SizeX 200
			// and no SizeY gives a bar 200 wide and 0 high.
			if (ControlTagExists(CGGlobals.Enabled()))
			{Enabled = GetControlTagValueBoolean(CGGlobals.Enabled());}

			if (ControlTagExists(CGGlobals.LocationX()))
			{LocationX = GetControlTagValueInt(CGGlobals.LocationX());}

			if (ControlTagExists(CGGlobals.LocationY()))
			{LocationY = GetControlTagValueInt(CGGlobals.LocationY());}

			if (ControlTagExists(CGGlobals.Name()))
			{Name = GetControlTagValueString(CGGlobals.Name());}

			if (ControlTagExists(CGGlobals.SizeX()))
			{SizeX = GetControlTagValueInt(CGGlobals.SizeX());}

			if (ControlTagExists(CGGlobals.SizeY()))
			{SizeY = GetControlTagValueInt(CGGlobals.SizeY());}

			if (ControlTagExists(CGGlobals.Visible()))
			{Visible= GetControlTagValueBoolean(CGGlobals.Visible());}
		}//end sub LoadExistingControlChoices

		public System.Windows.Forms.ProgressBar CreateControl()
		{
			System.Windows.Forms.ProgressBar ProgressBarControl = new System.Windows.Forms.ProgressBar();

			ProgressBarControl.Enabled = _Enabled;
			ProgressBarControl.Location = new Point(_LocationX, _LocationY);
			ProgressBarControl.Name = _Name;
			ProgressBarControl.Size = new Size(_SizeX, _SizeY);
			ProgressBarControl.Visible = _Visible;
			// No Tag is read from the XML, so outside a workbench the bar's Tag is never set here.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				ProgressBarControl.Tag = parentName;
			}
			return ProgressBarControl;
		}//end function CreateControl

		#endregion

	}//end sub ProgressBarControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
