/*
 * Builds a standard Label from one control node of the wizard's XML layout. The constructor sets
 * defaults, gives the node to the base handler and overwrites each default whose tag is present.
 * CreateControl copies the stored values onto a new Label and, in a workbench, replaces its Tag
 * with the parent name.
 */
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.UserControls;
namespace PelnoBex.BaseServices.WizardForm
{
	public class LabelControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Defaults only: no node is read and the root form reference stays null.
		/// </summary>
		public LabelControlHandler()
		{
			InitClass();
		}//end Default Constructor

		/// <summary>
		/// InitClass must come before ProcessControl so that present tags overwrite the defaults
		/// and not the other way round.
		/// </summary>
		public LabelControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;
			InitClass();
			_objFormHandler= objRootForm;
			ProcessControl(XmlControlNode);
		}//end Constructor
			
		#region "Constants"
		#endregion
	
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
		private string _Tag;
		private string _Text;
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
	
		public string Tag{
			get{return _Tag;}
			set{_Tag = value;}
		}
	
		public string Text{
			get{return _Text;}
			set{_Text = value;}
		}
	
		public bool Visible{
			get{return _Visible;}
			set{_Visible = value;}
		}		
		#endregion
	
		#region "Methods"
			
		/// <summary>
		/// Values that stand for any tag the XML omits: enabled, visible, zero location and size,
		/// and empty name, tag and text.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_Label();
			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			SizeX = 0;
			SizeY = 0;
			Tag = "";
			Text = "";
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
		}//end sub ProccessControl
		
		private void LoadExistingControlChoices()
		{
			// Each tag is applied only if present. For example, a node with just Text and
			// LocationX gives a label at (LocationX, 0) with zero size.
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

			if (ControlTagExists(CGGlobals.Tag()))
			{Tag = GetControlTagValueString(CGGlobals.Tag());}

			if (ControlTagExists(CGGlobals.Text()))
			{Text = GetControlTagValueString(CGGlobals.Text());}

			if (ControlTagExists(CGGlobals.Visible()))
			{Visible= GetControlTagValueBoolean(CGGlobals.Visible());}
		}//end sub LoadExistingControlChoices

		public System.Windows.Forms.Label CreateControl()
		{
			System.Windows.Forms.Label LabelControl = new System.Windows.Forms.Label();

			LabelControl.Enabled = _Enabled;
			// Location and size are built from the separate X and Y values read from the XML.
			LabelControl.Location = new Point(_LocationX, _LocationY);
			LabelControl.Name = _Name;
			LabelControl.Size = new Size(_SizeX, _SizeY);
			LabelControl.Tag = _Tag;
			LabelControl.Text = _Text;
			LabelControl.Visible = _Visible;
			// Inside a workbench the parent name replaces the Tag copied from XML two lines
			// earlier.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				LabelControl.Tag = parentName;
			}
			return LabelControl;
		}//end function CreateControl
			
		#endregion

	}//end sub LabelControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
