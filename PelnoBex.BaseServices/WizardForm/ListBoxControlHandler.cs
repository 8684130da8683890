/*
 * Builds a ListBox from one control node of the wizard's XML layout, with items read from the
 * node's item list. The constructor sets defaults, gives the node to the base handler, overwrites
 * the values whose tags exist, and then collects the item list. CreateControl copies the values
 * onto a new ListBox and binds the items only when there are any. When a root form is present it
 * routes the list box's SelectedIndexChanged event to that form's generic handler.
 */
using System;
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.UserControls;
namespace PelnoBex.BaseServices.WizardForm
{
	public class ListBoxControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Defaults only: the item list stays empty and the root form stays null, so no items are
		/// bound and no event is wired.
		/// </summary>
		public ListBoxControlHandler()
		{
			InitClass();
		}//end Default Constructor

		public ListBoxControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;
			InitClass();
			_objFormHandler= objRootForm;
			ProcessControl(XmlControlNode);
			// Runs after ProcessControl and replaces the empty list created in InitClass with the
			// items collected from the node.
			_xmlItemList = GetAttributeCollection(XmlControlNode, CGGlobals.ItemList_Node());
		}//end Constructor
			
		#region "Local Variables"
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
		/// <summary>
		/// Items for the list box, used as its data source when the list is not empty.
		/// </summary>
		private System.Collections.ArrayList _xmlItemList;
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
		/// Apart from the usual defaults, this creates an empty item list so that CreateControl's
		/// count check has a list to test even when the constructor with no arguments is used.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_ListBox();
			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			SizeX = 0;
			SizeY = 0;
			Tag = "";
			Text = "";
			Visible = true;
			_xmlItemList = new System.Collections.ArrayList();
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

			// Each value changes only when its tag exists; otherwise the InitClass default stays.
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

		public System.Windows.Forms.ListBox CreateControl()
		{
			System.Windows.Forms.ListBox ListBoxControl = new System.Windows.Forms.ListBox();

			ListBoxControl.Enabled = _Enabled;
			ListBoxControl.Location = new Point(_LocationX, _LocationY);
			ListBoxControl.Name = _Name;
			ListBoxControl.Size = new Size(_SizeX, _SizeY);
			ListBoxControl.Tag = _Tag;
			ListBoxControl.Text = _Text;
			ListBoxControl.Visible = _Visible;

			// With zero items the DataSource is left unset, so the list box simply shows nothing.
			if (_xmlItemList.Count != 0)
			{
				ListBoxControl.DataSource = _xmlItemList;
				// Display and value are bound by member name, so each item in the list must expose
				// members named by these two values for binding to work.
				ListBoxControl.DisplayMember = CGGlobals.Text();
				ListBoxControl.ValueMember = CGGlobals.Value();
			}

			// With no root form there is no handler to attach, so the event stays unwired.
			if(_objFormHandler != null)
			{
				ListBoxControl.SelectedIndexChanged += new System.EventHandler(_objFormHandler.GenericEvent_SelectedIndexChanged);
			}
			// Inside a workbench the parent name replaces the Tag read from XML.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				ListBoxControl.Tag = parentName;
			}
			return ListBoxControl;
		}//end function CreateControl
			
		#endregion

	}//end sub ListBoxControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
