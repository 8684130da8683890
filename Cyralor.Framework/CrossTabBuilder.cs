using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using Microsoft.Practices.EnterpriseLibrary.Data;


namespace Cyralor.Framework
{
	/// <summary>
	/// Dynamically constructs and populates a DataSet containing cross tabbed information
	/// </summary>
	public class CrossTabBuilder
	{

		#region Class Level Variables

		private Enums.ConnectionType mConnectionType;
		private string mConnectionName = "";
		private string mDelimiterStartChar = "";
		private string mDelimiterEndChar = "";
		private string mSchemaName = "";
		private string mTableName = "";
		private string mFilter = "";

		private string mColumnField = "";
		private string mValueField = "";
		private string mRowField = "";
		private string mAggregationFunction = "SUM";
		private bool mIncludeRowTotals = false;
		private bool mIncludeColumnTotals = false;

		private bool mAutoLoadColumns = true;
		private bool mReturnNullsAsZero = false;
		private Int32 mTopRows = 0;

		#endregion

		#region Public Variables

		/// <summary>
		/// Column Values to cross tab on, ie all possible values for years
		/// </summary>
		public ArrayList ColumnValues = new ArrayList();

		/// <summary>
		/// A listing of additional fields to display
		/// </summary>
		public ArrayList AdditionalFields = new ArrayList();

		#endregion

		#region Public Properties


		/// <summary>
		/// ConnectionName - Name of the connection string to use
		/// </summary>
		public string ConnectionName
		{
			get { return mConnectionName; }
			set { mConnectionName = value; }
		}



		/// <summary>
		/// ConnectionType - Type of database connection to use
		/// </summary>
		public Enums.ConnectionType ConnectionType
		{
			get { return mConnectionType; }
			set { mConnectionType = value; }
		}



		/// <summary>
		/// DelimiterStartChar - Start SQL delimiter, i.e. [ for SQL Server
		/// </summary>
		public string DelimiterStartChar
		{
			get { return mDelimiterStartChar; }
			set { mDelimiterStartChar = value; }
		}



		/// <summary>
		/// DelimiterEndChar - End SQL delimiter, i.e. ] for SQL Server
		/// </summary>
		public string DelimiterEndChar
		{
			get { return mDelimiterEndChar; }
			set { mDelimiterEndChar = value; }
		}



		/// <summary>
		/// SchemaName - DatabaseSchema Name
		/// </summary>
		public string SchemaName
		{
			get { return mSchemaName; }
			set { mSchemaName = value; }
		}



		/// <summary>
		/// TableName - Table Name or Table Name with Join
		/// </summary>
		public string TableName
		{
			get { return mTableName; }
			set { mTableName = value; }
		}

		/// <summary>
		/// SQL style Where clause for the query i.e. (Year > 2000)
		/// </summary>
		public string Filter
		{
			get { return mFilter; }
			set { mFilter = value; }
		}



		/// <summary>
		/// Column Field for cross-tab, i.e. data to appear in the "Columns" of the grid
		/// </summary>
		public string ColumnField
		{
			get { return mColumnField; }
			set { mColumnField = value; }
		}



		/// <summary>
		/// Value Field for cross-tab, i.e. data to appear in the "Values" section of the grid
		/// </summary>
		public string ValueField
		{
			get { return mValueField; }
			set { mValueField = value; }
		}



		/// <summary>
		/// Row Field for cross-tab, i.e. field to categorize data on to appear on the left side of the grid
		/// </summary>
		public string RowField
		{
			get { return mRowField; }
			set { mRowField = value; }
		}



		/// <summary>
		/// AggregationFunction - function to aggregate values on, ie SUM, MIN, MAX, COUNT
		/// </summary>
		public string AggregationFunction
		{
			get { return mAggregationFunction; }
			set { mAggregationFunction = value; }
		}



		/// <summary>
		/// IncludeRowTotals - Do we included totals on the row fields?
		/// </summary>
		public bool IncludeRowTotals
		{
			get { return mIncludeRowTotals; }
			set { mIncludeRowTotals = value; }
		}



