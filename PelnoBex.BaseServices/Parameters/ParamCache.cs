namespace PelnoBex.BaseServices.Parameters
{
	/// <summary>
	/// The wizard's one parameter store, shared by every part of the wizard in the process.
	/// </summary>
	public class ParamCache
	{
		public static WizardParams GlobalWizardParams = new WizardParams();

		private ParamCache()
		{
		}

		/// <summary>
		/// Starts a run with an empty parameter store.
		/// </summary>
		public static void InitCache()
		{
			GlobalWizardParams = new WizardParams();
		}

		/// <summary>
		/// True when the wizard may use the registry (see RegistryAccessor.IsEscalated).
		/// </summary>
		public static bool IsEscalated()
		{
			return PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.IsEscalated();
		}
	}
}
