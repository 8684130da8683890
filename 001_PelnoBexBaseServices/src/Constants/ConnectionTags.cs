// ConnectionTags: column names of a connection item row.
namespace PelnoBex.BaseServices
{
	public class ConnectionTags
	{
		private ConnectionTags()
		{
		}

		public const string conDatabaseType = "DatabaseType";
		public const string conString = "ConnectionString1";
	}
}
