namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Characters and window names used by the generator.
	/// </summary>
	public class ConstantTexts
	{
		private ConstantTexts()
		{
		}

		public const string CLOSE_BRACE = ">";
		public const string ELLIPSIS = "...";
		public const string FORMAT_HIERARCHY = "{3AE79031-E1BC-11D0-8F78-00A0C9110057}";
		public const string FORWARD_SLASH = "/";
		public const string OPEN_BRACE = "<";
	}
}
