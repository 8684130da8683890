/*
 * Collects fixed strings: wizard XML element names, control type names, file and path pieces, and
 * data dictionary column names with a message. The Co_ constants ending in ControlAtt name control
 * types, both those with a CAT prefix and plain ones such as TextBox.
 */
namespace PelnoBex.MagicLibrary
{
	/// <summary>
	/// Wizard XML node and control type names, and data dictionary names.
	/// </summary>
	public class TextResource
	{
		private TextResource()
		{
		}

		public const string Co_ButtonControlAtt = "Button";
		public const string Co_CATAboutUsButtonControlAtt = "CATAboutUsButton";
		public const string Co_CATAttributesButtonControlAtt = "CATAttributesButton";
		public const string Co_CATBalloonHelpButtonControlAtt = "CATBalloonHelpButton";
		public const string Co_CATCodeGenerationControlAtt = "CATCodeGeneration";
		public const string Co_CATConnectionDataGridControlAtt = "CATConnectionDataGrid";
		public const string Co_CATErrorListButtonControlAtt = "CATErrorListButton";
		public const string Co_CATGlobalSettingsButtonControlAtt = "CATGlobalSettingsButton";
		public const string Co_CATLoadParamsButtonControlAtt = "CATLoadParamsButton";
		public const string Co_CATRegisterButtonControlAtt = "CATRegisterButton";
		/// <summary>
		/// Its value, CATSQLConnection, differs from the constant's name; code comparing against it
		/// sees only the value.
		/// </summary>
		public const string Co_CATSQLConnectionStringControlAtt = "CATSQLConnection";
		public const string Co_CATUserRoleDataGridControlAtt = "CATUserRoleDataGrid";
		public const string Co_CheckBoxControlAtt = "CheckBox";
		public const string Co_ComboBoxControlAtt = "ComboBox";
		public const string Co_ControlXMLNode = "Control";
		public const string Co_DataGridControlAtt = "CATDataGrid";
		public const string Co_FileName = "filename";
		/// <summary>
		/// The doubled backslash is a C# escape: the value is two dots and one backslash, the
		/// parent-folder prefix of a Windows relative path.
		/// </summary>
		public const string Co_FilePathObject = "..\\";
		public const string Co_GroupBoxControlAtt = "GroupBox";
		public const string Co_Include = "include";
		public const string Co_LabelControlAtt = "Label";
		public const string Co_ListBoxControlAtt = "ListBox";
		public const string Co_ProgressBarControlAtt = "ProgressBar";
		public const string Co_RadioButtonControlAtt = "RadioButton";
		public const string Co_TextBoxControlAtt = "TextBox";
		public const string Co_ThemeSelectorControlAtt = "CATThemeSelector";
		public const string Co_TreeViewControlAtt = "CATTreeView";
		public const string Co_WizardPageControlAtt = "WizardPage";
		public const string Co_XMLControlsNode = "Controls";
		/// <summary>
		/// These are the same strings as SQLKeys.ColumnName(), SQLKeys.Description() and the
		/// columns in SQLStatements.ColumnName, so renaming the columns has to reach all of them.
		/// </summary>
		public const string Re_Column_Name = "ColumnName";
		public const string Re_Description = "Description";
		public const string Re_Need_Column_Name = "The column name is required.";
		public const string Wi_BackWardSlash = "\\";
	}
}
