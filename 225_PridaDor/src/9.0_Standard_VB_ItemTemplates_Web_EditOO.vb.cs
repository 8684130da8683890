/*
 * Holds cascade links between columns, each a from-column, a to-column and a code fragment, and
 * answers lookups over them by column name. Every lookup upper-cases both names and compares them
 * ordinally, so matching ignores letter case. IsCascadeFromColumn and IsCascadeToColumn report
 * whether any stored item names the column on that side, while CascadeWireUpCode joins the code of
 * every item that cascades from the column, in list order.
 */
namespace PridaDor {
    public partial class Template {
        public partial class CascadeItems {
            /// <summary>
            /// Untyped list: each loop casts its elements to CascadeItem, so an element of another
            /// type throws InvalidCastException during a lookup.
            /// </summary>
            private System.Collections.ArrayList CascadeItemsArray = new System.Collections.ArrayList();
            public bool IsCascadeFromColumn(string ColumnName) {
                bool returnValue = false;
                
                foreach (CascadeItem lclCascadeItem in CascadeItemsArray) {
                    // The loop keeps going after a match, and later items cannot reset the result.
                    // A null name on either side throws NullReferenceException at ToUpper.
                    if (string.CompareOrdinal(lclCascadeItem.CascadeFromColumn.ToUpper(), ColumnName.ToUpper()) == 0) {
                        returnValue = true;
                    }
                }
                
                return returnValue;
            }
            
            public bool IsCascadeToColumn(string ColumnName) {
                bool returnValue = false;
                
                foreach (CascadeItem lclCascadeItem in CascadeItemsArray) {
                    // Same check as IsCascadeFromColumn, but against the to-side column.
                    if (string.CompareOrdinal(lclCascadeItem.CascadeToColumn.ToUpper(), ColumnName.ToUpper()) == 0) {
                        returnValue = true;
                    }
                }
                
                return returnValue;
            }
            
            public string CascadeWireUpCode(string ColumnName) {
                string returnValue = "";
                
                foreach (CascadeItem lclCascadeItem in CascadeItemsArray) {
                    if (string.CompareOrdinal(lclCascadeItem.CascadeFromColumn.ToUpper(), ColumnName.ToUpper()) == 0) {
                        // Fragments are joined with no separator, so codes "a" then "b" give "ab".
                        // If nothing matches, the result is "".
                        returnValue += lclCascadeItem.CascadeCode;
                    }
                }
                
                return returnValue;
            }
        }
        
        public class CascadeItem {
            public string CascadeFromColumn;
            public string CascadeToColumn;
            public string CascadeCode;
            
            public CascadeItem(string FromColumn, string ToColumn, string Code) {
                // These defaults are overwritten at once, so a null argument still leaves its
                // field null.
                CascadeFromColumn = "";
                CascadeToColumn = "";
                CascadeCode = "";
                
                CascadeFromColumn = FromColumn;
                CascadeToColumn = ToColumn;
                CascadeCode = Code;
            }
        }
    }
}
