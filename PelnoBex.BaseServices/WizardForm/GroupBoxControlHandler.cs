/*
 * Turns a group-box node of the wizard's XML layout into a GroupBox and fills it with the child
 * controls described inside it. Construction sets defaults, gives the node to the base handler,
 * overwrites any values present as tags, and keeps the node's children-container element.
 * CreateControl builds the GroupBox from those values, then walks the kept element. It creates a
 * matching handler for each child control node and adds that handler's control to the box, in XML
 * order. A nested group box goes through the same path, so nesting of any depth is built by
 * recursion. The parent name and the CreateDataGridColumns flag are passed down to the children.
 */
using System;
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using PelnoBex.BaseServices.WizardForm;
namespace PelnoBex.BaseServices.WizardForm
{

	public class GroupBoxControlHandler: BaseControlHandler
	{
		/// <summary>
		/// Defaults only: no node is read, so _xmlChildrenNode stays null and CreateControl builds
		/// an empty box.
		/// </summary>
		public GroupBoxControlHandler()
		{
			InitClass();
		}//end Default Constructor

		/// <summary>
		/// ProcessControl runs after InitClass so present tags overwrite the defaults.
		/// ReadChildNodes only records the children element; the child handlers are not created
		/// until CreateControl, so anything set on this handler in between still reaches them.
		/// </summary>
		public GroupBoxControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;
			InitClass();
			_objFormHandler = objRootForm;
			ProcessControl(XmlControlNode);
			ReadChildNodes(XmlControlNode);
		}//end Constructor
			
	#region "Local Variables"
		/// <summary>
		/// Root wizard form, handed to every child handler created in readXMLChildrenNodes.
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
		/// <summary>
		/// Not set by InitClass or by any XML tag, so it is false unless a caller sets it. It must
		/// be set before CreateControl, because that is when it is copied to the data grid and
		/// nested group box children.
		/// </summary>
		private bool _CreateDataGridColumns;
		/// <summary>
		/// Element whose children are the nested control nodes. It stays null when the node has no
		/// such element.
		/// </summary>
		private XmlNode _xmlChildrenNode;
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

		public bool CreateDataGridColumns{
			get{return _CreateDataGridColumns;}
			set{_CreateDataGridColumns = value;}
		}
	#endregion

	#region "Methods"
		
		/// <summary>
		/// Visible and enabled, with zero location and size and empty name, tag and caption. These
		/// values stand for any tag the XML leaves out.
		/// </summary>
		private void InitClass()
		{
			ControlType = CGGlobals.ControlType_GroupBox();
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
		}//end sub ProcessControl
		
		/// <summary>
		/// This sub processes the variables for the control based on the XML node 
		/// for the control and it children
		/// </summary>
		/// <param name="XmlControlNode"></param>
		private void ReadChildNodes(XmlNode XmlControlNode)
		{
			// Scans only the node's direct children for the children-container element.
			if(XmlControlNode.HasChildNodes)
			{
				XmlNode ChildNode;
				XmlNodeList ChildNodeList;
				ChildNodeList = XmlControlNode.ChildNodes;
				for (int i = 0; i <= ChildNodeList.Count - 1; i++)
				{
					ChildNode = XmlControlNode.ChildNodes[i];
					// If several children share that name, each match overwrites the last, so the
					// final one in document order is kept.
					if (ChildNode.Name == CGGlobals.Child_Node())
					{_xmlChildrenNode = ChildNode;}
				}//end for loop
			}//end if node has children			
		}//end sub ReadChildNodes

