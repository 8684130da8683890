// DatabaseTypes: the database type names a connection item carries.
namespace PelnoBex.BaseServices
{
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
