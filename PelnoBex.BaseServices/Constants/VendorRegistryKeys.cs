namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Registry value names of the registration (user, company, key).
	/// </summary>
	public class VendorRegistryKeys
	{
		private VendorRegistryKeys()
		{
		}

		public const string CWCompany = "RegisteredCompany";
		public const string CWKey = "RegistrationKey";
		public const string CWUser = "RegisteredUser";
	}
}
