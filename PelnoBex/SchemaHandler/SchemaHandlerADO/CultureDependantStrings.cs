namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Texts shown to the user and the markers of the stored parameter elements.
	/// </summary>
	public static class CultureDependantStrings
	{
		public const string LMARKER = "<";
		public const string RMARKER = ">";
		public const string LCLOSE = "</";
		public const string ANYONE = "Anyone";
		public const string CONTROLTYPE_INPUTBOX = "TextBox";
		public const string CHECK_CHECKED_DEFAULT = "True";
		public const string CHECK_UNCHECKED_DEFAULT = "False";
		public const string ENUM_ORDER_BY_ASC = "Display Value";
		public const string DEFAULT_POPUP_GRID_PAGE_SIZE = "10";
		/// <summary>compared with an upper-cased bool.ToString()</summary>
		public const string PARAM_YES_INSTALL = "TRUE";
		public const string VALIDATION_COL_KEY1HEAD = "Table";
		public const string VALIDATION_COL_DESCRHEAD = "Description";
		public const string VALIDATION_COL_KEY2HEAD = "Item";
		public const string VALIDATION_COL_SOLHEAD = "Solution";
	}
}
