/*
 * Keeps a column's list state source as five elements packed into the column's "ListLoadState"
 * parameter. The constructor parses them into the public fields, callers edit the fields, and
 * SaveParameters writes all five back, replacing the whole string.
 */
using System;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Where a column's list loads its state from, kept as the column's "ListLoadState" parameter
	/// (the elements the templates read back).
	/// </summary>
	public class StateEngineDomain
	{
        private const string ParamName = "ListLoadState";
        private ADOColumn mColumn;

        public string LoadStateFrom = "";
        public string StateSourceConnection = "";
        public string StateSourceTable = "";
        public string StateSourceColumn = "";
        public bool EnableMenuFilter;

        public StateEngineDomain(ADOColumn Column)
        {
            mColumn = Column;
            // With no saved parameter every field starts empty and the menu filter off.
            string saved = Column.FindCustomParamWithDefault(ParamName, "");
            LoadStateFrom = Section(saved, "LoadStateFrom");
            StateSourceConnection = Section(saved, "StateSourceConnection");
            StateSourceTable = Section(saved, "StateSourceTable");
            StateSourceColumn = Section(saved, "StateSourceColumn");
            // Saving writes bool.ToString(), "True" or "False", so upper-casing lets the saved
            // text match "TRUE" on reload.
            EnableMenuFilter = Section(saved, "EnableMenuFilter").ToUpper() == StringResources.XMLLITERAL_TRUE;
        }

        private static string Section(string Text, string Tag)
        {
            int start = Text.IndexOf(CultureDependantStrings.LMARKER + Tag + CultureDependantStrings.RMARKER);
            int end = Text.IndexOf(CultureDependantStrings.LCLOSE + Tag + CultureDependantStrings.RMARKER);
            if (start < 0 || end < 0)
            {
                return "";
            }
            // Both markers here are one character, so +2 skips them; only the first pair counts,
            // and an empty or reversed pair gives "".
            start += Tag.Length + 2;
            return end > start ? Text.Substring(start, end - start) : "";
        }

        private static string Render(string Tag, string Value)
        {
            return CultureDependantStrings.LMARKER + Tag + CultureDependantStrings.RMARKER + Value + CultureDependantStrings.LCLOSE + Tag + CultureDependantStrings.RMARKER;
        }

        public void SaveParameters()
        {
            // Section finds each element by name, so the order written here does not matter when
            // reading back.
            mColumn.AddCustomParam(ParamName, Render("LoadStateFrom", LoadStateFrom) + Render("StateSourceConnection", StateSourceConnection)
                + Render("StateSourceTable", StateSourceTable) + Render("StateSourceColumn", StateSourceColumn)
                + Render("EnableMenuFilter", EnableMenuFilter.ToString()));
        }
	}
}
