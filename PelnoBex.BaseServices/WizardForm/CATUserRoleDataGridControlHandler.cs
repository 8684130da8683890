/*
 * Builds a CATUserRoleDataGrid user control from one control node of the wizard's XML layout.
 * Construction sets defaults in InitClass, then ProcessControl gives the node to the base handler
 * and replaces each default whose tag appears in the node. CreateControl builds the grid from the
 * stored node and the root form and only marks whether it sits in a workbench. The caption, layout
 * and state values read from the XML stay on the handler as properties and are not applied to the
 * grid here.
 */
using System.Xml;
using System.Windows.Forms;
using System.ComponentModel;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
namespace PelnoBex.BaseServices.WizardForm
{
	public class CATUserRoleDataGridControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Defaults only: no node is read and the root form stays null.
		/// </summary>
		public CATUserRoleDataGridControlHandler()
		{
			InitClass();
		}//end Default Constructor

		/// <summary>
		/// The order matters. InitClass sets the defaults, and only then can ProcessControl
		/// overwrite the ones whose tags are present. parentName is kept for the workbench check in
		/// CreateControl.
		/// </summary>
		public CATUserRoleDataGridControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;
			InitClass();
			_objRootform = objRootForm;
			ProcessControl(XmlControlNode);
		}//end Constructor
			
	#region "Constants"
	#endregion

	#region "Local Variables"
		/// <summary>
		/// Root wizard form, passed into the grid when it is created.
		/// </summary>
		private BaseWizard _objRootform;
		private string _CaptionText;
		private bool _CaptionVisible;
		private bool _Enabled;
		private int _LocationX;
		private int _LocationY;
		private string _Name;
		private bool _ReadOnly;
		private int _SizeX;
		private int _SizeY;
		private string _Tag;
		private bool _Visible;
	#endregion

	#region "Properties"		
		public string CaptionText{
			get{return _CaptionText;}
			set{_CaptionText = value;}
		}

		public bool CaptionVisible{
			get{return _CaptionVisible;}
			set{_CaptionVisible = value;}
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

		public bool ReadOnly{
			get{return _ReadOnly;}
			set{_ReadOnly = value;}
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

		public bool Visible{
			get{return _Visible;}
			set{_Visible = value;}
		}		
	#endregion

	#region "Methods"
		
		/// <summary>
		/// The caption starts hidden with empty text. The grid starts enabled, visible and not
		/// read-only, with zero position and size.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_UserRoleDataGrid();
			CaptionText = "";
			CaptionVisible = false;
			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			ReadOnly = false;
			SizeX = 0;
			SizeY = 0;
			Tag = "";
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
			// Tags are checked one at a time, and a missing tag keeps its InitClass default. For
			// example, a node with only a CaptionText tag yields that caption while CaptionVisible
			// stays false.
			if (ControlTagExists(CGGlobals.CaptionText()))
			{CaptionText = GetControlTagValueString(CGGlobals.CaptionText());}

			if (ControlTagExists(CGGlobals.CaptionVisible()))
			{CaptionVisible= GetControlTagValueBoolean(CGGlobals.CaptionVisible());}

			if (ControlTagExists(CGGlobals.Enabled()))
			{Enabled = GetControlTagValueBoolean(CGGlobals.Enabled());}

			if (ControlTagExists(CGGlobals.LocationX()))
			{LocationX = GetControlTagValueInt(CGGlobals.LocationX());}

			if (ControlTagExists(CGGlobals.LocationY()))
			{LocationY = GetControlTagValueInt(CGGlobals.LocationY());}

			if (ControlTagExists(CGGlobals.Name()))
			{Name = GetControlTagValueString(CGGlobals.Name());}

			if (ControlTagExists(CGGlobals.ReadOnly()))
			{ReadOnly= GetControlTagValueBoolean(CGGlobals.ReadOnly());}

			if (ControlTagExists(CGGlobals.SizeX()))
			{SizeX = GetControlTagValueInt(CGGlobals.SizeX());}

			if (ControlTagExists(CGGlobals.SizeY()))
			{SizeY = GetControlTagValueInt(CGGlobals.SizeY());}

			if (ControlTagExists(CGGlobals.Tag()))
			{Tag = GetControlTagValueString(CGGlobals.Tag());}

			if (ControlTagExists(CGGlobals.Visible()))
			{Visible= GetControlTagValueBoolean(CGGlobals.Visible());}
		}//end sub LoadExistingControlChoices

		public PelnoBex.BaseServices.UserControls.CATUserRoleDataGrid CreateControl()
		{
			// Built from the base class field controlNode and the root form. None of the parsed
			// properties above are set on the grid in this method.
			PelnoBex.BaseServices.UserControls.CATUserRoleDataGrid CATUserRoleDataGridControl = new PelnoBex.BaseServices.UserControls.CATUserRoleDataGrid(controlNode, _objRootform);
			// Only a parent named as the workbench type gives InWorkBench = true and sets Tag to
			// the parent name. Every other parent gives InWorkBench = false with Tag untouched
			// here.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				CATUserRoleDataGridControl.InWorkBench = true;
				CATUserRoleDataGridControl.Tag = parentName;

			}
			else
			{
				CATUserRoleDataGridControl.InWorkBench = false;

			}
			return CATUserRoleDataGridControl;
		}//end function CreateControl

		#endregion

	}//end sub CATUserRoleDataGridControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