		/// <summary>
		/// IncludeColumnTotals - Do we included totals on the column fields
		/// </summary>
		public bool IncludeColumnTotals
		{
			get { return mIncludeColumnTotals; }
			set { mIncludeColumnTotals = value; }
		}



		/// <summary>
		/// AutoLoadColumns - Populate the ColumnValues array automatically
		/// </summary>
		public bool AutoLoadColumns
		{
			get { return mAutoLoadColumns; }
			set { mAutoLoadColumns = value; }
		}



		/// <summary>
		/// ReturnNullsAsZero - Do we want to return nulls as zero (true) or as nulls (false)
		/// </summary>
		public bool ReturnNullsAsZero
		{
			get { return mReturnNullsAsZero; }
			set { mReturnNullsAsZero = value; }
		}



		/// <summary>
		/// TopRows - Top number of rows to return (0 for all)
		/// </summary>
		public Int32 TopRows
		{
			get { return mTopRows; }
			set { mTopRows = value; }
		}

		#endregion

		/// <summary>
		/// Populates a dataset with values based on the CrossTabBuilder object
		/// </summary>
		/// <returns>DataSet object containing the data requested</returns>
		public DataSet Populate()
		{
			// do a pre-validation of params
			string sError = ValidateParams();
			if (sError.Length != 0) 
			{
				throw new Exception("CrossTabBuilder error(s) have occurred:<br>" + sError + "No further processing can continue.");
			}

			// create the database object
			Database objDb = DatabaseFactory.CreateDatabase(mConnectionName);

			// ------------------
			// (1) Do we have to dynamically load the column values for the cross tabbing from the database?
			// ------------------
			string sColumnValue = "NULL";
			if (mReturnNullsAsZero) 
			{
				sColumnValue = "0";
			}

			if (mAutoLoadColumns) 
			{
				ColumnValues.Clear();

				string sSqlCol = "Select " + ProcessedFieldName(mColumnField) + " From ";
				if (mTableName.ToUpper().IndexOf(" JOIN ") == -1) 
				{
					if (mSchemaName.Length != 0) 
					{
                        sSqlCol = sSqlCol + ProcessedFieldName(mSchemaName) + ".";
					}
					sSqlCol = sSqlCol + ProcessedFieldName(mTableName);
				} 
				else 
				{
					// we must have a join?
					sSqlCol = sSqlCol + mTableName;
				}
                sSqlCol = sSqlCol + " GROUP BY " + ProcessedFieldName(mColumnField);
                sSqlCol = sSqlCol + " ORDER BY " + ProcessedFieldName(mColumnField);

				DataSet dsCol = objDb.ExecuteDataSet(CommandType.Text, sSqlCol);

				if ((dsCol == null) || (dsCol.Tables.Count == 0)) 
				{
					return null; 
				} 
				else 
				{
					foreach (DataRow row in dsCol.Tables[0].Rows) 
					{
						string sValue = row[0].ToString();
						if (sValue.Length != 0) 
						{
							ColumnValues.Add(sValue);
						}
					}
				}
			}

			// ------------------
			// (2) Build the Cross Tab Select String
			// ------------------
			string sSQL = "";
			sSQL = "SELECT " + ProcessedFieldName(mRowField);
			if (AdditionalFields.Count != 0) 
			{
				// we have additional fields to process
				foreach (String sField in AdditionalFields) 
				{
					sSQL = sSQL + ", " + ProcessAdditionalFields(sField);
				}
			}

			// construct the columns
			foreach (string sCol in ColumnValues) 
			{
				sSQL = sSQL + ", " + mAggregationFunction + "(CASE " + ProcessedFieldName(mColumnField) + " WHEN '" + sCol.Replace("'", "''") + "' THEN " + ProcessedFieldName(mValueField) + " ELSE " + sColumnValue + " END) AS " + mDelimiterStartChar + sCol + mDelimiterEndChar;
			}

			// ------------------
			// (3) Build the From Statement
			// ------------------
			sSQL = sSQL + " FROM ";
			if (mTableName.ToUpper().IndexOf(" JOIN ") == -1) 
			{
				// no join found
				if (mSchemaName.Length != 0) 
				{
                    sSQL = sSQL + ProcessedFieldName(mSchemaName) + ".";
				}
				sSQL = sSQL + ProcessedFieldName(mTableName);
			} 
			else 
			{
				// we must have a join
				sSQL = sSQL + mTableName;
			}

			// ------------------
			// (4) Build the Where Clause (if any)
			// ------------------
			if (mFilter.Length != 0) 
			{
				sSQL = sSQL + " WHERE " + mFilter;
			}

			// ------------------
			// (5) Build the Grouping and Sorting statement
			// ------------------
            sSQL = sSQL + " GROUP BY " + ProcessedFieldName(mRowField);
            sSQL = sSQL + " ORDER BY " + ProcessedFieldName(mRowField);

			return objDb.ExecuteDataSet(CommandType.Text, sSQL);

		}

