/*
 * Fills ASP.NET list controls and labels from SQL run through Enterprise Library's
 * DatabaseFactory, from a DataSet, or from an XML item string, and selects list items by value.
 * The table-based overloads build a SELECT from table, display, key and where parts, then pass it
 * to the command-text overloads. Those read each row, join the comma-separated display columns
 * with spaces into the item text, and use the key column as the item value. Selection helpers fall
 * back to a first item whose value is empty, and SaveListItems writes selections back as one
 * delete-then-insert batch. Text utilities truncate text, break long words and turn line breaks
 * into <br />.
 */
using System; 
using System.Collections;
using System.Data; 
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls; 
using System.Text;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace Cyralor.Framework.Web
{
    public class UISupport
    {
        #region Label Methods

        /// <summary>
        /// Builds "SELECT display[, key] FROM table[ WHERE clause]" and forwards it. For example,
        /// DisplayField "First,Last", KeyField "ID", TableName "People" and WhereClause "Active=1"
        /// give "SELECT First,Last, ID FROM People WHERE Active=1". An empty KeyField or
        /// WhereClause leaves that part out.
        /// </summary>
        public static void PopulateLabel(string ConnectionName, Label label, string TableName, string DisplayField, string KeyField, string SelectedItem, string WhereClause, int MaxLength)
        {
           StringBuilder sb = new StringBuilder();

            // Build the Command Text
            sb.Append("SELECT " + DisplayField);
            if (KeyField != "")
            {
                sb.Append(", " + KeyField);
            }
            sb.Append(" FROM " + TableName);
            if (WhereClause != "")
            {
                sb.Append(" WHERE " + WhereClause);
            }

            PopulateLabel(ConnectionName, label, sb.ToString(), DisplayField, KeyField, SelectedItem, MaxLength);
        }

        public static void PopulateLabel(string ConnectionName, Label label, string CommandText, string DisplayField, string KeyField, string SelectedItem, int MaxLength)
        {
            // A null or empty SelectedItem clears the label and returns before any query runs.
            if (SelectedItem == null || SelectedItem.Length == 0)
            {
                label.Text = "";
                return;
            }
            // The DropDownList only serves as a container, so FindByValue and SelectedItem can be
            // used to turn the selected key into its display text.
            DropDownList cbo = new DropDownList();
            ListItemCollection items = cbo.Items;
            items.Clear();

            Database db = DatabaseFactory.CreateDatabase(ConnectionName);
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, CommandText))
            {
                while (reader.Read())
                {
                    string text = "";
                    // Column names are split on commas and are not trimmed, so "First, Last" looks
                    // up a column named " Last". The values "Ann" and "Lee" are each appended
                    // after a space, and the result is trimmed to "Ann Lee".
                    string[] displayFields = DisplayField.Split(",".ToCharArray());
                    foreach (string displayField in displayFields)
                    {
                        text = text + " " + reader[displayField].ToString();
                    }
                    text = text.Trim();
                    // If KeyField is empty or the row's key is DBNull, the item is built from its
                    // text alone, and its Value then reads back as that text.
                    if (KeyField == "" || Convert.IsDBNull(reader[KeyField]))
                    {
                        items.Add(new ListItem(text));
                    }
                    else
                    {
                        items.Add(new ListItem(text, reader[KeyField].ToString()));
                    }
                }
            }

            if (KeyField != "" && SelectedItem != "")
            {
                // FindByValue returns null when nothing matches, and the empty catch absorbs the
                // resulting exception, so an unknown value selects nothing.
                try
                {
                    items.FindByValue(SelectedItem).Selected = true;
                }
                catch { }

                label.Text = "";
                // The label gets text only when a match exists. TruncateLabel then shortens it to
                // MaxLength and keeps the full text as the tooltip.
                if (items.FindByValue(SelectedItem) != null)
                {
                    String theLabelText = cbo.SelectedItem.ToString();
                    TruncateLabel(label, theLabelText, MaxLength);
                }
            }
            else
            {
                // Reached when KeyField is empty, because without keys there is no value to match
                // SelectedItem against.
                label.Text = "";
            }
        }
        #endregion
        #region Drop down population

        /// <summary>
        /// The list is cleared first, so it holds only these rows. The optional blank entry has an
        /// empty value and is added first, which the selection fallbacks below depend on.
        /// </summary>
        public static void PopulateDropDown(string ConnectionName, ListItemCollection lst, string CommandText, string DisplayField, string KeyField, string SelectedItem, bool BlankLine, string BlankLineText)
        {
            lst.Clear();

            if (BlankLine)
            {
                lst.Add(new ListItem(BlankLineText, ""));
            }

            Database db = DatabaseFactory.CreateDatabase(ConnectionName);
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, CommandText))
            {
                while (reader.Read())
                {
                    string text = "";
                    string[] displayFields = DisplayField.Split(",".ToCharArray());
                    foreach (string displayField in displayFields)
                    {
                        text = text + " " + reader[displayField].ToString();
                    }
                    text = text.Trim();

                    if (KeyField == "" || Convert.IsDBNull(reader[KeyField]))
                    {
                        lst.Add(new ListItem(text));
                    }
                    else
                    {
                        lst.Add(new ListItem(text, reader[KeyField].ToString()));
                    }
                }
            }

            // Selection is by value only. An unmatched SelectedItem is ignored through the empty
            // catch.
            if (KeyField != "" && SelectedItem != "")
            {
                try
                {
                    lst.FindByValue(SelectedItem).Selected = true;
                }
                catch
                {

                }
            }
        }

        /// <summary>
        /// Shortcut with no selection, no WHERE clause and no blank line. It resolves to the
        /// nine-parameter table overload, so the fifth argument is treated as a table name.
        /// </summary>
        public static void PopulateDropDown(string ConnectionName, ListItemCollection lst, string TableName, string DisplayField, string KeyField)
        {
            PopulateDropDown(ConnectionName, lst, TableName, DisplayField, KeyField, "", "", false, "");
        }

        /// <summary>
        /// Builds the same SELECT text as the table-based PopulateLabel and forwards it to the
        /// command-text overload.
        /// </summary>
        public static void PopulateDropDown(string ConnectionName, ListItemCollection lst, string TableName, string DisplayField, string KeyField, string SelectedItem, string WhereClause, bool BlankLine, string BlankLineText)
        {
            StringBuilder sb = new StringBuilder();

            // Build the Command Text
            sb.Append("SELECT " + DisplayField);
            if (KeyField != "")
            {
                sb.Append(", " + KeyField);
            }
            sb.Append(" FROM " + TableName);
            if (WhereClause != "")
            {
                sb.Append(" WHERE " + WhereClause);
            }

            PopulateDropDown(ConnectionName, lst, sb.ToString(), DisplayField, KeyField, SelectedItem, BlankLine, BlankLineText);
        }

        /// <summary>
        /// Reads rows from Tables[0] only and touches no database. The text, value and selection
        /// rules match the command-text overload.
        /// </summary>
        public static void PopulateDropDown(ListItemCollection lst, DataSet dsListItems, string DisplayField, string KeyField, string SelectedItem, bool BlankLine, string BlankLineText)
        {
            lst.Clear();

            if (BlankLine)
            {
                lst.Add(new ListItem(BlankLineText, ""));
            }

            foreach (DataRow row in dsListItems.Tables[0].Rows)
            {
                string text = "";
                string[] displayFields = DisplayField.Split(",".ToCharArray());
                foreach (string displayField in displayFields)
                {
                    text = text + " " + row[displayField].ToString();
                }
                text = text.Trim();

                if (KeyField == "" || Convert.IsDBNull(row[KeyField]))
                {
                    lst.Add(new ListItem(text));
                }
                else
                {
                    lst.Add(new ListItem(text, row[KeyField].ToString()));
                }
            }

            if (KeyField != "" && SelectedItem != "")
            {
                try
                {
                    lst.FindByValue(SelectedItem).Selected = true;
                }
                catch
                {

                }
            }
        }

        #endregion

        #region Items selection

        /// <summary>
        /// Clears any current selection before choosing, so the list ends with the matched item
        /// selected or with nothing selected.
        /// </summary>
        public static void SelectDropdownItem(ref DropDownList cboDD, string ValueToSelect)
        {
            try
            {
                cboDD.ClearSelection();
                cboDD.Items.FindByValue(ValueToSelect).Selected = true;
            }
            catch
            {

            }
        }

        /// <summary>
        /// Leaves existing selections in place, so in a multi-select list earlier choices stay
        /// selected.
        /// </summary>
        public static void SelectItem(ListItemCollection lst, string ValueToSelect)
        {
            try
            {
                lst.FindByValue(ValueToSelect).Selected = true;
            }
            catch
            {

            }
        }

        /// <summary>
        /// Collects the non-empty ValueColumn values from every row of the query. Any failure
        /// reading that column is rethrown as an Exception that names the column.
        /// </summary>
        public static void SelectItems(ListItemCollection lst, string ConnectionName, string CommandText, string ValueColumn)
        {
            ArrayList SelectedValues = new ArrayList();

            Database db = DatabaseFactory.CreateDatabase(ConnectionName);
            using (IDataReader reader = db.ExecuteReader(CommandType.Text, CommandText))
            {
                while (reader.Read())
                {
                    try
                    {
                        if (reader[ValueColumn].ToString() != "")
                        {
                            SelectedValues.Add(reader[ValueColumn].ToString());
                        }
                    }
                    catch
                    {
                        throw new Exception("The column '" + ValueColumn + "' could not be accessed using CommandText");
                    }
                }
            }

            // Only the branch with values clears prior selections, through the ArrayList overload.
            // The fallback branch just adds the blank first item to whatever is already selected.
            if (SelectedValues.Count > 0)
            {
                // We found some values, so we will select them here
                SelectItems(lst, SelectedValues);
            }
            else // nothing came back selected, so we will try to make the "" item selected if there is one
            {
                if (lst.Count > 0)
                {
                    if (lst[0] != null)
                    {
                        if (lst[0].Value == "")
                        {
                            lst[0].Selected = true;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Deselects everything, then selects each value that is present and skips the rest. For
        /// example, with values {"3","9"} and a list containing only "3", "3" is selected and the
        /// blank fallback is skipped because one match was found.
        /// </summary>
        public static void SelectItems(ListItemCollection lst, ArrayList SelectedValues)
        {
            bool itemsFound = false;

            // Deselect all the items first
            foreach (ListItem li in lst)
            {
                li.Selected = false;
            }

            foreach (string Item in SelectedValues)
            {
                try
                {
                    lst.FindByValue(Item).Selected = true;
                    itemsFound = true;
                }
                catch
                {
                }
            }

            // Reset the "" option, in case the list didn't have a value
            if (!itemsFound)
            {
                if (lst.Count > 0)
                {
                    if (lst[0] != null)
                    {
                        if (lst[0].Value == "")
                        {
                            lst[0].Selected = true;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Produces one newline-separated batch: a DELETE of every row for IDColumnValue, then one
        /// INSERT per selected item, all run by a single ExecuteNonQuery. The saved set therefore
        /// replaces the previous one.
        /// </summary>
        public static void SaveListItems(ListItemCollection lst, string ConnectionName, string SaveTable, string IDColumnName, string IDColumnValue, string ItemValueColumnName)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append("DELETE FROM " + SaveTable + " WHERE " + IDColumnName + " = '" + EscapeSqlLiteral(IDColumnValue) + "'" + "\n");

            foreach (ListItem li in lst)
            {
                // When the blank item is first in the list, breaking here leaves only the DELETE,
                // which clears the saved set for this ID.
                if (li.Selected && li.Value == "")
                {
                    // If the "" option is selected, assume no other selections can be selected at the same time.
                    // Break out of the loop, and don't save anything to the database.
                    break;
                }

                if (li.Selected)
                {
                    sb.Append("INSERT INTO " + SaveTable + " (" + IDColumnName + ", " + ItemValueColumnName + ") VALUES ('" + EscapeSqlLiteral(IDColumnValue) + "','" + EscapeSqlLiteral(li.Value) + "')" + "\n");
                }
            }

            // Save changes to the database
            try
            {
                Database db = DatabaseFactory.CreateDatabase(ConnectionName);
                db.ExecuteNonQuery(CommandType.Text, sb.ToString());
            }
            catch (Exception ex)
            {
                // Only the message of the original exception is carried into the new one, prefixed
                // with the table name.
                throw new Exception("Unable to save list items to the '" + SaveTable + "' table -- Error Message: " + ex.Message);
            }
        }

        /// <summary>
        /// Doubles each single quote so the value fits inside a quoted SQL literal, for example
        /// O'Neil becomes O''Neil. No other character is changed, and null is returned as null.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Replaces every occurrence of CommandTextVariable with the escaped ParentIDValue, runs
        /// the query and appends each row, then recurses with that row's value as the new parent.
        /// Indentation is written as underscores and grows by 4 per level: with 0 at the top, a
        /// root "A" shows as "A", its child "B" as "____B" and a grandchild with 8 underscores. The
        /// list is not cleared, and only the top call can add the blank item, because recursive
        /// calls pass false. One query runs for every row visited.
        /// </summary>
        public static void PopulateItemsHierarchy(ListItemCollection lst, string ConnectionName, string CommandText, string CommandTextVariable, string NameColumn, string ValueColumn, string ParentIDValue, int NumberOfSpaces, bool BlankItem, string BlankItemText)
        {
            string cmdTxt = CommandText.Replace(CommandTextVariable, EscapeSqlLiteral(ParentIDValue));

            Database db = DatabaseFactory.CreateDatabase(ConnectionName);
            DataSet ds = db.ExecuteDataSet(CommandType.Text, cmdTxt);

            if (BlankItem == true)
            {
                lst.Add(new ListItem(BlankItemText, ""));
            }

            foreach (DataRow dr in ds.Tables[0].Rows)
            {

                string strValue = dr[ValueColumn].ToString();
                string strName = "";
                for (int i = 1; i <= NumberOfSpaces; i++)
                {
                    strName += "_";
                }
                strName += dr[NameColumn].ToString();

                ListItem item = new ListItem(strName, strValue);
                lst.Add(item);

                PopulateItemsHierarchy(lst, ConnectionName, CommandText, CommandTextVariable, NameColumn, ValueColumn, strValue, NumberOfSpaces + 4, false, "");
            }

            // The DataSet is disposed only after all of its rows and their children have been
            // added.
            ds.Dispose();
        }


        #endregion

        #region XML functions
        /// <summary>
        /// i tracks the index of the item just added, so SelectedIndex points at it. If several
        /// values match, the last one wins, and an empty SelectedItem selects nothing.
        /// </summary>
        public static void PopulateComboBox(ref DropDownList cboDropDown, string XMLListItems, string SelectedItem)
        {
            ArrayList itemList = StringHandling.SeperateListItems(XMLListItems);
            cboDropDown.Items.Clear();
            int i = -1;
            foreach (CATListItem li in itemList)
            {
                i++;
                cboDropDown.Items.Add(new ListItem(li.Text, li.Value));
                if (SelectedItem != "")
                {
                    if (li.Value == SelectedItem)
                    {
                        cboDropDown.SelectedIndex = i;
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same rules as PopulateComboBox. Setting SelectedIndex leaves a single
        /// selected index even in a multi-select ListBox.
        /// </summary>
        public static void PopulateListBox(ref ListBox lstBox, string XMLListItems, string SelectedItem)
        {
            ArrayList itemList = StringHandling.SeperateListItems(XMLListItems);
            lstBox.Items.Clear();
            int i = -1;
            foreach (CATListItem li in itemList)
            {
                i++;
                lstBox.Items.Add(new ListItem(li.Text, li.Value));
                if (SelectedItem != "")
                {
                    if (li.Value == SelectedItem)
                    {
                        lstBox.SelectedIndex = i;
                    }
                }
            }
        }
        #endregion

        #region Utilities

        /// <summary>
        /// The label shows the shortened text, while the tooltip always holds the full text.
        /// </summary>
        public static void TruncateLabel(Label label, String labelText, int maxLength)
        {
            label.Text = TruncateText(labelText, maxLength);

            label.ToolTip = labelText;
        }

        /// <summary>
        /// Truncates the labelText at a given maxLength.
        /// </summary>
        /// <param name="labelText">The text to truncate</param>
        /// <param name="maxLength">Maximum length of the text. Negative numbers
        /// turn off truncation</param>
        public static string TruncateText(string labelText, int maxLength)
        {
            // Example: "Hello world" with maxLength 5 becomes "Hello ...", which is 4 characters
            // longer than maxLength. A maxLength of 0 gives " ...".
            String ReturnText = labelText;

            // Truncate the text
            if ((maxLength > -1) && (labelText.Length > maxLength))
            {
                ReturnText = labelText.Substring(0, maxLength) + " ...";
            }

            return ReturnText;
        }

        /// <summary>
        /// Introduces hard line breaks into long words in a text string. This function checks
        /// a text string for words that are longer than the maximum length and inserts a
        /// line break into the word to prevent the word from extending the display
        /// beyond the visible area. Insertion occurs only when the word exceeds the maximum
        /// length and does not contain a space, tab, newline, form feed, or carriage return.
        /// </summary>
        public static string BreakLongWords(string labelText)
        {
            // charCount counts the characters since the last break character, and a break
            // character resets it to 0 after being counted. In an unbroken 60-character run, the
            // 51st character raises the count to 51, so "\r\n" is inserted before it. The first
            // segment is therefore 50 characters long, and later segments are 51, because the
            // character that triggered the break restarts at 0.
            const string BreakChars = " \t\n\r\f";
            char[] sourceChars = labelText.ToCharArray();
            char[] breakChars = BreakChars.ToCharArray();
            StringBuilder buffer = new StringBuilder();
            int charCount = 0;
            for (int i = 0; i < sourceChars.Length; i++)
            {
                charCount++;
                for (int j = 0; j < breakChars.Length; j++)
                {
                    if (sourceChars[i] == breakChars[j])
                    {
                        charCount = 0;
                    }
                }
                if (charCount > 50)
                {
                    buffer.Append("\r\n");
                    charCount = 0;
                }
                buffer.Append(sourceChars[i]);
            } // for each character

            return buffer.ToString();
        }

        /// <summary>
        /// Returns a multiline label
        /// </summary>
        public static string FormatMultilineLabel(string labelText)
        {
            // "\r" becomes "\n", so "\r\n" turns into "\n\n", which then collapses to a single
            // "\n" before becoming "<br />". For example, "a\r\nb" becomes "a<br />b".
            return BreakLongWords(labelText).Replace("\r","\n").Replace("\n\n","\n").Replace("\n","<br />");
        }

        #endregion
    }

    /// <summary>
    /// Callers set the public DropDownControl field before calling Populate. Populate does nothing
    /// when the field is null; otherwise it passes the control's Items to the base class's
    /// GetListItemCollection.
    /// </summary>
    public class DropDownBuilder : ListBuilder
    {
        public DropDownList DropDownControl;

        public DropDownBuilder()
        {

        }

        public void Populate()
        {
            if (DropDownControl != null)
            {
                base.GetListItemCollection(DropDownControl.Items);
            }
        }
    }
}
