using PelnoBex.BaseServices.RegistryHelper;

namespace PelnoBex.BaseServices.ConnectionAccess
{
	/// <summary>
	/// Gives the connection string the wizard runs against in runtime mode: the repository
	/// connection string kept in the registry, as the project list reads it.
	/// </summary>
	public class ConnectionStringAccessor
	{
		/// <summary>
		/// Empty when the registry holds no value.
		/// </summary>
		public static string GetConnectionString()
		{
			return RegistryAccessor.GetLocalMachineStringValueWithDefault(WizardConstants.REGISTRY_CURRENT + WizardConstants.REGISTRY_SQLCACHE_CONNSTRING, "");
		}
	}
}
