/*
 * Stores cascade entries, each linking a source column to a target column with a code snippet, and
 * answers case-insensitive lookups over that list. The two query methods report whether a column
 * appears as a source or a target, and the wire-up method gathers the code for a source column.
 */
using System;
using Microsoft.VisualBasic;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;

namespace PridaDor
{
	public partial class Template
	{
		public partial class CascadeItems 
		{
			/// <summary>
			/// The loops below cast each element to CascadeItem, so an element of any other type
			/// throws InvalidCastException.
			/// </summary>
			private System.Collections.ArrayList CascadeItemsArray = new System.Collections.ArrayList();
			public int GetCount()
			{
				return CascadeItemsArray.Count;
			}

			public bool IsCascadeFromColumn(string ColumnName)
			{
				bool returnValue = false;
				foreach (CascadeItem MyItem in CascadeItemsArray)
				{
					// Both sides are uppercased before an ordinal compare, so "city" matches
					// "CITY". A null name on either side throws.
					if (string.CompareOrdinal(MyItem.CascadeFromColumn.ToUpper(), ColumnName.ToUpper()) == 0)
					{
						returnValue = true;
					}
				}
				return returnValue;
			}

			public bool IsCascadeToColumn(string ColumnName)
			{
				bool returnValue = false;
				foreach (CascadeItem MyItem in CascadeItemsArray)
				{
					if (string.CompareOrdinal(MyItem.CascadeToColumn.ToUpper(), ColumnName.ToUpper()) == 0)
					{
						returnValue = true;
					}
				}
				return returnValue;
			}

			public string CascadeWireUpCode(string ColumnName)
			{
				string returnValue = "";
				foreach (CascadeItem MyItem in CascadeItemsArray)
				{
					// Joins the code of every item whose source column matches, in list order. It
					// returns "" when none match.
					if (string.CompareOrdinal(MyItem.CascadeFromColumn.ToUpper(), ColumnName.ToUpper()) == 0)
					{
						returnValue += MyItem.CascadeCode;
					}
				}
				return returnValue;
			}

		}

		public class CascadeItem
		{
			public string CascadeFromColumn;
			public string CascadeToColumn;
			public string CascadeCode;
			public CascadeItem(string FromColumn, string ToColumn, string Code)
			{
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
