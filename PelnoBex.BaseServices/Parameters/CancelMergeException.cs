/*
 * Declares an exception type with no fields of its own, so it carries only the message and inner
 * exception that the base class stores.
 */
namespace PelnoBex.BaseServices.Parameters
{
	using System;

	[Serializable]
	public class CancelMergeException : System.Exception 
	{
		public CancelMergeException()
		{
		}

		public CancelMergeException(string message) : base(message)
		{
		}

		public CancelMergeException(string message, Exception inner) : base(message, inner)
		{
		}

		/// <summary>
		/// Used during deserialization; the base constructor restores the stored message and inner
		/// exception.
		/// </summary>
		protected CancelMergeException(System.Runtime.Serialization.SerializationInfo info,System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}
	}
}
