using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections;

namespace Cyralor.Framework
{
	/// <summary>
	/// Utility functions commonly used by Web forms.
	/// </summary>
	public class WebFormUtils
	{
		/// <summary>
		/// Prevents a default instance of the WebFormUtils class from being created.
		/// </summary>
		private WebFormUtils()
		{
		}

		/// <summary>
		/// This function returns a string containing the exception details.
		/// </summary>
		/// <param name="ex">The System.Exception from which to extract the exception detail.</param>
		/// <returns>The string with the concatenated exception detail.</returns>
		public static string FormatException(Exception ex)
		{
			string formatted = "";

			formatted  = "The System has thrown the following exception:<br>" + Environment.NewLine;
			formatted += "Source: " + ex.Source + "<br>" + Environment.NewLine;
			formatted += "Message: " + ex.Message + "<br>" + Environment.NewLine;
			formatted += "Stack Trace:" + ex.StackTrace + "<br>" + Environment.NewLine;
			return formatted;
		}
	}
}
