/*
 * Returns fixed registry key paths, a registry value name, data dictionary column names and two
 * date format patterns, each from a static method.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Registry node names and data dictionary column names.
	/// </summary>
	public class SQLKeys
	{
		private SQLKeys()
		{
		}

		/// <summary>
		/// The doubled backslashes are C# escapes; the path begins and ends with one backslash so
		/// it can sit between other key names.
		/// </summary>
		public static string AppsNormenex() { return "\\App Paths\\Normenex\\"; }
		public static string ColumnName() { return "ColumnName"; }
		public static string CommonTask() { return "PelnoBex"; }
		public static string Description() { return "Description"; }
		public static string PathToWizardExe() { return "PathToWizardExe"; }
		public static string RegistryVersionStr() { return "Version"; }
		public static string SOFTWAREMicrosoftWindowCurrentVersion() { return "SOFTWARE\\Microsoft\\Windows\\CurrentVersion"; }
		public static string SOFTWAREMicrosoftWindowsNTCurrentVersion() { return "SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion"; }
		public static string SOFTWARENormenexApplications() { return ".exe"; }
		public static string SQLServerDateFormat() { return "yyyy-MM-dd HH:mm:ss"; }
		public static string SQLServerDateFormatMicrosoft() { return "M/d/yyyy h:mm:ss tt"; }
	}
}
