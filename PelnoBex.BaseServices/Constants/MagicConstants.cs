namespace PelnoBex.BaseServices.MagicDB
{
	/// <summary>
	/// Database type names of the SQL cache table (SQLCacheHelper).
	/// </summary>
	public class MagicConstants
	{
		private MagicConstants()
		{
		}

		public const string DATABASETYPE_MSACCESS = "MSACCESS";
		public const string DATABASETYPE_SQLSERVER = "SQLSERVER";
		public const string PTYPE_AZURE = "AZURE";
		public const string PTYPE_MSSQL = "MSSQL";
	}
}