		private void LoadExistingControlChoices()
		{
			// A property changes only when its tag exists. For example, a node with Text but no
			// SizeX tag keeps SizeX at 0, giving a box of zero width.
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

		public System.Windows.Forms.GroupBox CreateControl()
		{
			// The box is filled in from the stored values before any children are built.
			System.Windows.Forms.GroupBox GroupBoxControl = new GroupBox();

			GroupBoxControl.Enabled = _Enabled;
			GroupBoxControl.Location = new Point(_LocationX, _LocationY);
			GroupBoxControl.Name = _Name;
			GroupBoxControl.Size = new Size(_SizeX, _SizeY);
			GroupBoxControl.Tag = _Tag;
			GroupBoxControl.Text = _Text;
			GroupBoxControl.Visible = _Visible;

			// Children are added before the workbench Tag override below, so the override only
			// changes the box's own Tag.
			readXMLChildrenNodes(_xmlChildrenNode, GroupBoxControl);
            
			// Inside a workbench the Tag read from XML is replaced by the parent name.
			if (parentName == CGGlobals.ControlType_WorkBench())
			{
				GroupBoxControl.Tag = parentName;
			}
			return GroupBoxControl;
		}//end function CreateControl

		private void readXMLChildrenNodes(XmlNode XmlChildrenNode, System.Windows.Forms.Control parent)
		{
			// A missing children element or an empty one adds nothing, so the box stays empty.
			if(XmlChildrenNode != null && XmlChildrenNode.HasChildNodes)
			{
				XmlNode ChildNode;
				XmlNodeList ChildNodeList;
				ChildNodeList = XmlChildrenNode.ChildNodes;
				for (int i = 0; i <= ChildNodeList.Count - 1; i++)
				{
					ChildNode = XmlChildrenNode.ChildNodes[i];
					// Only children named as control nodes are used; other elements are skipped.
					if(ChildNode.Name == CGGlobals.Control_Node())
					{
						string ControlType;
						// This local hides the inherited ControlType member inside this method, so
						// it holds the child's type, not the group box's.
						ControlType = GetControlType(ChildNode);
						// The checks are separate ifs rather than else-ifs. A type that matches
						// none of them is skipped with no control added, and each matching check
						// creates its control and adds it to the box.
						if (ControlType == CGGlobals.ControlType_Button())
						{
							//--Create Button Control
							ButtonControlHandler buttonHandler = new ButtonControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(buttonHandler.CreateControl());
						}
                        if (ControlType == CGGlobals.ControlType_CATAttributesButton())
                        {
                            //--Create Attribute Button Control
                            CATAttributesButtonControlHandler buttonAttributesHandler = new CATAttributesButtonControlHandler( _objFormHandler, ChildNode, parentName);
                            parent.Controls.Add(buttonAttributesHandler.CreateControl());
                        }
                        if (ControlType == CGGlobals.ControlType_CATErrorListButton())
                        {
                            //--Create Error List Button Control
                            CATErrorListButtonControlHandler buttonErrorListHandler = new CATErrorListButtonControlHandler(_objFormHandler, ChildNode, parentName);
                            parent.Controls.Add(buttonErrorListHandler.CreateControl());
                        }
                        if (ControlType == CGGlobals.ControlType_CATAboutUsButton())
                        {
                            //--Create About Us Button Control
                            CATAboutUsButtonControlHandler buttonAboutUsHandler = new CATAboutUsButtonControlHandler(_objFormHandler, ChildNode, parentName);
                            parent.Controls.Add(buttonAboutUsHandler.CreateControl());
                        }
                        if (ControlType == CGGlobals.ControlType_CATRegisterButton())
                        {
                            //--Create Register Button Control
                            CATRegisterButtonControlHandler buttonRegisterHandler = new CATRegisterButtonControlHandler(_objFormHandler, ChildNode, parentName);
                            parent.Controls.Add(buttonRegisterHandler.CreateControl());
                        }
                        if (ControlType == CGGlobals.ControlType_CATThemeSelectorControl())
                        {
                            //--Create Theme Selector Control
                            CATThemeSelectorControlHandler themeSelectorControlHandler = new CATThemeSelectorControlHandler( _objFormHandler, ChildNode, parentName);
                            parent.Controls.Add(themeSelectorControlHandler.CreateControl());
                        }
                        if (ControlType == CGGlobals.ControlType_CATBalloonHelpButton())
                        {
                            //--Create BalloonHelp Button Control
                            CATBalloonHelpButtonControlHandler buttonBalloonHelpHandler = new CATBalloonHelpButtonControlHandler( _objFormHandler, ChildNode, parentName);
                            parent.Controls.Add(buttonBalloonHelpHandler.CreateControl());
                        }
                        if (ControlType == CGGlobals.ControlType_CATLoadParamsButton())
						{
							//--Create Load Params Button Control
							CATLoadParamsButtonControlHandler buttonLoadParamsHandler = new CATLoadParamsButtonControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(buttonLoadParamsHandler.CreateControl());
						}
					    if (ControlType == CGGlobals.ControlType_CATCodeGenerationButton())
						{
							//--Create Code Generation Control
							CATCodeGenerationControlHandler CodeGenerationControlHandler = new CATCodeGenerationControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(CodeGenerationControlHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_CATGlobalSettingsButton())
						{
							//--Create Global Settings Button Control
							CATGlobalSettingsButtonControlHandler buttonGlobalSettingsHandler = new CATGlobalSettingsButtonControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(buttonGlobalSettingsHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_CheckBox())
						{
							//--Create CheckBox Control
							CheckBoxControlHandler CheckBoxHandler = new CheckBoxControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(CheckBoxHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_ComboBox())
						{
							//--Create Combobox Control
							ComboBoxControlHandler ComboboxHandler = new ComboBoxControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(ComboboxHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_CATDataGrid())
						{
							//--Create DAta Grid Control
							CATDataGridControlHandler CATDataGridControlHandler = new CATDataGridControlHandler( _objFormHandler, ChildNode, parentName);
							// Only data grids and nested group boxes receive the flag. A nested
							// group box passes it on to its own children, so the setting reaches
							// grids at any depth.
							CATDataGridControlHandler.CreateDataGridColumns = _CreateDataGridColumns;
							parent.Controls.Add(CATDataGridControlHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_ConnectionDataGrid())
						{
							//--Create Connection DAta Grid Control
							CATConnectionDataGridControlHandler CATConnectionDataGridControlHandler = new CATConnectionDataGridControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(CATConnectionDataGridControlHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_UserRoleDataGrid())
						{
							//--Create User Role Data Grid Control
							CATUserRoleDataGridControlHandler CATUserRoleDataGridControlHandler = new CATUserRoleDataGridControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(CATUserRoleDataGridControlHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_SQLConnection())
						{
							//--Create SQL Connection Control
							CATSQLConnectionControlHandler CATSQLConnectionControlHandler = new CATSQLConnectionControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(CATSQLConnectionControlHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_GroupBox())
						{
							//--Create Group Box Control
							GroupBoxControlHandler GroupBoxHandler = new GroupBoxControlHandler( _objFormHandler, ChildNode, parentName);
							GroupBoxHandler.CreateDataGridColumns = _CreateDataGridColumns;
							parent.Controls.Add(GroupBoxHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_Label())
						{
							//--Create Label Control
							LabelControlHandler LabelHandler = new LabelControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(LabelHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_ListBox())
						{
							//--Create ListBox Control
							ListBoxControlHandler ListBoxHandler = new ListBoxControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(ListBoxHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_ProgressBar())
						{
							//--Create Progress Bar Control
							ProgressBarControlHandler ProgressBarHandler = new ProgressBarControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(ProgressBarHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_RadioButton())
						{
							//--Create Radio Button Control
							RadioButtonControlHandler RadioButtonHandler = new RadioButtonControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(RadioButtonHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_TextBox())
						{
							//--Create TextBox Control
							TextBoxControlHandler TextBoxHandler = new TextBoxControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(TextBoxHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_CATTreeView())
						{
							//--Create TreeView Control
							CATTreeViewControlHandler TreeviewHandler = new CATTreeViewControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(TreeviewHandler.CreateControl());
						}
						if (ControlType == CGGlobals.ControlType_WizardPage())
						{
							//--Create Wizard Page Control
							WizardPageControlHandler WizardPageHandler = new WizardPageControlHandler( _objFormHandler, ChildNode, parentName);
							parent.Controls.Add(WizardPageHandler.CreateControl());
						}
					}
				}
			}
		}
		#endregion

	}//end sub GroupBoxControlHandler
}//end namespace PelnoBex.BaseServices.WizardForm
