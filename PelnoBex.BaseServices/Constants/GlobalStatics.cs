/*
 * Holds compile-time string constants, several of which repeat texts held elsewhere, so an edit in
 * one place leaves the matching copy unchanged.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Column names of the project property table, and names and texts of the unregistered-version form.
	/// </summary>
	public class GlobalStatics
	{
		private GlobalStatics()
		{
		}

		/// <summary>
		/// A single backslash; the doubled one in the literal is the C# escape.
		/// </summary>
		public const string BackSlash = "\\";
		/// <summary>
		/// Ends in a dot, so a key name joins straight on: BaseServices.Unregistered.
		/// </summary>
		public const string BaseServices_ResourceKeyPrefix = "BaseServices.";
		public const string CATWebSiteLink = "about:blank";
		public const string Dot = ".";
		public const string GlobalKeyName_WizardFullFileName = "WizardFullFileName";
		public const string PridaDorsPath = "TemplateSourcePath";
		/// <summary>
		/// The suffix numbers the rule: 1 is a missing project GUID, 2 a missing property name, 3 a
		/// duplicate property.
		/// </summary>
		public const string ProjectPropertyException_CheckRuleViolated_1 = "The project GUID is required.";
		public const string ProjectPropertyException_CheckRuleViolated_2 = "The property name is required.";
		public const string ProjectPropertyException_CheckRuleViolated_3 = "The property already exists.";
		/// <summary>
		/// Same texts as the CommandStrings Field names, kept as separate constants.
		/// </summary>
		public const string ProjectProperty_LastUpdate = "LastUpdate";
		public const string ProjectProperty_ProjectGUID = "ProjectGUID";
		public const string ProjectProperty_PropertyName = "PropertyName";
		public const string ProjectProperty_PropertyType = "PropertyType";
		public const string ProjectProperty_PropertyValue = "PropertyValue";
		public const string UnregisteredComponent_ResourcePath = "Unregistered";
		/// <summary>
		/// UnregisteredComponent_ResourcePath plus this extension gives Unregistered.rtf, the same
		/// text as Unregistered_Component_RTFText.
		/// </summary>
		public const string UnregisteredComponent_TempFileExtension = ".rtf";
		/// <summary>
		/// The form and each of its buttons have both a Name and a Text constant, while the panel,
		/// picture box and rich text box have names only.
		/// </summary>
		public const string UnregisteredVersionForm_Name = "UnregisteredVersionForm";
		public const string UnregisteredVersionForm_Text = "Unregistered version";
		public const string UnregisteredVersionForm_button1_Name = "button1";
		public const string UnregisteredVersionForm_button1_Text = "Application";
		public const string UnregisteredVersionForm_button2_Name = "button2";
		public const string UnregisteredVersionForm_button2_Text = "Component";
		public const string UnregisteredVersionForm_button5_Name = "button5";
		public const string UnregisteredVersionForm_button5_Text = "Close";
		public const string UnregisteredVersionForm_buttonRunPreview_Name = "buttonRunPreview";
		public const string UnregisteredVersionForm_buttonRunPreview_Text = "Preview";
		public const string UnregisteredVersionForm_panel1_Name = "panel1";
		public const string UnregisteredVersionForm_pictureBox1_Name = "pictureBox1";
		public const string UnregisteredVersionForm_richTextBox1_Name = "richTextBox1";
		public const string Unregistered_App_Name = "UnregisteredApplication";
		public const string Unregistered_Component_Name = "UnregisteredComponent";
		public const string Unregistered_Component_RTFText = "Unregistered.rtf";
	}
}
