namespace PelnoBex.BaseServices
{
	/// <summary>
	/// The database type names a connection item carries.
	/// </summary>
	public class DatabaseTypes
	{
		private DatabaseTypes()
		{
		}

		public const string msSQL = "SQL";
		public const string oracle = "ORACLE";
		public const string xml = "XML";
	}
}
