// Stand-in for the licence library (WMIKeyServices.WMIKeyControl), which is not served: no ticket, every registration refused.
using System.Net;

namespace WMIKeyServices
{
	/// <summary>
	/// The licence library's entry points as SecurityHelper calls them. There is no licence
	/// server: no machine ticket is ever found and registering always fails, so nothing passes
	/// the licence check through this class.
	/// </summary>
	public class WMIKeyControl
	{
		/// <summary>
		/// The text a refused registration returns; it starts with the failure marker the
		/// registration dialog and the wizard look for.
		/// </summary>
		public const string RegistrationRefused = "Registration failed: the licence server is not available.";

		private WMIKeyControl()
		{
		}

		public static bool HasValidRegistrationTicket()
		{
			return false;
		}

		public static bool CheckProductRegistration()
		{
			return false;
		}

		public static string RegisterProduct(WebProxy proxy)
		{
			return RegistrationRefused;
		}
	}
}
