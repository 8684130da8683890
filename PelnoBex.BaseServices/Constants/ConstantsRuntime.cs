/*
 * Holds T-SQL fragments that join by concatenation into login, user and role statements, along
 * with column types and date formats.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// SQL pieces, formats and resource names of the security set-up (SecurityHelper).
	/// </summary>
	public class ConstantsRuntime
	{
		private ConstantsRuntime()
		{
		}

		public const string ACESOleDb = "Microsoft.ACE.OLEDB.12.0";
		public const string AccessFailureMessage = "Database access";
		public const string AddRoleMemberCommand = "EXEC sp_addrolemember 'db_owner', '";
		public const string AdminRoleTableName = "T_ADMIN_ROLES";
		public const string AdminUserTableName = "T_ADMIN_USERS";
		public const string AdminUserTableNameDBO = "dbo.";
		public const string AlterLoginCommand = "ALTER USER [";
		public const string AlterLoginPassword = "EXEC sp_password NULL, '";
		/// <summary>
		/// Fourteen digits with no separators and the year first, so strings in this format sort in
		/// time order.
		/// </summary>
		public const string BarcodeDateFormat = "yyyyMMddHHmmss";
		public const string BigIntDataType = "BIGINT";
		public const string CATDateFormat = "yyyy-MM-dd HH:mm:ss";
		public const string CATDevelop = "CATDEV_";
		public const string CloseRoundBracket = ")";
		public const string CreateDBUserCommand = "CREATE USER [";
		/// <summary>
		/// CreateLoginCommand, a login, WithPassword, a password and CreateLoginOptions give CREATE
		/// LOGIN [u1] WITH PASSWORD = 'pw', CHECK_POLICY = OFF.
		/// </summary>
		public const string CreateLoginCommand = "CREATE LOGIN [";
		public const string CreateLoginOptions = "', CHECK_POLICY = OFF";
		/// <summary>
		/// Same text as CreateDBUserCommand; with ForLogin and ForLoginEnd it gives CREATE USER
		/// [u1] FOR LOGIN [u1] WITH DEFAULT_SCHEMA=[dbo].
		/// </summary>
		public const string CreateUser = "CREATE USER [";
		public const string DatabaseErrorMessage = "A database error occurred: ";
		public const string DefaultBinaryDataType = "BINARY";
		public const string EqualsSign = "=";
		public const string ForLogin = "] FOR LOGIN [";
		public const string ForLoginEnd = "] WITH DEFAULT_SCHEMA=[dbo]";
		/// <summary>
		/// Like AddRoleMemberCommand, ends with an opening quote, so the member name and its
		/// closing quote must follow.
		/// </summary>
		public const string GrantCommand1 = "EXEC sp_addrolemember 'aspnet_Membership_FullAccess', '";
		public const string GrantCommand2 = "EXEC sp_addrolemember 'aspnet_Roles_FullAccess', '";
		public const string IdentityDataType = "BIGINT IDENTITY(1,1)";
		public const string MergeCommit = "\r\n";
		/// <summary>
		/// Ends in a line break so that the next statement starts on its own line.
		/// </summary>
		public const string MsDb = "USE master\r\n";
		public const string News16 = "News16";
		public const string OleObjectDataType = "LONGBINARY";
		public const string Open = " (";
		public const string SemiColon = ";";
		public const string ValueSeparator = "', '";
		public const string VarBinary16DataType = "VARBINARY(16)";
		public const string WithPassword = "] WITH PASSWORD = '";
	}
}
