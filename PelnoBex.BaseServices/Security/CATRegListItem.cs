using Microsoft.Win32;

namespace PelnoBex.BaseServices.Security
{
	/// <summary>
	/// This class stores the registry name/setting combination for
	/// list types.
	/// </summary>
	public class CATRegListItem
	{
	  
	  /// <summary>
	  /// Both fields start null and only the constructors and setters change them; the
	  /// single-argument constructor copies the text into Value, so the two match until one is set
	  /// again.
	  /// </summary>
	  private string listValue = null;
		private string listText = null;
	  
	  /// <summary>
		/// This constructor takes the text and value to save for the list item.
		/// </summary>
		/// <param name="strText">List Item's display text</param>
		/// <param name="strValue">List Item's associated value</param>
		public CATRegListItem(string strText, string strValue)
		{
			// Value is set before Text, but the setters only store, so the order changes nothing.
			Value = strValue;
			Text = strText;
		}

		/// <summary>
		/// This constructor takes the text for the list item to save for the list item.
		/// </summary>
		/// <param name="strText">List Item's display and associated value</param>
		public CATRegListItem(string strText)
		{
			Value = strText;
			Text = strText;
		}

    /// <summary>
    /// This property gets and sets the Value for the list item.
    /// </summary>
    public string Value
    {
      get
      {
        return listValue;     
      }
      set
      {
        listValue = value;      
      }
    }
		
    /// <summary>
    /// This property gets and sets the Text for the list item.
    /// </summary>
    public string Text
    {
      get
      {
        return listText;      
      }
      set
      {
        listText = value;      
      }
    }

	}
}
