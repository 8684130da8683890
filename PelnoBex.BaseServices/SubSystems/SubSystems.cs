/*
 * Describes one table of a subsystem pack as an XML-serializable object and turns that description
 * into database objects over OleDb. CreateInsertData reads a table's current rows into InsertData;
 * CreateTableAndParameters later creates the table when no table of that name is found, adds its
 * primary key, inserts the saved rows through InsertDataRecords and registers the table parameters
 * in ParamCache. CreateForeignKeys adds constraints, but only between tables that already exist.
 * Every SQL string is assembled from ConnectionDetails (delimiters, schema, database type), and
 * ColumnDelimiter, keyed by uppercased column name, tells the insert code which columns hold text.
 * The three public database methods log failures through ExceptionLogger and return without
 * rethrowing.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.SQLRepository;
using PelnoBex.BaseServices.Wrappers;
using MagicLibrary;

namespace PelnoBex.BaseServices.SubSystems
{
	/// <summary>
	/// A table definition as held in the pack: columns, keys, conditions, saved rows and
	/// parameters, plus the methods that build it in a target database.
	/// </summary>
	public class SubSystemPackTable
	{
		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.String TableName;

		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.String Description;

		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.Boolean AllowUserChanges;

		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.Boolean ShowInList;

		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.Boolean AutoSelect;

		/// <summary>
		/// Carries no XML attribute, but as a public field XmlSerializer still includes it by
		/// default; it is copied along with the other flags in
		/// CopyTableAttributesToNewSubSystemPackTable.
		/// </summary>
		public System.Boolean IsSelected;

		public System.Boolean CopyData;

		[System.Xml.Serialization.XmlArrayItem("Column", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		[System.Xml.Serialization.XmlArray(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public SubSystemPackTableColumn[] Columns;

		[System.Xml.Serialization.XmlArray(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItem("PKColumn", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTablePKColumn[] PrimaryKey;

		[System.Xml.Serialization.XmlArray(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItem("ForeignKey", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTableForeignKey[] ForeignKeys;

		[System.Xml.Serialization.XmlArray(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItem("Condition", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTableCondition[] Conditions;

		/// <summary>
		/// Null when no rows were captured; otherwise each record is a list of column name and
		/// string value pairs.
		/// </summary>
		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public SubSystemPackTableInsertData InsertData;

		[System.Xml.Serialization.XmlArray(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItem("TableParameter", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTableTableParameter[] TableParameters;

		/// <summary>
		/// Snapshots the table's existing rows as strings so CreateTableAndParameters can replay
		/// them later; any failure is logged and leaves InsertData as it was before the call.
		/// </summary>
		public void CreateInsertData(ConnectionDetails objConnectionDetails)
		{
			try
			{
				//-- Build Connection to the database....
				using (OleDbConnection objConnection = new OleDbConnection(objConnectionDetails.ConnectionString))
				{
					objConnection.Open();
					string strTableName = "";

					// An empty schema, as SetSchema gives for Access, yields an unqualified name;
					// with Schema "dbo", delimiters "[" and "]" and TableName "Orders" the result
					// is "[dbo].[Orders]".
					if (objConnectionDetails.Schema.Length > 0)
					{
						strTableName += objConnectionDetails.DelimiterStartChar + objConnectionDetails.Schema + objConnectionDetails.DelimiterEndChar + ".";
					}
					strTableName += objConnectionDetails.DelimiterStartChar + TableName + objConnectionDetails.DelimiterEndChar;

					string strSQLTest = CommonConstants.strConst_SELECTIDOT + strTableName;


					DataSet dcInsertData = OleDbHelper.ExecuteDataset(objConnection, CommandType.Text, strSQLTest);
					if (dcInsertData != null & dcInsertData.Tables.Count > 0 && dcInsertData.Tables[0].Rows.Count > 0)
					{
						this.InsertData = new SubSystemPackTableInsertData();
						this.InsertData.OverwriteExistingTable = false;
						this.InsertData.Records = new SubSystemPackTableInsertDataRecord[dcInsertData.Tables[0].Rows.Count];

						//-- builds the InsertableData Records to match the dataset
						int iRowIndex = 0;
						foreach (DataRow drRow in dcInsertData.Tables[0].Rows)
						{
							SubSystemPackTableInsertDataRecord objInsertDataRecord = new SubSystemPackTableInsertDataRecord();
							objInsertDataRecord.RecordColumn = new SubSystemPackTableInsertDataRecordRecordColumn[dcInsertData.Tables[0].Columns.Count];
							int iColIndex = 0;
							foreach (DataColumn dcColumn in dcInsertData.Tables[0].Columns)
							{
								SubSystemPackTableInsertDataRecordRecordColumn objInsertDataCol = new SubSystemPackTableInsertDataRecordRecordColumn();
								objInsertDataCol.RecordColumnName = dcColumn.ColumnName;
								// ToString turns DBNull into an empty string, so null and empty
								// source values are both stored as ""; InsertDataRecords later
								// sends DBNull for such values in non-text columns but keeps "" in
								// text columns.
								objInsertDataCol.RecordColumnValue = drRow[dcColumn.ColumnName].ToString();

								objInsertDataRecord.RecordColumn[iColIndex] = objInsertDataCol;
								iColIndex++;

							}
							this.InsertData.Records[iRowIndex] = objInsertDataRecord;
							iRowIndex++;
						}
					}
					else
					{
						// Clears any earlier snapshot when the table has no rows, so an empty
						// table replays nothing.
						this.InsertData = null;
					}

				}
			}
			catch (Exception ex)
			{
				//-- Publish this Exception
				ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Accepts an SubSystemPackTable to copy all values to
		/// </summary>
		/// <param name="NewSubSystemPackTable"></param>
		public void CopyTableAttributesToNewSubSystemPackTable(SubSystemPackTable NewSubSystemPackTable)
		{
			// Only flags, conditions, table parameters and matching column attributes are copied;
			// the target keeps its own TableName, Columns array, PrimaryKey, ForeignKeys and
			// InsertData.
			NewSubSystemPackTable.Description = this.Description;
			NewSubSystemPackTable.AllowUserChanges = this.AllowUserChanges;
			NewSubSystemPackTable.ShowInList = this.ShowInList;
			NewSubSystemPackTable.AutoSelect = this.AutoSelect;
			NewSubSystemPackTable.IsSelected = this.IsSelected;
			NewSubSystemPackTable.CopyData = CopyData;

			//-- build cloned collection of conditions for user to operate on....
			NewSubSystemPackTable.Conditions = null;
			if (Conditions != null)
			{
				NewSubSystemPackTable.Conditions = new SubSystemPackTableCondition[Conditions.Length];
				int iConditionIndex = 0;
				foreach (SubSystemPackTableCondition ConditionItem in Conditions)
				{
					// The target gets a new array filled from each condition's Clone, so replacing
					// an element on one table leaves the other's array untouched.
					SubSystemPackTableCondition NewConditionItem = (SubSystemPackTableCondition)ConditionItem.Clone(); 
					NewSubSystemPackTable.Conditions[iConditionIndex] = NewConditionItem;
					iConditionIndex += 1;
				}
			}

			//-- build collection of Token Parameters for previewing....
			NewSubSystemPackTable.TableParameters = null;
			if (TableParameters != null)
			{
				NewSubSystemPackTable.TableParameters = new SubSystemPackTableTableParameter[TableParameters.Length];
				int iTableParamtersIndex = 0;
				foreach (SubSystemPackTableTableParameter TableParameterItem in TableParameters)
				{
					SubSystemPackTableTableParameter NewTableParams = (SubSystemPackTableTableParameter)TableParameterItem.Clone();
					NewSubSystemPackTable.TableParameters[iTableParamtersIndex] = NewTableParams;
					iTableParamtersIndex += 1;
				}
			}

			//-- copy the column attributes to the matching columns....
			if (Columns != null)
			{
				foreach (SubSystemPackTableColumn ColumnItem in Columns)
				{
					// The lookup runs against the target's own columns, case-insensitively, so the
					// target must already have Columns set; source columns with no match are
					// skipped.
					SubSystemPackTableColumn NewColumnItem = NewSubSystemPackTable.GetColumnByColumnName(ColumnItem.ColumnName);
					if (NewColumnItem != null)
					{
						ColumnItem.CopyColumnAttributesToNewSubSystemPackColumn(NewColumnItem);
					}
				}
			}
		}

		/// <summary>
		/// Case-insensitive linear search with no early exit, so if two columns differ only in case
		/// the last one wins; returns null when Columns is null or nothing matches.
		/// </summary>
		public SubSystemPackTableColumn GetColumnByColumnName(string ColumnName)
		{
			 	SubSystemPackTableColumn item = null;
				if (this.Columns != null)
				{
					foreach (SubSystemPackTableColumn objProperty in this.Columns)
					{
						string strTableName = objProperty.ColumnName.ToUpper();
						if (ColumnName.ToUpper() == strTableName)
						{
							item = objProperty;
						}
					}
				}
				
				return item;
		}

		/// <summary>
		/// Marks every foreign key as selected; does nothing when there are none.
		/// </summary>
		public void SetSelectionFlags()
		{
			if (ForeignKeys != null)
			{
				foreach (SubSystemPackTableForeignKey objForeignKey in ForeignKeys)
				{
					objForeignKey.IsSelected = true;
				}
			}
		}

		/// <summary>
		/// Creates the table only when TableExists finds no table of that name, so an existing
		/// table is left untouched and receives no primary key or saved rows; the table parameters
		/// are still registered either way.
		/// </summary>
		public void CreateTableAndParameters(ConnectionDetails objConnectionDetails)
		{
			try
			{
				//-- Build Connection to the database....
				using (OleDbConnection objConnection = new OleDbConnection(objConnectionDetails.ConnectionString))
				{
					objConnection.Open();

					//-- Create Table if it does not exist...
					if (TableExists(objConnection, TableName) == false)
					{
						// A null Columns array throws here; the outer catch logs it and the table
						// parameters below are then skipped as well.
						if (Columns.Length > 0)
						{
							string ColumnSQL = "";
							string strTableName = "";
							string strTestTable = "";

							//-- This does sort of a few extra steps, but works good at guaranteeing the columns are in the
							//-- Proper order... At one time I had a sorted Collection class, but will go with this for now.
							SortedList DataTypes = new SortedList();

							foreach (SubSystemPackTableColumn objItem in Columns)
							{
								//-- Create the Column SQL....
								ColumnSQL += CommonConstants.strConst_COMMASPACE + objItem.RenderColumnCreate(this.TableName, objConnectionDetails) + System.Environment.NewLine;

								//-- Create the DataType List...
								ColumnDelimiter cdDelimiter = new ColumnDelimiter(objItem.ColumnName, objItem.DataType);
								// SortedList.Add throws on a duplicate key, so two columns whose
								// names differ only in case abort the whole method before the
								// CREATE statement runs.
								DataTypes.Add(objItem.ColumnName.ToUpper(), cdDelimiter);


							}
							//-- Pull off the first comma...
							ColumnSQL = ColumnSQL.Substring(1);

							//-- Create the overall script....
							string strSQL = CommonConstants.strConst_CREATETABLESQL;

							//-- Create FQ Table
							if (objConnectionDetails.Schema.Length > 0)
							{
								strTableName += objConnectionDetails.DelimiterStartChar + objConnectionDetails.Schema;
								strTableName += objConnectionDetails.DelimiterEndChar + CommonConstants.strConst_PERIOD;
							}

							strTableName += objConnectionDetails.DelimiterStartChar + TableName + objConnectionDetails.DelimiterEndChar;

							//-- Table format to use...
							strTestTable += objConnectionDetails.DelimiterStartChar + CommonConstants.CATINFOFAKETABLE + CommonConstants.strConst_DOT + TableName + objConnectionDetails.DelimiterEndChar;

							strSQL += strTableName + CommonConstants.strConst_OPENBRACE + System.Environment.NewLine;
							strSQL += ColumnSQL + CommonConstants.strConst_CLOSEBRACE + System.Environment.NewLine;


							//-- Create the Table. -----------------------------------
							OleDbHelper.ExecuteNonQuery(objConnection, CommandType.Text, strSQL);

							//-- Create the Primary Key, if there is one.
							if (PrimaryKey != null && PrimaryKey.Length > 0)
							{
								// strTestTable, built from a constant prefix and the table name,
								// is passed in as the constraint name; this runs after the CREATE
								// so the table exists to be altered.
								string strPrimaryKey = CreatePrimaryKeyString(strTableName, strTestTable, objConnectionDetails);

								//-- Execute the Primary Key SQL...
								OleDbHelper.ExecuteNonQuery(objConnection, CommandType.Text, strPrimaryKey);
							}

							//-- Update the Table with any initial data, if applicable....
							if (InsertData != null && InsertData.Records != null && InsertData.Records.Length > 0)
							{
								//-- Insert the Records...
								InsertDataRecords(objConnection, strTableName, DataTypes, objConnectionDetails);
							}
						}
					}
				}
				//-- Also Create any table parameters....
				if (TableParameters != null)
				{
					// Runs after the connection is closed, for new and pre-existing tables alike,
					// but never if an earlier step threw.
					foreach (SubSystemPackTableTableParameter TableParamItem in TableParameters)
					{
						string strParamName = TableParamItem.ParameterName;
						string strParamValue = TableParamItem.ParameterValue;
						// Parameters are stored per connection name, schema and table, so the same
						// parameter name can hold different values on different tables.
						ParamCache.GlobalWizardParams.AddCustomParam(objConnectionDetails.ConnectionName, objConnectionDetails.Schema, TableName, strParamName, strParamValue);
					}
				}
				
			}
			catch (Exception ex)
			{
				//-- Publish this Exception
				ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Call after CreateTableAndParameters has run for both tables of each key, because a key
		/// whose tables are not found is skipped without any message; an exception on one key stops
		/// all later keys.
		/// </summary>
		public void CreateForeignKeys(ConnectionDetails objConnectionDetails)
		{
			try
			{
				//-- Build Connection to the database....
				if (ForeignKeys != null)
				{
					using (OleDbConnection objConnection = new OleDbConnection(objConnectionDetails.ConnectionString))
					{
						objConnection.Open();

						foreach (SubSystemPackTableForeignKey objForeignKey in ForeignKeys)
						{
							string strFKName = objForeignKey.FKName;
							string strFKTable = objForeignKey.FKTableName;

							// TableExists matches by bare name, ignoring schema, and the
							// referenced table below is written without a schema prefix.
							if (TableExists(objConnection, TableName) && TableExists(objConnection, strFKTable) && objForeignKey.FKColumn != null && objForeignKey.FKColumn.Length > 0)
							{
								string strPKColumns = "";
								string strFKColumns = "";

								foreach (SubSystemPackTableForeignKeyFKColumn objColumn in objForeignKey.FKColumn)
								{
									// The PKColumnName list goes into the first bracket, after the
									// constraint name, and the FKColumnName list into the bracket
									// after the referenced FKTableName.
									strPKColumns += "" + CommonConstants.strConst_COMMASPACE + objConnectionDetails.DelimiterStartChar + objColumn.PKColumnName + objConnectionDetails.DelimiterEndChar + System.Environment.NewLine;
									strFKColumns += "" + CommonConstants.strConst_COMMASPACE + objConnectionDetails.DelimiterStartChar + objColumn.FKColumnName + objConnectionDetails.DelimiterEndChar + System.Environment.NewLine;
								}
								// Each item starts with the separator constant, so removing one
								// character strips the start of the first separator.
								strPKColumns = strPKColumns.Substring(1);
								strFKColumns = strFKColumns.Substring(1);

								string strRefTable = "";

								// Statement shape: ALTER TABLE constant, qualified table,
								// add-constraint constant, then constraint constant with the
								// delimited key name and key constant, the bracketed PKColumnName
								// list, the references constant with the delimited FKTableName,
								// and the bracketed FKColumnName list.
								string strSQL = CommonConstants.strConst_ALTERTABLESQL;
								if (objConnectionDetails.Schema.Length > 0)
								{
									strRefTable += objConnectionDetails.DelimiterStartChar + objConnectionDetails.Schema + objConnectionDetails.DelimiterEndChar + CommonConstants.strConst_PERIOD;
								}
								strRefTable += objConnectionDetails.DelimiterStartChar + TableName + objConnectionDetails.DelimiterEndChar;

								strSQL += strRefTable + CommonConstants.strConst_ADDCONSTRAINTSQL + System.Environment.NewLine;
								strSQL += CommonConstants.strConst_CONTRAINTSQL + objConnectionDetails.DelimiterStartChar + strFKName + objConnectionDetails.DelimiterEndChar + CommonConstants.strConst_FKCONSTRAINTSQL + System.Environment.NewLine;
								strSQL += CommonConstants.strConst_OPENBRACE + System.Environment.NewLine;
								strSQL += strPKColumns + System.Environment.NewLine;
								strSQL += CommonConstants.strConst_CLOSEBRACE + System.Environment.NewLine;
								strSQL += CommonConstants.strConst_FKREFTABLESQL + objConnectionDetails.DelimiterStartChar + strFKTable + objConnectionDetails.DelimiterEndChar + CommonConstants.strConst_SPACE + System.Environment.NewLine;
								strSQL += CommonConstants.strConst_OPENBRACE + System.Environment.NewLine;
								strSQL += strFKColumns + System.Environment.NewLine;
								strSQL += CommonConstants.strConst_CLOSEBRACE + System.Environment.NewLine;

								OleDbHelper.ExecuteNonQuery(objConnection, CommandType.Text, strSQL);

							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				//-- Publish this Exception
				ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Builds a literal INSERT script instead of parameters: text columns are wrapped in the
		/// single-quote constant with inner single quotes replaced by the DOUBLEQUOTE constant,
		/// while other columns and columns missing from DataTypes are written raw; on error the
		/// script built so far is returned.
		/// </summary>
		private string CreateInsertDataRecordsString(string strTableName, SortedList DataTypes, ConnectionDetails objConnectionDetails)
		{
			string strSQL = "";

			try
			{
				foreach (SubSystemPackTableInsertDataRecord objRecord in InsertData.Records)
				{
					string ValueList = "";
					string RecordList = "";
					foreach (SubSystemPackTableInsertDataRecordRecordColumn objColumn in objRecord.RecordColumn)
					{
						string strColumnName = objColumn.RecordColumnName.ToUpper();
						string strRequiredTextDelimimiter = "";
						if (DataTypes.ContainsKey(strColumnName))
						{
							ColumnDelimiter cdDelimimiterItem = (ColumnDelimiter)(DataTypes[strColumnName]);
							if (cdDelimimiterItem.RequiresCommas == true)
							{
								strRequiredTextDelimimiter = CommonConstants.strConst_SINGLEQUOTE;
							}
						}

						ValueList += CommonConstants.strConst_COMMASPACE + objConnectionDetails.DelimiterStartChar + objColumn.RecordColumnName + objConnectionDetails.DelimiterEndChar;
						if (strRequiredTextDelimimiter.Length > 0)
						{
							RecordList += CommonConstants.strConst_COMMASPACE + strRequiredTextDelimimiter + objColumn.RecordColumnValue.Replace(CommonConstants.strConst_SINGLEQUOTE, CommonConstants.strConst_DOUBLEQUOTE) + strRequiredTextDelimimiter;
						}
						else
						{
							RecordList += CommonConstants.strConst_COMMASPACE + objColumn.RecordColumnValue;
						}
					}
					// Drops the first two characters, the separator placed before the first item;
					// a record with no columns makes Substring throw, which is caught and logged
					// above.
					ValueList = ValueList.Substring(2);

					RecordList = RecordList.Substring(2);

					strSQL += CommonConstants.strConst_INSERTINTO + strTableName + CommonConstants.strConst_SPACE + "(" + ValueList + ")" + CommonConstants.strConst_CR;
					strSQL += CommonConstants.strConst_VALUES + " (" + RecordList + ");" + System.Environment.NewLine;
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}

			return strSQL;
		}

		/// <summary>
		/// Inserts each saved record with its own parameterized command, so values are never
		/// spliced into the SQL text.
		/// </summary>
		private void InsertDataRecords(OleDbConnection objConnection, string strTableName, SortedList DataTypes, ConnectionDetails objConnectionDetails)
		{
			foreach (SubSystemPackTableInsertDataRecord objRecord in InsertData.Records)
			{
				// A fresh command per record keeps the parameter list in step with that record's
				// placeholders.
				using (OleDbCommand objCommand = objConnection.CreateCommand())
				{
					string ValueList = "";
					string RecordList = "";
					foreach (SubSystemPackTableInsertDataRecordRecordColumn objColumn in objRecord.RecordColumn)
					{
						string strColumnName = objColumn.RecordColumnName.ToUpper();
						// Columns not present in DataTypes are treated as non-text.
						bool blnRequiresText = DataTypes.ContainsKey(strColumnName) && ((ColumnDelimiter)(DataTypes[strColumnName])).RequiresCommas;

						object objValue = objColumn.RecordColumnValue;
						// A null value always becomes DBNull, and an empty value becomes DBNull
						// only for non-text columns: "" in a text column is inserted as "", while
						// "" in a GUID column is inserted as NULL.
						if (objColumn.RecordColumnValue == null || (!blnRequiresText && objColumn.RecordColumnValue.Length == 0))
						{
							objValue = DBNull.Value;
						}

						ValueList += CommonConstants.strConst_COMMASPACE + objConnectionDetails.DelimiterStartChar + objColumn.RecordColumnName + objConnectionDetails.DelimiterEndChar;
						RecordList += CommonConstants.strConst_COMMASPACE + "?";
						// OleDb binds parameters by position and ignores their names, so adding
						// them in the same pass that writes each "?" keeps values aligned with
						// columns.
						objCommand.Parameters.AddWithValue("?", objValue);
					}
					ValueList = ValueList.Substring(2);
					RecordList = RecordList.Substring(2);

					objCommand.CommandType = CommandType.Text;
					objCommand.CommandText = CommonConstants.strConst_INSERTINTO + strTableName + CommonConstants.strConst_SPACE + "(" + ValueList + ")" + CommonConstants.strConst_CR
						+ CommonConstants.strConst_VALUES + " (" + RecordList + ")";
					// There is no transaction: if one record fails the exception reaches
					// CreateTableAndParameters, rows already inserted stay and the remaining
					// records are skipped.
					objCommand.ExecuteNonQuery();
				}
			}
		}

		/// <summary>
		/// The TableName parameter hides the field here; it receives the constraint name from the
		/// caller, not the table's name.
		/// </summary>
		private string CreatePrimaryKeyString(string strTableName, string TableName, ConnectionDetails objConnectionDetails)
		{
			string strPKConstraintName = "";
			string strPKConstraintClause = "";
			// Only SQL Server gets the extra constraint-name and clause constants; every other
			// database type uses empty strings in their place.
			if (objConnectionDetails.DatabaseType == CommonConstants.strConst_SQLSERVER)
			{
				strPKConstraintClause = CommonConstants.strConst_SQLClausrStart;
				strPKConstraintName = CommonConstants.strConst_SQLConstraintName;
			}

			string strColumns = "";
			foreach (SubSystemPackTablePKColumn objColumn in PrimaryKey)
			{
				strColumns += CommonConstants.strConst_COMMASPACE + objConnectionDetails.DelimiterStartChar + objColumn.ColumnName + objConnectionDetails.DelimiterEndChar;
			}
			// Strips the first character of the leading separator; the caller only calls this when
			// PrimaryKey has at least one column.
			if (strColumns.Length > 1)
			{
				strColumns = strColumns.Substring(1);
			}

			string strSQL = "";
			// Statement shape: ALTER TABLE constant and qualified table, add-constraint constant,
			// constraint constant with the constraint name and primary-key constant, then the
			// bracketed column list.
			strSQL += CommonConstants.strConst_ALTERTABLESQL + strTableName + CommonConstants.strConst_SPACE + strPKConstraintName;
			strSQL += CommonConstants.strConst_ADDCONSTRAINTSQL + System.Environment.NewLine;
			strSQL += CommonConstants.strConst_CONTRAINTSQL + TableName + CommonConstants.strConst_PRIMARYKEYCONSTRAINT;
			strSQL += strPKConstraintClause + CommonConstants.strConst_SPACE + System.Environment.NewLine;
			strSQL += CommonConstants.strConst_OPENBRACE + System.Environment.NewLine;
			strSQL += strColumns + System.Environment.NewLine;
			strSQL += CommonConstants.strConst_CLOSEBRACE + System.Environment.NewLine;

			return strSQL;
		}

		/// <summary>
		/// Passing four null restrictions leaves catalog, schema, name and type unfiltered, so a
		/// match in any schema, or any object type the provider lists as a table, counts; names are
		/// compared case-insensitively and failures are logged then rethrown to the caller.
		/// </summary>
		private bool TableExists(OleDbConnection objConnection, string strTableName)
		{
			bool blnResult = false;
			try
			{
				DataTable objSchema = objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[4]);
				foreach (DataRow objRow in objSchema.Rows)
				{

					string strCompareName = objRow["TABLE_NAME"].ToString().ToLower();
					if (strCompareName == strTableName.ToLower())
					{
						blnResult = true;
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
			return blnResult;
		}

		/// <summary>
		/// Returns false at the first condition that rules the table out, otherwise true; a null
		/// Conditions array or any other exception is logged and also yields true.
		/// </summary>
		private bool CheckTableConditions()
		{
			bool blnGenerateTable = true;
			try
			{
				foreach (SubSystemPackTableCondition objCondition in Conditions)
				{
					string strType = objCondition.ParameterType.ToUpper();
					if (strType != CommonConstants.strConst_WIZARDCOMMONPARAM)
					{
						strType = CommonConstants.strConst_CUSTOMPARAMETER;
					}
					string strTestType = objCondition.TestType.ToUpper();
					// Any TestType other than the EXISTS constant, compared after uppercasing, is
					// treated as an equality test.
					if (strTestType != CommonConstants.strConst_EXISTS)
					{
						strTestType = CommonConstants.strConst_EQUALS;
					}
					string strParamName = objCondition.ParameterName;
					string strParamValue = objCondition.ParameterValue;
					string strDefaultValue = objCondition.DefaultValue;
					// A DefaultValue that does not parse as a boolean gives false for the EXISTS
					// lookup.
					bool blnDefaultValue = this.getBool(objCondition.DefaultValue);
					string strGenerateOn = objCondition.GenerateOn;

					string strResultValue = "";
					bool blnResultValue = false;
					if (strTestType == CommonConstants.strConst_EXISTS)
					{
						blnResultValue = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(strParamName, blnDefaultValue);
					}
					else
					{
						strResultValue = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(strParamName, strDefaultValue);
					}

					bool blnSucceedTest = true;
					if (strTestType == CommonConstants.strConst_EXISTS)
					{
						if (blnResultValue == false)
						{
							blnSucceedTest = false;
						}
					}
					else
					{
						// Values are compared case-insensitively, so a cached "yes" passes a
						// condition whose ParameterValue is "Yes".
						if (strResultValue.ToUpper() != strParamValue.ToUpper())
						{
							blnSucceedTest = false;
						}
					}

					// When GenerateOn matches the true constant the table is kept only if the test
					// passed; any other GenerateOn value keeps it only if the test failed, so a
					// passing test with GenerateOn left empty rules the table out.
					if ((blnSucceedTest == true && strGenerateOn.ToUpper() != CommonConstants.strConst_TRUEBOOLVALUE) || (blnSucceedTest == false && strGenerateOn.ToUpper() == CommonConstants.strConst_TRUEBOOLVALUE))
					{
						blnGenerateTable = false;
						return blnGenerateTable;
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
			return blnGenerateTable;
		}

		private bool getBool(string strValue)
		{
			return getBool(strValue, false);
		}


		/// <summary>
		/// Boolean.Parse accepts "true" or "false" in any case with surrounding whitespace; null,
		/// "", "1" or "yes" fall back to blnDefault.
		/// </summary>
		private bool getBool(string strValue, bool blnDefault)
		{
			bool blnReturn = blnDefault;
			try
			{
				//Try conversion...
				blnReturn = System.Boolean.Parse(strValue);
			}
			catch
			{
				blnReturn = blnDefault;
			}
			return blnReturn;
		}
	}

	/// <summary>
	/// A named, typed parameter value carried by the pack.
	/// </summary>
	public class SubSystemPackGlobalParameter : ICloneable
	{
		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.String ParameterName;

		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.String ParameterValue;

		[System.Xml.Serialization.XmlElement(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public System.String ParameterType;

		#region ICloneable Members

		public object Clone()
		{
			// MemberwiseClone copies the three string references, and since strings are immutable
			// the copy's fields can be reassigned independently.
			return this.MemberwiseClone();
		}

		#endregion
	}

	/// <summary>
	/// Per-connection settings that every SQL string in SubSystemPackTable is built from.
	/// </summary>
	public class ConnectionDetails
	{
		public string DatabaseType = "";
		public string ConnectionName = "";
		public string Schema = "";
		public string ConnectionString = "";
		public string DelimiterStartChar = "";
		public string DelimiterEndChar = "";
		public string BooleanTrueValue = "";
		public string BooleanFalseValue = "";

		public bool SupportsSequences = false;
		public bool SupportsAutonumber = false;
		public bool SupportsBooleanFields = false;

		/// <summary>
		/// Each named column must exist in the row or the DataRow indexer throws; DBNull values
		/// become "" through ToString, and the three flags parse to false unless the text is a
		/// valid boolean.
		/// </summary>
		public ConnectionDetails(DataRow drConnectionItem)
		{
			//-- Generate Connection Details
			ConnectionName = drConnectionItem["C_ConnectionName"].ToString();
			DatabaseType = drConnectionItem["C_DatabaseType"].ToString();
			ConnectionString = drConnectionItem["C_ConnectionString"].ToString();

			DelimiterStartChar = drConnectionItem["C_DelimiterStartChar"].ToString();
			DelimiterEndChar = drConnectionItem["C_DelimiterEndChar"].ToString();

			BooleanTrueValue = drConnectionItem["C_BooleanTrueValue"].ToString();
			BooleanFalseValue = drConnectionItem["C_BooleanFalseValue"].ToString();
			SupportsSequences = getBool(drConnectionItem["C_SupportsSequences"].ToString());
			SupportsAutonumber = getBool(drConnectionItem["C_SupportsAutonumber"].ToString());
			SupportsBooleanFields = getBool(drConnectionItem["C_SupportsBooleanFields"].ToString());

			// Schema is not read from the row at all; SetSchema derives it from DatabaseType and
			// overwrites any earlier value.
			SetSchema();
		}

		/// <summary>
		/// This method sets the schema name based on the database type....
		/// </summary>
		public void SetSchema()
		{
			// Database types other than the two Access types and SQL Server keep the EMPTYSTRING
			// constant.
			Schema = CommonConstants.strConst_EMPTYSTRING;
			if (DatabaseType == CommonConstants.strConst_ACCESS200 || DatabaseType == CommonConstants.strConst_ACCESS97)
			{
				Schema = "";
			}
			else if (DatabaseType == CommonConstants.strConst_SQLSERVER)
			{
				Schema = CommonConstants.strConst_DBO;			
			}
		}

		private bool getBool(string strValue)
		{
			return getBool(strValue, false);
		}

		/// <summary>
		/// Same rule as the table's getBool: only text Boolean.Parse accepts yields a value other
		/// than blnDefault.
		/// </summary>
		private bool getBool(string strValue, bool blnDefault)
		{
			bool blnReturn = blnDefault;
			try
			{
				//Try conversion...
				blnReturn = System.Boolean.Parse(strValue);
			}
			catch
			{
				blnReturn = blnDefault;
			}
			return blnReturn;
		}
	}

	/// <summary>
	/// Tells the insert code whether a column's values must be treated as text.
	/// </summary>
	public class ColumnDelimiter
	{
		public string ColumnName = "";
		public bool RequiresCommas = true;

		public ColumnDelimiter(string ColumnName, string DataType)
		{
			RequiresCommas = true;
			// Exact, case-sensitive comparison: only these listed data type constants and GUID
			// turn quoting off, and any other string, null included, is treated as text.
			if (DataType == CommonConstants.strConst_PICT000 || DataType == CommonConstants.strConst_PICT001 || DataType == CommonConstants.strConst_PICT002 || DataType == CommonConstants.strConst_PICT003
				|| DataType == CommonConstants.strConst_PICT004 || DataType == CommonConstants.strConst_PICT005 || DataType == CommonConstants.strConst_PICT006 || DataType == CommonConstants.strConst_PICT007
				|| DataType == CommonConstants.strConst_PICT008 || DataType == CommonConstants.strConst_PICT009 || DataType == CommonConstants.strConst_PICT010 || DataType == CommonConstants.strConst_GUID)
			{
				RequiresCommas = false;
			}
		}
	}

}
