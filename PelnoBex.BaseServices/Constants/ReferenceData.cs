namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Characters and names used by the text helpers and the registration settings.
	/// </summary>
	public class ReferenceData
	{
		private ReferenceData()
		{
		}

		public const string ColonString = ":";
		public const string DashString = "-";
		public const string DotString = ".";
		public const string IDString = "ID";
		public const string InitialCAString = "CAT";
		public const string License = "Enter the registration key you received.";
		public const string RegistryItem = "RegistrationKey";
		public const string SoloUnderscore = "_";
		public const string SpaceString = " ";
		public const string TString = "T";
	}
}
