namespace PelnoBex.BaseServices.Validations
{
	/// <summary>
	/// Names of the wizard parameters the test form reads.
	/// </summary>
	public class ValidationHelper
	{
		/// <summary>Parameter holding the folder of the CAT workbench files.</summary>
		public const string ccATWPath = "ccATWPath";
	}
}
