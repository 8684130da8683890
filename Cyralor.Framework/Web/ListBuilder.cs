using System;
using System.Data;
using System.Collections;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace Cyralor.Framework.Web
{
	/// <summary>
	/// ListBuilder is an interface for the different list controls.
	/// </summary>
	public abstract class ListBuilder
	{
		#region Private Variables
		private string mConnectionName="";
		private string mConnectType="";
		private string mDelimiterStartChar="";
		private string mDelimiterEndChar="";
		private bool mDistinct = false;
		private bool mHasBlankLine = false;
		private int mTopRows = 0;
		private string mSchemaName ="";
		private string mTableName="";
		private string mCommandText="";
		private string mFilter="";
		private string mValueColumn="";
		private string mSelectedValue="";
		private string mSelectedValueDelimiter="";
		private string mBlankLineText="";
		private int mMaxLength = -1;
		#endregion
		#region Properties
		/// <summary>
		/// Collection of Sorts
		/// </summary>
		public ArrayList SortColumns = new ArrayList();

		/// <summary>
		/// Collection of Text Columns to Display
		/// </summary>
		public ArrayList TextColumns = new ArrayList();
		
		/// <summary>
		/// Name of the connection for the data
		/// </summary>
		public string ConnectionName{get{ return mConnectionName;}
		set{ mConnectionName = value;}}

		/// <summary>
		/// Type of the connection (this does not work right now)
		/// </summary>
		public string ConnectType{get{ return mConnectType;}
		set{ mConnectType = value;}}

		/// <summary>
		/// DelimiterStartChar
		/// </summary>
		public string DelimiterStartChar{ get{return mDelimiterStartChar;}
		set{mDelimiterStartChar =value;}}

		/// <summary>
		/// Delimiter End Char
		/// </summary>
		public string DelimiterEndChar{get{return mDelimiterEndChar;}
		set{mDelimiterEndChar = value;}}

		/// <summary>
		/// Distinct
		/// </summary>
		public bool Distinct{get { return mDistinct;}
		set{ mDistinct = value;}}
		
		/// <summary>
		/// Schema Name
		/// </summary>
		public string SchemaName{ get{return mSchemaName;}
		set{mSchemaName=value;}}

		/// <summary>
		/// Table Name
		/// </summary>
		public string TableName{ get{return mTableName;}
		set{mTableName = value;}}

		/// <summary>
		/// Command Text (this will auto build the query if not set)
		/// </summary>
		public string CommandText 
		{
			get
			{
				string strCommandText="";
				if (mCommandText.Length!=0)
				{
					strCommandText = mCommandText;
				}
				else
				{
					strCommandText = "Select ";
					if (mDistinct) strCommandText = strCommandText + "Distinct ";
					if (mTopRows>0 && mTopRows > 0) strCommandText = strCommandText + "Top " + mTopRows.ToString() + " ";
					strCommandText = strCommandText + "* From ";
					if (mSchemaName.Length!=0) strCommandText = strCommandText + mDelimiterStartChar + mSchemaName + mDelimiterEndChar + ".";
					strCommandText = strCommandText + mDelimiterStartChar + mTableName + mDelimiterEndChar + " ";
					if (mFilter.Length!=0) strCommandText = strCommandText + "Where " + mFilter;
					if (SortColumns.Count!=0)
					{
						strCommandText = strCommandText + " Order By";
						bool blnFirstSort = true;
						foreach (string strSort in SortColumns)
						{
							if (!blnFirstSort)
								strCommandText = strCommandText + " ," + mDelimiterStartChar + strSort + mDelimiterEndChar ;
							else
							{
								strCommandText = strCommandText + " " + mDelimiterStartChar + strSort + mDelimiterEndChar ;
								blnFirstSort = false;
							}
						}
					}
				}
				return strCommandText;
			}
			set{mCommandText = value;}
		}

		/// <summary>
		/// Command Text used to find the selected value
		/// </summary>
		public string CommandTextForItem 
		{
			get
			{
				string strCommandText="";
				string strFilter = "";
				strCommandText = "Select ";
				if (mDistinct) strCommandText = strCommandText + "Distinct ";
				if (mTopRows>0 && mTopRows > 0) strCommandText = strCommandText + "Top " + mTopRows.ToString() + " ";
				strCommandText = strCommandText + "* From ";
				if (mSchemaName.Length!=0) strCommandText = strCommandText + mDelimiterStartChar + mSchemaName + mDelimiterEndChar + ".";
				strCommandText = strCommandText + mDelimiterStartChar + mTableName + mDelimiterEndChar + " ";
				if (mFilter.Length!=0) strFilter = strFilter + " And " + mFilter;
				if (mSelectedValueDelimiter.Length!=0)
					strFilter = strFilter + " And " + mDelimiterStartChar + mValueColumn + mDelimiterEndChar  + " = " + mSelectedValueDelimiter + StringHandling.EncodeSql(mSelectedValue) + mSelectedValueDelimiter;
				else
					strFilter = strFilter + " And " + mDelimiterStartChar + mValueColumn + mDelimiterEndChar  + " = " + decimal.Parse(mSelectedValue, NumberStyles.Any, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
				if (strFilter.Length!=0) strFilter = " Where " + strFilter.Substring(5);
				strCommandText += strFilter;
				return strCommandText;
			}
		}

		/// <summary>
		/// Filter for the Query
		/// </summary>
		public string Filter {get{return mFilter;}
		set{mFilter=value;}}
		
		/// <summary>
		/// Value Column
		/// </summary>
		public string ValueColumn{get{return mValueColumn;}
		set{mValueColumn = value;}}
		
		/// <summary>
		/// Selected Item's Value
		/// </summary>
		public string SelectedValue{get{return mSelectedValue;}set{mSelectedValue=value;}}
		
		/// <summary>
		/// Delimiter for the value if it is text
		/// </summary>
		public string SelectedValueDelimiter{get{return mSelectedValueDelimiter;}set{mSelectedValueDelimiter=value;}}

		/// <summary>
		/// Determine if the build list has a blank line input at the beginning
		/// </summary>
		public bool HasBlankLine{get{return mHasBlankLine;}set{mHasBlankLine=value;}}

		/// <summary>
		/// Text that indicates a blank option
		/// </summary>
		public string BlankLineText{get{return mBlankLineText;}set{mBlankLineText=value;}}
		
		/// <summary>
		/// Top N Rows to Display
		/// </summary>
		public int TopRows{get{return mTopRows;}set{mTopRows=value;}}

		/// <summary>
		/// Maximum length of listitem.Text
		/// </summary>
		public int MaxLength
		{
			get{return mMaxLength;}
			set{mMaxLength = value;}
		}

		#endregion

		#region Constructors
		protected ListBuilder()
		{
		}
		#endregion

		#region Functions
		/// <summary>
		/// Return the existing items in a ListItemCollection
		/// </summary>
		/// <param name="lic">listitemcollection instance to fill</param>
		protected void GetListItemCollection(ListItemCollection lic)
		{
			lic.Clear();
			if (mHasBlankLine)
			{
				lic.Add(new ListItem(mBlankLineText, ""));
			}
			Database db = DatabaseFactory.CreateDatabase(mConnectionName);
			using (IDataReader dr = db.ExecuteReader(CommandType.Text, CommandText))
			{
				while (dr.Read())
				{
					string strListItem="";
					foreach (string strCol in TextColumns)
					{
						strListItem = strListItem + " " + dr[strCol].ToString();
					}
					if (strListItem.Length!=0) strListItem = strListItem.Substring(1);

					if (mMaxLength > -1)
					{
						if (strListItem.Length > mMaxLength)
						{
							strListItem = strListItem.Substring(0,mMaxLength) + " ...";
						}
					}
					if (mValueColumn.Length!=0)
						lic.Add(new ListItem(strListItem,dr[mValueColumn].ToString()));
					else
						lic.Add(new ListItem(strListItem));
				}
			}
			if (mSelectedValue.Length!=0) 
			{
				try
				{
					lic.FindByValue(mSelectedValue).Selected=true;
				}
				catch{}
			}
			return;					
		}

		/// <summary>
		/// Return the display text of the item matching the selected value, or an empty string if none is found.
		/// </summary>
		protected string GetItem()
		{
			string strReturn = "";
			Database db = DatabaseFactory.CreateDatabase(mConnectionName);
			using (IDataReader dr = db.ExecuteReader(CommandType.Text, CommandTextForItem))
			{
				if (dr.Read())
				{
					string strListItem="";
					foreach (string strCol in TextColumns)
					{
						strListItem = strListItem + " " + dr[strCol].ToString();
					}
					if (strListItem.Length!=0) strListItem = strListItem.Substring(1);

					if (mMaxLength > -1)
					{
						if (strListItem.Length > mMaxLength)
						{
							strListItem = strListItem.Substring(0,mMaxLength) + " ...";
						}
					}

					strReturn = strListItem;
				}
			}
			return strReturn;					
		}
		#endregion
	}
}
