namespace PelnoBex.BaseServices.Generator
{
	using System;

	/// <summary>
	/// Thrown by a template to stop its own generation.
	/// </summary>
	[Serializable]
	public class GenerateAbortException : System.Exception 
	{
		public GenerateAbortException()
		{
		}

		public GenerateAbortException(string message) : base(message)
		{
		}

		public GenerateAbortException(string message, Exception inner) : base(message, inner)
		{
		}

		protected GenerateAbortException(System.Runtime.Serialization.SerializationInfo info,System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}
	}
}
