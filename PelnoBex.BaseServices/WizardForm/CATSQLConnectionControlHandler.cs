/*
 * Builds a CATSQLConnection user control from one control node of the wizard's XML layout. The
 * constructor first sets defaults in InitClass, then ProcessControl gives the node to the base
 * handler and overwrites a default only where the node carries the matching tag. CreateControl
 * then builds the control from the stored node and the root form. It sets only the control's
 * workbench flag and, inside a workbench, its Tag.
 */
using System.Xml;
using System.Windows.Forms;
using System.ComponentModel;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
namespace PelnoBex.BaseServices.WizardForm
{
	public class CATSQLConnectionControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Sets defaults only. No node is processed and the root form stays null, so this instance
		/// carries nothing from the XML.
		/// </summary>
		public CATSQLConnectionControlHandler()
		{
			InitClass();
		}//end Default Constructor

		/// <summary>
		/// ParentName is stored first because CreateControl later compares it with the workbench
		/// type. InitClass must run before ProcessControl, since tag loading overwrites only the
		/// defaults whose tags are present; in the reverse order the defaults would wipe out the
		/// parsed values.
		/// </summary>
		public CATSQLConnectionControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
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
		/// Root wizard form, handed unchanged to the created control's constructor.
		/// </summary>
		private BaseWizard _objRootform;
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
		/// Records the handler's control type and sets the values that stand whenever the XML omits
		/// a tag: enabled and visible, not read-only, zero position and size, empty name and tag.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_SQLConnection();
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

			// Each property is replaced only when its tag exists. For example, a node with no
			// Visible tag leaves Visible at the true set by InitClass.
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

		/// <summary>
		/// Only the control node and root form reach the control. The parsed layout properties are
		/// kept on the handler, not copied here.
		/// </summary>
		public PelnoBex.BaseServices.UserControls.CATSQLConnection CreateControl()
		{
			// controlNode is the base class field, not the constructor argument, so the node must
			// already be held by the base handler when this runs.
			PelnoBex.BaseServices.UserControls.CATSQLConnection CATSQLConnectionControl = new PelnoBex.BaseServices.UserControls.CATSQLConnection(controlNode, _objRootform);
			// A parent named exactly as the workbench control type sets InWorkBench to true and
			// the Tag to that name. Any other parent name, including an empty one, sets
			// InWorkBench to false and leaves Tag alone here.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				CATSQLConnectionControl.InWorkBench = true;
				CATSQLConnectionControl.Tag = parentName;

			}
			else
			{
				CATSQLConnectionControl.InWorkBench = false;

			}
			return CATSQLConnectionControl;
		}//end function CreateControl

		#endregion

	}//end sub CATSQLConnectionControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
