/*
 * Builds a CATRadioButton user control from one control node of the wizard's XML layout, along
 * with the events listed in that node. Construction sets defaults, gives the node to the base
 * handler, overwrites each default whose tag is present, and then collects the event list.
 * CreateControl creates the button with the root form, copies the stored values onto it, and
 * passes it the event list. It also records whether the button sits in a workbench.
 */
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.UserControls;
namespace PelnoBex.BaseServices.WizardForm
{
	public class RadioButtonControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Defaults only: the event list is empty and the root form is null, and that null reaches
		/// the button's constructor in CreateControl.
		/// </summary>
		public RadioButtonControlHandler()
		{
			InitClass();
		}//end Default Constructor

		/// <summary>
		/// ProcessControl must follow InitClass so that present tags overwrite the defaults. Within
		/// ProcessControl the event list is collected last.
		/// </summary>
		public RadioButtonControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;
			InitClass();
			_objFormHandler= objRootForm;
			ProcessControl(XmlControlNode);
		}//end Constructor
			
		#region "Local Variables"
		/// <summary>
		/// Root wizard form, passed to the radio button's constructor.
		/// </summary>
		BaseWizard _objFormHandler;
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
		/// Events read from the node, given to the button as ControlEvents.
		/// </summary>
		private ArrayList _Events;
		#endregion
	
		#region "Properties"
		public bool Checked{
			get{return _Checked;}
			set{_Checked = value;}
		}
	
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

		public ArrayList Events{
			get{return _Events;}
			set{_Events = value;}
		}		
		#endregion
	
		#region "Methods"
			
		/// <summary>
		/// The button starts unchecked, enabled and visible, with zero location and size and empty
		/// name, tag and text. The event list starts empty so that it is never null before
		/// ProcessControl runs.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_RadioButton();
			Checked = false;
			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			SizeX = 0;
			SizeY = 0;
			Tag = "";
			Text = "";
			Visible = true;
			Events = new ArrayList();
		}//end function InitClass

		/// <summary>
		/// This sub processes the XML node for the control
		/// </summary>
		/// <param name="XmlControlNode"></param>
		private void ProcessControl(XmlNode XmlControlNode)
		{
			ProcessControlNode (XmlControlNode);
			LoadExistingControlChoices();
			// Replaces the empty list created in InitClass with the events collected from the same
			// node.
			Events = GetEventCollection(XmlControlNode);
		}//end sub ProcessControl
		
		private void LoadExistingControlChoices()
		{
			// Checked and every later value change only when their tags exist. For example, a node
			// without a Checked tag gives an unchecked button.
			if (ControlTagExists(CGGlobals.Checked()))
			{Checked = GetControlTagValueBoolean(CGGlobals.Checked());}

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

		public PelnoBex.BaseServices.UserControls.CATRadioButton CreateControl()
		{
			PelnoBex.BaseServices.UserControls.CATRadioButton RadioButtonControl = new PelnoBex.BaseServices.UserControls.CATRadioButton(_objFormHandler);

			RadioButtonControl.Checked = _Checked;
			RadioButtonControl.Enabled = _Enabled;
			RadioButtonControl.Location = new Point(_LocationX, _LocationY);
			RadioButtonControl.Name = _Name;
			RadioButtonControl.Size = new Size(_SizeX, _SizeY);
			RadioButtonControl.Tag = _Tag;
			RadioButtonControl.Text = _Text;
			RadioButtonControl.Visible = _Visible;
			// The button receives the events as a property after construction, together with the
			// other values copied above.
			RadioButtonControl.ControlEvents = _Events;
			// Inside a workbench the Tag from XML is replaced by the parent name and InWorkBench
			// is set to true. Any other parent gives InWorkBench = false and keeps the XML Tag.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				RadioButtonControl.Tag = parentName;
				RadioButtonControl.InWorkBench = true;
			}
			else
			{
				RadioButtonControl.InWorkBench = false;
			}
			return RadioButtonControl;
		}//end function CreateControl			

		#endregion

	}//end sub RadioButtonControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
