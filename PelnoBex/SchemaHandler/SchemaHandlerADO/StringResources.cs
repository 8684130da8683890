namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Keys and element brackets of the simple business rules dialog.
	/// </summary>
	public static class StringResources
	{
		public const string CAT_PARAM_RUNTIME_MODE = "RuntimeMode";
		public const string CAT_DESIGN_MODE = "DESIGN";
		public const string PARAM_CUSTOMTOOLINVOCATIONSTRING = "SimpleBusinessRules";
		/// <summary>compared with an upper-cased bool.ToString()</summary>
		public const string XMLLITERAL_TRUE = "TRUE";
		public const string XML_ELEMENT_STARTBRACKET = "<";
		public const string XML_ELEMENT_ENDBRACKET = ">";
		public const string XML_ENDELEMENT_STARTBRACKET = "</";
		public const string XML_ELEMENT_STARTLITERAL = "&lt;";
		public const string XML_ELEMENT_ENDLITERAL = "&gt;";
	}
}
