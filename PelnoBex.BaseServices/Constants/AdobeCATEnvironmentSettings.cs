/*
 * Holds the registration dialog's fixed texts as constants of a class that cannot be instantiated.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Texts and markers of the registration dialog (Unregistered). None lets an unregistered copy count as registered.
	/// </summary>
	public class AdobeCATEnvironmentSettings
	{
		private AdobeCATEnvironmentSettings()
		{
		}

		public const string AppName = "PelnoBex";
		public const string CleanDemo_Key = "demo";
		public const string CompanyRegistrationURL = "about:blank";
		public const string DemoGlobalParam = "DemoMode";
		/// <summary>
		/// DemoString and NoneString hold the same text, none, as separate constants.
		/// </summary>
		public const string DemoString = "none";
		public const string ExceptionFlag = "Registration failed:";
		public const string FreeLicenseHeader = "FREE LICENSE";
		public const string NoneString = "none";
		public const string PopupRegBadKey = "The registration key is not valid.";
		/// <summary>
		/// PopupRegError ends in a space after the colon, while ExceptionFlag above does not, so
		/// the two texts never compare equal.
		/// </summary>
		public const string PopupRegError = "Registration failed: ";
		public const string PopupRegNoKey = "Please enter the registration key.";
		public const string PopupRegNoName = "Please enter your name.";
		public const string PopupRegTitle = "Registration";
	}
}
