/*
 * Turns a column's saved rule string into typed rule properties by cutting out the text between an
 * opening and a closing element of a known name. SimpleBusinessRulesDomain builds the starting
 * string for a column with none, in the same element form Value reads. Several properties return
 * fixed values and never consult the string.
 */
using System;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// The simple business rules of one column, read from the rule string frmSimpleBusinessRules
	/// saves for it (one element per tagged control).
	/// </summary>
	public class SimpleBusinessRules
	{
        private string mRules;

        public SimpleBusinessRules(ADOColumn Column)
        {
            // Read once here, so later changes to the column's parameter are not seen by this
            // object; with no saved string every rule reads as empty.
            mRules = Column.FindCustomParamWithDefault(StringResources.PARAM_CUSTOMTOOLINVOCATIONSTRING, "");
        }

        private string Value(string Tag)
        {
            // Only the first opening and first closing element count. The +2 skips the
            // one-character brackets: for "<MIN>5</MIN>" start is 0 and end is 6, start becomes 5,
            // giving "5"; an empty or reversed pair gives "".
            int start = mRules.IndexOf(StringResources.XML_ELEMENT_STARTBRACKET + Tag + StringResources.XML_ELEMENT_ENDBRACKET);
            int end = mRules.IndexOf(StringResources.XML_ENDELEMENT_STARTBRACKET + Tag + StringResources.XML_ELEMENT_ENDBRACKET);
            if (start < 0 || end < 0)
            {
                return "";
            }
            start += Tag.Length + 2;
            return end > start ? mRules.Substring(start, end - start) : "";
        }

        public string RegexPattern { get { return Value("CAT_USER_CONSTRAINT_EXPRESS_VALUE"); } }

        /// <summary>
        /// the chosen check, "None" when no check is chosen
        /// </summary>
        public string PatternMatchType
        {
            get
            {
                // Brackets around the saved choice are dropped, so the starting value "[None]"
                // reads as "None", the same as an empty or missing element.
                string matchType = Value("CAT_USER_CONSTRAINT_CTRLTYPE").Trim().Trim('[', ']');
                return matchType == "" ? "None" : matchType;
            }
        }

        /// <summary>
        /// All three messages come from the same element, so they are always equal.
        /// </summary>
        public string FormattedRegexValidationMessage { get { return Value("CAT_USER_CONSTRAINT_ERROR_MESSAGE"); } }
        public string FormattedRangeValidationMessage { get { return Value("CAT_USER_CONSTRAINT_ERROR_MESSAGE"); } }
        public string FormattedMandatoryFieldValidationMessage { get { return Value("CAT_USER_CONSTRAINT_ERROR_MESSAGE"); } }
        public string LowerValue { get { return Value("CAT_USER_CONSTRAINT_MINVALUE"); } }
        public string UpperValue { get { return Value("CAT_USER_CONSTRAINT_MAXVALUE"); } }
        /// <summary>
        /// Either bound alone turns the range check on.
        /// </summary>
        public bool PerformRangeCheck { get { return LowerValue != "" || UpperValue != ""; } }
        public bool MandatoryOnAdd { get { return false; } }
        public bool MandatoryOnUpdate { get { return false; } }
        /// <summary>
        /// Adding stays enabled unless the element, upper-cased, is exactly "TRUE"; a missing
        /// element keeps it enabled.
        /// </summary>
        public bool EnabledOnAdd { get { return Value("CAT_USER_CONSTRAINT_ALLOWGENINSERTMASK").ToUpper() != StringResources.XMLLITERAL_TRUE; } }
        public bool EnabledOnUpdate { get { return true; } }
        public string AddSystemValue { get { return ""; } }
        public string UpdateSystemValue { get { return ""; } }
        public string DefaultSystemValue { get { return ""; } }
        public string DefaultLiteralValue { get { return ""; } }
	}

	/// <summary>
	/// The starting rule string of a column that has none saved
	/// </summary>
	public class SimpleBusinessRulesDomain
	{
        private ADOColumn mColumn;

        public SimpleBusinessRulesDomain(ADOColumn Column)
        {
            mColumn = Column;
        }

        /// <summary>
        /// "[None]" for each choice and the column's own type as the value
        /// </summary>
        public string RenderXML()
        {
            string xml = "";
            foreach (string tag in new string[] { "CAT_USER_CONSTRAINT_CTRLTYPE", "CAT_USER_CONSTRAINT_CONDITION", "CAT_USER_CONSTRAINT_OPERATOR", "CAT_USER_CONSTRAINT_FORMAT" })
            {
                xml += StringResources.XML_ELEMENT_STARTBRACKET + tag + StringResources.XML_ELEMENT_ENDBRACKET + "[None]"
                    + StringResources.XML_ENDELEMENT_STARTBRACKET + tag + StringResources.XML_ELEMENT_ENDBRACKET;
            }
            xml += StringResources.XML_ELEMENT_STARTBRACKET + "CAT_USER_CONSTRAINT_VALUE" + StringResources.XML_ELEMENT_ENDBRACKET + mColumn.DataType
                + StringResources.XML_ENDELEMENT_STARTBRACKET + "CAT_USER_CONSTRAINT_VALUE" + StringResources.XML_ELEMENT_ENDBRACKET;
            return xml;
        }
	}
}
