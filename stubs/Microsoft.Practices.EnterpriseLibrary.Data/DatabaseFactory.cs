// Stand-in for the Enterprise Library Data block, which isn't served: the factory Cyralor.Framework calls.
using System.Configuration;
using System.Data.Common;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
	/// <summary>
	/// Creates a Database from a named entry of the config's connectionStrings; the entry's providerName
	/// picks the provider through DbProviderFactories.
	/// </summary>
	public static class DatabaseFactory
	{
		public static Database CreateDatabase(string name)
		{
			ConnectionStringSettings settings = ConfigurationManager.ConnectionStrings[name];
			if (settings == null)
			{
				throw new ConfigurationErrorsException("The connection string '" + name + "' is not in the configuration's connectionStrings.");
			}
			if (string.IsNullOrEmpty(settings.ProviderName))
			{
				throw new ConfigurationErrorsException("The connection string '" + name + "' names no providerName.");
			}
			return new Database(settings.ConnectionString, DbProviderFactories.GetFactory(settings.ProviderName));
		}
	}
}
