/*
 * Holds compile-time string constants; ConnectionItems repeats
 * ConnectionItemConstants.ConnectionItemsParam as a separate constant with the same text.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Wizard parameter names and characters the security set-up shares with the rest of the wizard.
	/// </summary>
	public class ConstantsExternal
	{
		private ConstantsExternal()
		{
		}

		public const string ApplicationName = "ApplicationName";
		public const string CATServicesAlertEmailAddressCustomKey = "ServicesAlertEmailAddress";
		public const string ConnectionItems = "ConnectionItem";
		public const string DefaultRoles = "DefaultRoles";
		public const string DelayChangePwd = "DelayChangePwd";
		/// <summary>
		/// Replacing each SingleQueteChar with this pair escapes quotes in a SQL literal: it's
		/// becomes it''s.
		/// </summary>
		public const string DoubleQueteChar = "''";
		public const string ODBCDateFormat = "yyyy-MM-dd HH:mm:ss";
		public const string OnlySetupSenderImageflowTables = "OnlySetupSenderImageflowTables";
		public const string RegistryLoginKey = "LoginConnectionString";
		public const string SingleQueteChar = "'";
		/// <summary>
		/// Ends with an opening quote, so the login name and the rest of the call must follow it.
		/// </summary>
		public const string SpaddsrvrolememberDatabase = "EXEC sp_addsrvrolemember '";
		public const string StringCATDevAccount = "DevAccount";
		public const string StringCATDevPwd = "DevPassword";
	}
}
