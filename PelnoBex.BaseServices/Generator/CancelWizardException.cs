namespace PelnoBex.BaseServices.Generator
{
	using System;

	/// <summary>
	/// Thrown to stop the whole wizard run (the user cancelled generation).
	/// </summary>
	[Serializable]
	public class CancelWizardException : System.Exception 
	{
		public CancelWizardException()
		{
		}

		public CancelWizardException(string message) : base(message)
		{
		}

		public CancelWizardException(string message, Exception inner) : base(message, inner)
		{
		}

		protected CancelWizardException(System.Runtime.Serialization.SerializationInfo info,System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}
	}
}
