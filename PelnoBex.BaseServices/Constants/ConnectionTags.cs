namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Column names of a connection item row.
	/// </summary>
	public class ConnectionTags
	{
		private ConnectionTags()
		{
		}

		public const string conDatabaseType = "DatabaseType";
		public const string conString = "ConnectionString1";
	}
}