		/// <summary>
		/// Processes any additional fields to get a proper format
		/// </summary>
		/// <param name="RawFieldName">Raw Field Name, i.e. test</param>
		/// <returns>Processed field name, i.e. MAX([test])</returns>
		private string ProcessAdditionalFields(string RawFieldName)
		{
			string sOutput = "";

			// split apart the aliases, if any
			string sFldName = RawFieldName;
			string sAlias = "";
			int nPos = RawFieldName.IndexOf(" AS ");
			if (nPos != -1) 
			{
				sFldName = RawFieldName.Substring(0, nPos);
				sAlias = RawFieldName.Substring((nPos + 4), (RawFieldName.Length - nPos - 4));
			}

            sOutput = "MAX(" + ProcessedFieldName(sFldName) + ")";
			if (sAlias.Length != 0) 
			{
                sOutput = sOutput + " AS " + sAlias;
			}

			return sOutput;
		}

		/// <summary>
		/// Prepares a fieldname for usage by wrapping it in delimiters
		/// </summary>
		/// <param name="RawFieldName">Unrefined field name</param>
		/// <returns>Processed field name</returns>
		private string ProcessedFieldName(string RawFieldName)
		{
			string sOutput = RawFieldName;
			if (mDelimiterStartChar.Length == 0 && mDelimiterEndChar.Length == 0) 
			{
				return sOutput;
			}

			if (sOutput.IndexOf(mDelimiterStartChar) != -1 || sOutput.IndexOf(mDelimiterEndChar) != -1) 
			{
				return sOutput;
			}

			if (sOutput.IndexOf(".") != -1) 
			{
				sOutput = sOutput.Replace(".", mDelimiterEndChar + "." + mDelimiterStartChar);
			}

			sOutput = mDelimiterStartChar + sOutput + mDelimiterEndChar;

			return sOutput;

		}

		/// <summary>
		/// Ensures that all required values are set correctly
		/// </summary>
		/// <returns>Error string with errors, or blank string without errors</returns>
		private string ValidateParams()
		{
			string sErrors = "";

			if (mConnectionName.Length == 0) 
			{
				sErrors += "ConnectionName not specified.<br>";
			}
			if (mConnectionType.ToString().Length == 0) 
			{
				sErrors += "ConnectionType not specified.<br>";
			}
			if (mTableName.Length == 0) 
			{
				sErrors += "TableName not specified.<br>";
			}
			if (mColumnField.Length == 0) 
			{
				sErrors += "ColumnField not specified.<br>";
			}
			if (mRowField.Length == 0) 
			{
				sErrors += "RowField not specified.<br>";
			}
			if (mValueField.Length == 0) 
			{
				sErrors += "ValueField not specified.<br>";
			}
			if (mAggregationFunction.Length == 0) 
			{
				sErrors += "AggregationFunction not specified.<br>";
			}

			return sErrors;

		}

	}

	// End of Class
}

// End of Namespace
