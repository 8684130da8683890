/*
 * Holds a display text and a stored value as a pair of strings. The one-argument constructor uses
 * the same string for both.
 */
namespace Cyralor.Framework
{
	public class CATListItem
	{
		private string mstr_Value;
		private string mstr_Text;
		
		public CATListItem(string strText, string strValue)
		{
			Value = strValue;
			Text = strText;
		}

		/// <summary>
		/// Used when the shown text is also the value to submit, so later edits to either property
		/// do not affect the other.
		/// </summary>
		public CATListItem(string strText)
		{
			Value = strText;
			Text = strText;
		}
	
		public string Value
		{
			get{return mstr_Value;}
			set{mstr_Value = value;}
		}
	
		public string Text
		{
			get{return mstr_Text;}
			set{mstr_Text = value;}
		}
	}
}
