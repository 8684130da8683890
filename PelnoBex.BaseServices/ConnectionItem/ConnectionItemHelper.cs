/*
 * Keeps connection settings in the first table of a DataSet and publishes that DataSet to the
 * global wizard parameter cache under ConnectionItemConstants.ConnectionItemsParam. SaveToDataSet
 * writes one set of settings, either onto existing rows matched by name or onto a new row, and
 * then stores the whole DataSet in the cache. GetPrimaryADOConnectionString later reads the
 * DataSet back from that cache, so it returns an empty string until SaveToDataSet has run at least
 * once. GetADOCOnnectionString builds a connection string through the OLE DB Data Link dialog.
 * IsValidADOCOnnectionString checks a string's syntax first and then opens a real connection with
 * it. DatabaseName pulls the database value out of a connection string and fills a column in
 * SaveToDataSet.
 */
using System;
using System.Data;
using ADODB;
using MSDASC;
using System.Windows.Forms;
using System.Data.OleDb;
using PelnoBex.GlobalConstants;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;


using PelnoBex.BaseServices.Security;

namespace PelnoBex.BaseServices.ConnectionItem
{
	public class ConnectionItemHelper
	{
		/// <summary>
		/// Writes every setting to the rows of table 0 named ConnectionName, or to a new row when
		/// ConnectionName is empty. Each non-empty string is stored as given and each empty one as
		/// DBNull, and the booleans are stored as true or false. A null string argument throws on
		/// .Length, lands in the catch and is only logged, so rows already written keep their
		/// partial values and the cache is not updated.
		/// </summary>
		public static void SaveToDataSet(string ConnectionName,
			string ConnectionTypeVal,string DatabaseTypeVal,
			bool InferSchemaVal,bool IsFirstConnectionVal,
			bool SupportsAutoCommandBuilderVal,bool SupportsAutonumberVal,
			bool SupportsBooleanFieldsVal,bool SupportsMultipleConnectionsVal,
			bool SupportsSequencesVal,bool SupportsStoredProceduresVal,
			DataSet dsConnectionItems ,string BooleanFalseValueVal,string BooleanTrueValueVal,
			string ConnectionNameVal,string ConnectionString1Val,string ConnectionString2Val,
			string ConnectionString3Val,string ConnectionString4Val,string ConnectionString5Val,
			string DelimiterEndCharVal,string DelimiterStartCharVal,string NumberOfConnectionStringsVal,
			string StoredProcedureStartCharVal)
		{
			try
			{
				
				// Edit path: the view only permits edits, so no row can be added or removed
				// through it, and an unmatched name updates nothing.
				if (ConnectionName != "")
				{
					DataView drConnectionItemsView = new DataView();
					drConnectionItemsView.Table = dsConnectionItems.Tables[0];
					drConnectionItemsView.AllowDelete = false;
					drConnectionItemsView.AllowEdit = true;
					drConnectionItemsView.AllowNew = false;
					// The filter is built by concatenation, so ConnectionName becomes part of the
					// filter expression text.
					drConnectionItemsView.RowFilter =ConnectionItemConstants.ConnectionFilterStart + ConnectionName + ConnectionItemConstants.ConnectionFilterEnd;
					drConnectionItemsView.Sort = ConnectionItemConstants.ConnectionTypeColumn;
			
					foreach (DataRowView drConnectionItemView in drConnectionItemsView)			
					{
						// Unlike the insert path, which copies the name into the key column,
						// editing always clears the key to DBNull here.
						if (ConnectionNameVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionNameColumn]= ConnectionNameVal;
							drConnectionItemView[ConnectionItemConstants.ConnectionKeyColumn]= System.DBNull.Value;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionNameColumn]= System.DBNull.Value;
							drConnectionItemView[ConnectionItemConstants.ConnectionKeyColumn]= System.DBNull.Value;
						
						}
						// A first connection overrides the key just written with an empty string,
						// not DBNull.
						if (IsFirstConnectionVal)
						{
							drConnectionItemView[ConnectionItemConstants.IsFirstConnectionColumn]= true;
							drConnectionItemView[ConnectionItemConstants.ConnectionKeyColumn]= "";
						}
				
						else
						{
							drConnectionItemView[ConnectionItemConstants.IsFirstConnectionColumn]= false;
						}
						// The same rule repeats for each string column below: non-empty text is
						// stored, empty text becomes DBNull.
						if (ConnectionTypeVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionTypeColumn]= ConnectionTypeVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionTypeColumn]= System.DBNull.Value;
						}
						if (NumberOfConnectionStringsVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.NumberOfConnectionStringsColumn]= NumberOfConnectionStringsVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.NumberOfConnectionStringsColumn]= System.DBNull.Value;
						}
						if (ConnectionString1Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString1Column]= ConnectionString1Val;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString1Column]= System.DBNull.Value;
						}
						if (ConnectionString2Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString2Column]= ConnectionString2Val;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString2Column]= System.DBNull.Value;
						}
						if (ConnectionString3Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString3Column]= ConnectionString3Val;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString3Column]= System.DBNull.Value;
						}
						if (ConnectionString4Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString4Column]= ConnectionString4Val;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString4Column]= System.DBNull.Value;
						}
						if (ConnectionString5Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString5Column]= ConnectionString5Val;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString5Column]= System.DBNull.Value;
						}
						if (ConnectionString5Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString5Column]= ConnectionString5Val;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.ConnectionString5Column]= System.DBNull.Value;
						}
						if (InferSchemaVal)
						{
							drConnectionItemView[ConnectionItemConstants.InferSchemaColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.InferSchemaColumn]= false;
						}
						if (DatabaseTypeVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.DatabaseTypeColumn]= DatabaseTypeVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.DatabaseTypeColumn]= System.DBNull.Value;
						}
						// The database name is only recomputed when the first connection string is
						// present; otherwise the column keeps its previous value.
						if (ConnectionString1Val.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.DatabaseNameColumn]= DatabaseName(ConnectionString1Val);
						}
						if (DelimiterStartCharVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.DelimiterStartCharColumn]= DelimiterStartCharVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.DelimiterStartCharColumn]= System.DBNull.Value;
						}
						if (DelimiterEndCharVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.DelimiterEndCharColumn]= DelimiterEndCharVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.DelimiterEndCharColumn]= System.DBNull.Value;
						}
						if (StoredProcedureStartCharVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.StoredProcedureStartCharColumn]= StoredProcedureStartCharVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.StoredProcedureStartCharColumn]= System.DBNull.Value;
						}
						if (BooleanTrueValueVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.BooleanTrueValueColumn]= BooleanTrueValueVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.BooleanTrueValueColumn]= System.DBNull.Value;
						}
						if (BooleanFalseValueVal.Length!=0)
						{
							drConnectionItemView[ConnectionItemConstants.BooleanFalseValueColumn]= BooleanFalseValueVal;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.BooleanFalseValueColumn]= System.DBNull.Value;
						}
						if (SupportsStoredProceduresVal)
						{
							drConnectionItemView[ConnectionItemConstants.SupportsStoredProceduresColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.SupportsStoredProceduresColumn]= false;
						}
						if (SupportsSequencesVal)
						{
							drConnectionItemView[ConnectionItemConstants.SupportsSequencesColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.SupportsSequencesColumn]= false;
						}
						if (SupportsAutonumberVal)
						{
							drConnectionItemView[ConnectionItemConstants.SupportsAutonumberColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.SupportsAutonumberColumn]= false;
						}
						if (SupportsBooleanFieldsVal)
						{
							drConnectionItemView[ConnectionItemConstants.SupportsBooleanFieldsColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.SupportsBooleanFieldsColumn]= false;
						}
						if (SupportsMultipleConnectionsVal)
						{
							drConnectionItemView[ConnectionItemConstants.SupportsMultipleConnectionsColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.SupportsMultipleConnectionsColumn]= false;
						}
						if (SupportsAutoCommandBuilderVal)
						{
							drConnectionItemView[ConnectionItemConstants.SupportsAutoCommandBuilderColumn]= true;
						}
						else
						{
							drConnectionItemView[ConnectionItemConstants.SupportsAutoCommandBuilderColumn]= false;
						}
						// Commits the edits on each pass, so the edited rows end up Unchanged
						// rather than Modified in the DataSet.
						dsConnectionItems.Tables[0].AcceptChanges();
             
					}
				}
				else
				{
					// Insert path: a blank name means a new row built from the table's schema,
					// filled with the same rules as the edit path.
					DataRow drConnectionItem= dsConnectionItems.Tables[0].NewRow();
					if (ConnectionNameVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionNameColumn]= ConnectionNameVal;
						// On insert, the key starts equal to the name, unless the first-connection
						// branch below replaces it with "".
						drConnectionItem[ConnectionItemConstants.ConnectionKeyColumn]= ConnectionNameVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionNameColumn]= System.DBNull.Value;
						drConnectionItem[ConnectionItemConstants.ConnectionKeyColumn]= System.DBNull.Value;
						
					}
					if (IsFirstConnectionVal)
					{
						drConnectionItem[ConnectionItemConstants.IsFirstConnectionColumn]= true;
						drConnectionItem[ConnectionItemConstants.ConnectionKeyColumn]= "";
					}
				
					else
					{
						drConnectionItem[ConnectionItemConstants.IsFirstConnectionColumn]= false;
					}
					if (ConnectionTypeVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionTypeColumn]= ConnectionTypeVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionTypeColumn]= System.DBNull.Value;
					}
					if (NumberOfConnectionStringsVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.NumberOfConnectionStringsColumn]= NumberOfConnectionStringsVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.NumberOfConnectionStringsColumn]= System.DBNull.Value;
					}
					if (ConnectionString1Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString1Column]= ConnectionString1Val;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString1Column]= System.DBNull.Value;
					}
					if (ConnectionString2Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString2Column]= ConnectionString2Val;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString2Column]= System.DBNull.Value;
					}
					if (ConnectionString3Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString3Column]= ConnectionString3Val;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString3Column]= System.DBNull.Value;
					}
					if (ConnectionString4Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString4Column]= ConnectionString4Val;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString4Column]= System.DBNull.Value;
					}
					if (ConnectionString5Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString5Column]= ConnectionString5Val;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString5Column]= System.DBNull.Value;
					}
					if (ConnectionString5Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString5Column]= ConnectionString5Val;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.ConnectionString5Column]= System.DBNull.Value;
					}
					if (InferSchemaVal)
					{
						drConnectionItem[ConnectionItemConstants.InferSchemaColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.InferSchemaColumn]= false;
					}
					if (DatabaseTypeVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.DatabaseTypeColumn]= DatabaseTypeVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.DatabaseTypeColumn]= System.DBNull.Value;
					}
					if (ConnectionString1Val.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.DatabaseNameColumn]= DatabaseName(ConnectionString1Val);
					}
					if (DelimiterStartCharVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.DelimiterStartCharColumn]= DelimiterStartCharVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.DelimiterStartCharColumn]= System.DBNull.Value;
					}
					if (DelimiterEndCharVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.DelimiterEndCharColumn]= DelimiterEndCharVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.DelimiterEndCharColumn]= System.DBNull.Value;
					}
					if (StoredProcedureStartCharVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.StoredProcedureStartCharColumn]= StoredProcedureStartCharVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.StoredProcedureStartCharColumn]= System.DBNull.Value;
					}
					if (BooleanTrueValueVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.BooleanTrueValueColumn]= BooleanTrueValueVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.BooleanTrueValueColumn]= System.DBNull.Value;
					}
					if (BooleanFalseValueVal.Length!=0)
					{
						drConnectionItem[ConnectionItemConstants.BooleanFalseValueColumn]= BooleanFalseValueVal;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.BooleanFalseValueColumn]= System.DBNull.Value;
					}
					if (SupportsStoredProceduresVal)
					{
						drConnectionItem[ConnectionItemConstants.SupportsStoredProceduresColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.SupportsStoredProceduresColumn]= false;
					}
					if (SupportsSequencesVal)
					{
						drConnectionItem[ConnectionItemConstants.SupportsSequencesColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.SupportsSequencesColumn]= false;
					}
					if (SupportsAutonumberVal)
					{
						drConnectionItem[ConnectionItemConstants.SupportsAutonumberColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.SupportsAutonumberColumn]= false;
					}
					if (SupportsBooleanFieldsVal)
					{
						drConnectionItem[ConnectionItemConstants.SupportsBooleanFieldsColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.SupportsBooleanFieldsColumn]= false;
					}
					if (SupportsMultipleConnectionsVal)
					{
						drConnectionItem[ConnectionItemConstants.SupportsMultipleConnectionsColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.SupportsMultipleConnectionsColumn]= false;
					}
					if (SupportsAutoCommandBuilderVal)
					{
						drConnectionItem[ConnectionItemConstants.SupportsAutoCommandBuilderColumn]= true;
					}
					else
					{
						drConnectionItem[ConnectionItemConstants.SupportsAutoCommandBuilderColumn]= false;
					}
					// The row is added without AcceptChanges, so it stays in the Added state,
					// unlike rows changed on the edit path.
					dsConnectionItems.Tables[0].Rows.Add(drConnectionItem);
				}
				// The cache entry is (re)set to this DataSet on both paths, and
				// GetPrimaryADOConnectionString reads it back from here.
				PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(ConnectionItemConstants.ConnectionItemsParam,dsConnectionItems);
			}
			catch(Exception exp)
			{
				//Log information 
				ExceptionLogger.PublishCATException(exp);
			}

		}
		/// <summary>
		/// Returns the string from the Data Link dialog only if a connection opened with it
		/// succeeds. If the dialog gives no connection, or opening fails or leaves it closed, the
		/// caller's ExistingConnectionString comes back unchanged and a message box explains the
		/// failure.
		/// </summary>
		public static string GetADOCOnnectionString(string ExistingConnectionString)
		{
			string ADOConnectionString=ExistingConnectionString;
			
			DataLinks dataLinks = new DataLinksClass();
			// PromptNew shows the OLE DB Data Link dialog and returns the configured ADO
			// connection as an object; it is cast to _Connection.
			_Connection adocnn = (ADODB._Connection) dataLinks.PromptNew();

			if(adocnn != null)
			{
				try
				{
					// Empty user, password and options mean the connection opens with only what
					// the dialog put into its ConnectionString.
					adocnn.Open("","","",0);
					if (adocnn.State == (int) ObjectStateEnum.adStateOpen)
					{
						// The connection is closed once the string is taken.
						ADOConnectionString=adocnn.ConnectionString;
					}
					else
					{
						MessageBox.Show(ConnectionItemConstants.ConnectionNotOpenMessage);
	
					}
				}
				catch (Exception exp)
				{
					MessageBox.Show(ConnectionItemConstants.ConnectionErrorMessage+ exp.Message) ;
		
				}
				finally
				{
					// Runs after success or failure alike: an open connection is closed, then the
					// COM object is released so the ADO connection is not held until garbage
					// collection.
					if (adocnn.State == (int) ObjectStateEnum.adStateOpen)
					{
						adocnn.Close();
					}
					System.Runtime.InteropServices.Marshal.ReleaseComObject(adocnn);
				}
			}
			return ADOConnectionString;
		}
		/// <summary>
		/// Returns true only when the string passes the key check and an OleDbConnection actually
		/// opens with it; any exception while opening yields false.
		/// </summary>
		public static bool IsValidADOCOnnectionString(string ADOConnectionString)
		{
			bool ReturnValue=false;
			// The cheap syntax check runs outside the try, so a null string makes Split throw to
			// the caller instead of returning false.
			if(!IsValidBasicConnectionString(ADOConnectionString))
				return ReturnValue;
			try
			{
				// The using block disposes, and so closes, the test connection as soon as the open
				// succeeds.
				using(OleDbConnection adocnn = new OleDbConnection(ADOConnectionString))
				{
					adocnn.Open();
					ReturnValue=true;
				}
			}
			catch 
			{
				ReturnValue=false;
			}
  
			return ReturnValue;
		}
		/// <summary>
		/// Returns true if any "key=value" part has a key that, lowercased, equals
		/// ConnectionItemConstants.ConnectionStringKey and has a non-empty value.
		/// </summary>
		private static bool IsValidBasicConnectionString(string ADOConnectionString)
		{
			bool ReturnValue=false;
			string strConnectionString=ADOConnectionString;
			// Example: "A=1;B=2" splits into "A=1" and "B=2", and an empty trailing part from a
			// final ";" is ignored because it has no "=".
			string[] strParameters=strConnectionString.Split(";".ToCharArray());
			foreach(string strParameter in strParameters)
			{
				string[] strParamValue=strParameter.Split("=".ToCharArray());
				// Parts whose value itself contains "=" split into three or more pieces and are
				// skipped, and keys are not trimmed, so a space before the key stops it from
				// matching.
				if (strParamValue.Length==2 && strParamValue[0] != null && strParamValue[1] != null)
				{
					strParamValue[0]= strParamValue[0].ToLower();
					if (strParamValue[0]==ConnectionItemConstants.ConnectionStringKey)
					{
						if (strParamValue[1].Length!=0)
						{
							ReturnValue=true;
						}
					}
				}

			}
			return ReturnValue;
		}
		/// <summary>
		/// Returns column ConnectionString1 of the first row in the first table of the cached
		/// DataSet, or "" when the cache lookup throws, there is no DataSet, table or row, or
		/// another error occurs (that case is logged).
		/// </summary>
		public static string GetPrimaryADOConnectionString()
		{
			string ADOConnectionString="";
			try
			{
				DataSet dsParameters=null;
				try
				{
					 // A failed lookup returns "" at once without logging; only errors after this
					 // point reach the outer handler.
					 dsParameters = (DataSet) PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject (ConnectionItemConstants.ConnectionItemsParam);
				}
				catch
				{
					return "";
				}
			
				DataRow drParameter=null;
				if (dsParameters != null && dsParameters.Tables.Count != 0)
				{
					if (dsParameters.Tables[0].Rows.Count != 0)
					{
						// Always the first row by position, whatever its IsFirstConnection flag.
						drParameter = dsParameters.Tables[0].Rows[0];
					}
				}
				if (drParameter == null)
				{
					return "";
				}
				// ToString turns a DBNull value into an empty string.
				ADOConnectionString=drParameter[ConnectionItemConstants.ConnectionString1Column].ToString();
			}
			catch(Exception exp)
			{
				//Log information 
				ExceptionLogger.PublishCATException(exp);
			}
			return ADOConnectionString;
		}


		/// <summary>
		/// Returns the value after the separator in the last part that contains
		/// ConnectionItemConstants.DatabaseKey, "" when no part does, and "" when a matching part
		/// has no separator, because index [1] then throws and the catch returns "".
		/// </summary>
		public static string DatabaseName(string ConnectionString)
		{
			try
			{
				string strConnectionString=ConnectionString;
				string DatabaseName="";
				// Split breaks on each character of ParameterSeparator, not on the string as a
				// whole; the same holds for KeyValueSeparator below.
				string[] strParameters= strConnectionString.Split(ConnectionItemConstants.ParameterSeparator.ToCharArray());
				foreach(string strParameter in strParameters)
				{
					// IndexOf matches the key anywhere in the part, not only at its start, and a
					// later match overwrites an earlier one. Only the piece between the first and
					// second separator is kept, so a value that itself contains the separator is
					// cut short.
					if (strParameter.IndexOf(ConnectionItemConstants.DatabaseKey)>=0)
						DatabaseName=strParameter.Split(ConnectionItemConstants.KeyValueSeparator.ToCharArray())[1];
				}
				return DatabaseName;
			}
			catch
			{
				return "";
			}
		}

	}
}
