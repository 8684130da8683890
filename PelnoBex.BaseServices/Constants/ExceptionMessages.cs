/*
 * Holds fixed message texts with no placeholders, so they carry no detail of the failing value
 * unless a caller appends one.
 */
namespace PelnoBex.BaseServices.ExceptionHandler
{
	/// <summary>
	/// Messages of the parameter store.
	/// </summary>
	public class ExceptionMessages
	{
		private ExceptionMessages()
		{
		}

		public const string MERGEWORKSHEET_CANCELED = "The merge was cancelled.";
		public const string WIZARDPARAMS_BOOL_ERROR_BADELEMENT = "The parameter has no name/value delimiter.";
		public const string WIZARDPARAMS_UNKNOWN_WIZARDTYPE_GUID = "Unknown wizard type GUID.";
	}
}
