namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Wizard XML element names and registry value names of the SQL cache.
	/// </summary>
	public class WizardConstants
	{
		private WizardConstants()
		{
		}

		public const string EVENTNAME = "EventName";
		public const string METHODNAME = "MethodName";
		public const string PARAMETERS = "Parameters";
		public const string PCTYPE = "PCType";
		public const string REGISTRY_CURRENT = "";
		public const string REGISTRY_CURRENT_PERSONAL = "";
		public const string REGISTRY_SQLCACHE_BCACHE_CONNSTRING = "SQLCacheBCacheConnectionString";
		public const string REGISTRY_SQLCACHE_CONNSTRING = "SQLCacheConnectionString";
	}
}
