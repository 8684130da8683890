namespace PelnoBex.BaseServices.Security
{
	/// <summary>
	/// Owner of the resources SecurityHelper reads its key image from (ConstantsRuntime.News16).
	/// The image is not part of the sources, so this type carries no resources and the
	/// Encrypt/Decrypt*ConnectionString jobs stop at the missing image.
	/// </summary>
	internal class MainForm
	{
	}
}
