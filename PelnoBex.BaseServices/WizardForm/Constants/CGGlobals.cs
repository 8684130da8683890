/*
 * Returns the element names and control type names of the wizard XML through static methods, so
 * that BestPractices and the control tag classes read each name from one place. The values come
 * from three sources: Constants, MagicLibrary.TextResource, and string literals written in the
 * methods. The methods keep no state of their own.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Element names of the wizard XML as the control handlers read them. The names shared with
	/// Constants and TextResource come from there, so every handler reads one vocabulary.
	/// </summary>
	public static class CGGlobals
	{
		#region "Control properties"
		/// <summary>
		/// The first nine property names come from Constants. Checked, ReadOnly, CaptionText,
		/// CaptionVisible and Value are literals written here.
		/// </summary>
		public static string Enabled() { return Constants.cENABLED; }
		public static string LocationX() { return Constants.cLOCATIONX; }
		public static string LocationY() { return Constants.cLOCATIONY; }
		public static string Name() { return Constants.cNAME; }
		public static string SizeX() { return Constants.cSIZEX; }
		public static string SizeY() { return Constants.cSIZEY; }
		public static string Tag() { return Constants.cTAG; }
		public static string Text() { return Constants.cTEXT; }
		public static string Visible() { return Constants.cVISIBLE; }
		public static string Checked() { return "Checked"; }
		public static string ReadOnly() { return "ReadOnly"; }
		public static string CaptionText() { return "CaptionText"; }
		public static string CaptionVisible() { return "CaptionVisible"; }
		/// <summary>Value member of a list item (CATListItem.Value); Text() is its display member.</summary>
		public static string Value() { return "Value"; }
		#endregion

		#region "Nodes"
		/// <summary>
		/// Both node names come from TextResource. ItemList_Node is a literal and is the element
		/// that BestPractices.ComboBoxControlItemTagName holds.
		/// </summary>
		public static string Control_Node() { return MagicLibrary.TextResource.Co_ControlXMLNode; }
		public static string Child_Node() { return MagicLibrary.TextResource.Co_XMLControlsNode; }
		public static string ItemList_Node() { return "Item"; }
		#endregion

		#region "Control types"
		/// <summary>
		/// The workbench type comes from Constants.cWIZARD, unlike the other control types.
		/// BestPractices.WorkbenchControlName holds this value.
		/// </summary>
		public static string ControlType_WorkBench() { return Constants.cWIZARD; }
		/// <summary>
		/// Each remaining control type comes from a TextResource entry, so changing that entry
		/// changes the type name that every reader of these methods expects.
		/// </summary>
		public static string ControlType_Button() { return MagicLibrary.TextResource.Co_ButtonControlAtt; }
		public static string ControlType_CATAttributesButton() { return MagicLibrary.TextResource.Co_CATAttributesButtonControlAtt; }
		public static string ControlType_CATErrorListButton() { return MagicLibrary.TextResource.Co_CATErrorListButtonControlAtt; }
		public static string ControlType_CATAboutUsButton() { return MagicLibrary.TextResource.Co_CATAboutUsButtonControlAtt; }
		public static string ControlType_CATRegisterButton() { return MagicLibrary.TextResource.Co_CATRegisterButtonControlAtt; }
		public static string ControlType_CATThemeSelectorControl() { return MagicLibrary.TextResource.Co_ThemeSelectorControlAtt; }
		public static string ControlType_CATBalloonHelpButton() { return MagicLibrary.TextResource.Co_CATBalloonHelpButtonControlAtt; }
		public static string ControlType_CATLoadParamsButton() { return MagicLibrary.TextResource.Co_CATLoadParamsButtonControlAtt; }
		public static string ControlType_CATCodeGenerationButton() { return MagicLibrary.TextResource.Co_CATCodeGenerationControlAtt; }
		public static string ControlType_CATGlobalSettingsButton() { return MagicLibrary.TextResource.Co_CATGlobalSettingsButtonControlAtt; }
		/// <summary>
		/// BestPractices copies the check box, combo box, grid, connection grid, code generation,
		/// global settings and load parameters types into its fields.
		/// </summary>
		public static string ControlType_CheckBox() { return MagicLibrary.TextResource.Co_CheckBoxControlAtt; }
		public static string ControlType_ComboBox() { return MagicLibrary.TextResource.Co_ComboBoxControlAtt; }
		public static string ControlType_CATDataGrid() { return MagicLibrary.TextResource.Co_DataGridControlAtt; }
		public static string ControlType_ConnectionDataGrid() { return MagicLibrary.TextResource.Co_CATConnectionDataGridControlAtt; }
		public static string ControlType_UserRoleDataGrid() { return MagicLibrary.TextResource.Co_CATUserRoleDataGridControlAtt; }
		public static string ControlType_SQLConnection() { return MagicLibrary.TextResource.Co_CATSQLConnectionStringControlAtt; }
		public static string ControlType_GroupBox() { return MagicLibrary.TextResource.Co_GroupBoxControlAtt; }
		public static string ControlType_Label() { return MagicLibrary.TextResource.Co_LabelControlAtt; }
		public static string ControlType_ListBox() { return MagicLibrary.TextResource.Co_ListBoxControlAtt; }
		public static string ControlType_ProgressBar() { return MagicLibrary.TextResource.Co_ProgressBarControlAtt; }
		public static string ControlType_RadioButton() { return MagicLibrary.TextResource.Co_RadioButtonControlAtt; }
		public static string ControlType_TextBox() { return MagicLibrary.TextResource.Co_TextBoxControlAtt; }
		public static string ControlType_CATTreeView() { return MagicLibrary.TextResource.Co_TreeViewControlAtt; }
		public static string ControlType_WizardPage() { return MagicLibrary.TextResource.Co_WizardPageControlAtt; }
		#endregion
	}
}
