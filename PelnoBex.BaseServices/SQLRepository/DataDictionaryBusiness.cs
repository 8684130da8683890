/*
 * Adds a logging layer around the data dictionary calls of DataDictionaryData. Each public method
 * passes its arguments through unchanged. On any exception it publishes the error through
 * ExceptionLogger.PublishCATException and then rethrows it. Apart from ApplyChnages, every
 * operation comes in sets of three overloads that differ only in how the database is reached: a
 * connection string, an open OleDbConnection or an OleDbTransaction. AddNew and Update first run
 * CheckForBusinessKeyConstraints, which throws when the column name is missing. UpdateAll combines
 * RecordExists, Update and AddNew to upsert a whole DataSet row by row.
 */
using System;
using System.Data;
using System.Data.OleDb;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.SQLRepository
{
	/// <summary>
	/// Summary description for DataDictionaryBusiness.
	/// </summary>
	public class DataDictionaryBusiness
	{
		/// <summary>
		/// Private so the class cannot be instantiated; every member here is static and is reached
		/// through the type name.
		/// </summary>
		private DataDictionaryBusiness()
		{
		}

		//##00001##// 
		public static DataRow Load(string ConnectionString, Object ColumnName)
		{
			try
			{
				// Returns whatever DataRow the data layer produces for this column name; no
				// lookup, caching or shaping happens in this class.
				return DataDictionaryData.Load(ConnectionString,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00002##// 
		public static DataRow Load(OleDbConnection conn, Object ColumnName)
		{
			try
			{
				// Same lookup as the string overload, but run against the connection the caller
				// supplies, so no connection is created at this level.
				return DataDictionaryData.Load(conn,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00003##// 
		public static DataRow Load(OleDbTransaction trans, Object ColumnName)
		{
			try
			{
				// Only the transaction is passed, so DataDictionaryData has nothing but trans from
				// which to reach the database and take part in the caller's unit of work.
				return DataDictionaryData.Load(trans,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00005##// 
		public static DataSet LoadAll(string ConnectionString)
		{
			try
			{
				return DataDictionaryData.LoadAll(ConnectionString);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00006##// 
		public static DataSet LoadAll(OleDbTransaction trans)
		{
			try
			{
				return DataDictionaryData.LoadAll(trans);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00007##// 
		public static DataSet LoadAll(OleDbConnection conn)
		{
			try
			{
				return DataDictionaryData.LoadAll(conn);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00008##// 
		public static DataSet LoadAll(string ConnectionString, string WhereClause)
		{
			try
			{
				// WhereClause goes through unchanged; this layer adds no filter of its own, so its
				// form is whatever DataDictionaryData.LoadAll expects.
				return DataDictionaryData.LoadAll(ConnectionString,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00009##// 
		public static DataSet LoadAll(OleDbTransaction trans, string WhereClause)
		{
			try
			{
				return DataDictionaryData.LoadAll(trans,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00010##// 
		public static DataSet LoadAll(OleDbConnection conn, string WhereClause)
		{
			try
			{
				return DataDictionaryData.LoadAll(conn,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00011##// 
		public static OleDbDataReader LoadReader(string ConnectionString, Object ColumnName)
		{
			try
			{
				// Nothing here closes the returned OleDbDataReader, so the caller owns it and must
				// close or dispose it when done reading.
				return DataDictionaryData.LoadReader(ConnectionString,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00012##// 
		public static OleDbDataReader LoadReader(OleDbConnection conn, Object ColumnName)
		{
			try
			{
				return DataDictionaryData.LoadReader(conn,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00013##// 
		public static OleDbDataReader LoadReader(OleDbTransaction trans, Object ColumnName)
		{
			try
			{
				return DataDictionaryData.LoadReader(trans,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00015##// 
		public static OleDbDataReader LoadAllReader(string ConnectionString)
		{
			try
			{
				// Reader counterpart of LoadAll(string): rows are streamed from the returned
				// reader instead of being filled into a DataSet, and the caller owns that reader.
				return DataDictionaryData.LoadAllReader(ConnectionString);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00016##// 
		public static OleDbDataReader LoadAllReader(OleDbConnection conn)
		{
			try
			{
				return DataDictionaryData.LoadAllReader(conn);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00017##// 
		public static OleDbDataReader LoadAllReader(OleDbTransaction trans)
		{
			try
			{
				// The reader belongs to the transaction's connection, and ADO.NET lets a
				// connection run no other command while one of its readers is open, so the caller
				// must close it before further work in trans.
				return DataDictionaryData.LoadAllReader(trans);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00018##// 
		public static OleDbDataReader LoadAllReader(string ConnectionString, string WhereClause)
		{
			try
			{
				return DataDictionaryData.LoadAllReader(ConnectionString,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00019##// 
		public static OleDbDataReader LoadAllReader(OleDbTransaction trans, string WhereClause)
		{
			try
			{
				return DataDictionaryData.LoadAllReader(trans,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00020##// 
		public static OleDbDataReader LoadAllReader(OleDbConnection conn, string WhereClause)
		{
			try
			{
				return DataDictionaryData.LoadAllReader(conn,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00021##// 
		public static void AddNew(string ConnectionString, Object ColumnName, Object Description)
		{
			// CheckForBusinessKeyConstraints either throws for a null or empty ColumnName or
			// returns true, so whenever no exception occurs the add runs; a rejected name surfaces
			// as an Exception carrying Re_Need_Column_Name, published by the catch below.
			try
			{
				//check for unique keys
				if (CheckForBusinessKeyConstraints(ConnectionString,AddUpdateMode.AddMode, ColumnName, Description) == true)
				{
					//perform the add
					DataDictionaryData.AddNew(ConnectionString,ColumnName,Description);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00022##// 
		public static void AddNew(OleDbConnection conn, Object ColumnName, Object Description)
		{
			// The check runs on the caller's connection as it is; nothing is opened or closed
			// here.
			try
			{
				//check for unique keys
				if (CheckForBusinessKeyConstraints(conn,AddUpdateMode.AddMode, ColumnName, Description) == true)
				{
					//perform the add
					DataDictionaryData.AddNew(conn,ColumnName,Description);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00023##// 
		public static void AddNew(OleDbTransaction trans, Object ColumnName, Object Description)
		{
			// The key check and the insert both receive the same transaction.
			try
			{
				//check for unique keys
				if (CheckForBusinessKeyConstraints(trans,AddUpdateMode.AddMode, ColumnName, Description) == true)
				{
					//perform the add
					DataDictionaryData.AddNew(trans,ColumnName,Description);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00025##// 
		public static void Update(string ConnectionString, Object OldColumnName, Object ColumnName, Object Description)
		{
			// Only the new ColumnName is validated; OldColumnName is passed to the data layer
			// untouched, so a null or empty OldColumnName is not rejected at this level.
			try
			{
				//check for unique keys
				if (CheckForBusinessKeyConstraints(ConnectionString,AddUpdateMode.UpdateMode, ColumnName, Description) == true)
				{
					//perform the update
					DataDictionaryData.Update(ConnectionString,OldColumnName,ColumnName,Description);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00026##// 
		public static void Update(OleDbConnection conn, Object OldColumnName, Object ColumnName, Object Description)
		{
			try
			{
				//check for unique keys
				if (CheckForBusinessKeyConstraints(conn,AddUpdateMode.UpdateMode, ColumnName, Description) == true)
				{
					//perform the update
					DataDictionaryData.Update(conn,OldColumnName,ColumnName,Description);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00027##// 
		public static void Update(OleDbTransaction trans, Object OldColumnName, Object ColumnName, Object Description)
		{
			try
			{
				//check for unique keys
				if (CheckForBusinessKeyConstraints(trans,AddUpdateMode.UpdateMode, ColumnName, Description) == true)
				{
					//perform the update
					DataDictionaryData.Update(trans,OldColumnName,ColumnName,Description);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00029##// 
		public static void UpdateAll(string ConnectionString, DataSet UpdateDataSet)
		{
			try
			{
				// A null DataSet, or one without tables, makes this call a no-op; only Tables[0]
				// is read and any further tables are ignored.
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						bool blnRecordFound;

						// Rows are handled in table order, and each costs a RecordExists query
						// plus an Update or AddNew; an exception stops the loop at that row, and
						// rows already written are not reverted by this method.
						foreach (DataRow dr in UpdateDataSet.Tables[0].Rows)
						{
							// Cells are read by the column names Re_Column_Name and
							// Re_Description, so the table must have both. A DBNull cell becomes
							// an empty string through ToString, which makes the later key check
							// throw for that row.
							blnRecordFound = RecordExists(ConnectionString,dr[MagicLibrary.TextResource.Re_Column_Name].ToString());
							if (blnRecordFound == true)
							{
								// The same name is passed as both old and new column name, so the
								// existing row is matched and rewritten under the key it already
								// has.
								Update(ConnectionString,dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Description].ToString());
							}
							else
							{
								AddNew(ConnectionString,dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Description].ToString());
							}
						}
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00030##// 
		public static void UpdateAll(OleDbConnection conn, DataSet UpdateDataSet)
		{
			try
			{
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						bool blnRecordFound;

						foreach (DataRow dr in UpdateDataSet.Tables[0].Rows)
						{
							// Same upsert as the string overload, but every RecordExists, Update
							// and AddNew call shares the caller's connection.
							blnRecordFound = RecordExists(conn,dr[MagicLibrary.TextResource.Re_Column_Name].ToString());
							if (blnRecordFound == true)
							{
								Update(conn,dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Description].ToString());
							}
							else
							{
								AddNew(conn,dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Description].ToString());
							}
						}
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00031##// 
		public static void UpdateAll(OleDbTransaction trans, DataSet UpdateDataSet)
		{
			try
			{
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						bool blnRecordFound;

						// Every call runs inside trans, so whether earlier rows stay written after
						// a failed row depends on how the caller ends the transaction.
						foreach (DataRow dr in UpdateDataSet.Tables[0].Rows)
						{
							blnRecordFound = RecordExists(trans,dr[MagicLibrary.TextResource.Re_Column_Name].ToString());
							if (blnRecordFound == true)
							{
								Update(trans,dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Description].ToString());
							}
							else
							{
								AddNew(trans,dr[MagicLibrary.TextResource.Re_Column_Name].ToString(),dr[MagicLibrary.TextResource.Re_Description].ToString());
							}
						}
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00033##// 
		public static void Delete(string ConnectionString, Object ColumnName)
		{
			try
			{
				// No key check runs before deleting; a null or empty ColumnName is handed straight
				// to the data layer.
				DataDictionaryData.Delete(ConnectionString,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00034##// 
		public static void Delete(OleDbConnection conn, Object ColumnName)
		{
			try
			{
				DataDictionaryData.Delete(conn,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00035##// 
		public static void Delete(OleDbTransaction trans, Object ColumnName)
		{
			try
			{
				DataDictionaryData.Delete(trans,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00037##// 
		public static void DeleteAll(string ConnectionString)
		{
			try
			{
				// No key or filter is passed, so what gets removed is decided entirely by
				// DataDictionaryData.DeleteAll.
				DataDictionaryData.DeleteAll(ConnectionString);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00038##// 
		public static void DeleteAll(OleDbConnection conn)
		{
			try
			{
				DataDictionaryData.DeleteAll(conn);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00039##// 
		public static void DeleteAll(OleDbTransaction trans)
		{
			try
			{
				DataDictionaryData.DeleteAll(trans);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00041##// 
		public static bool RecordExists(string ConnectionString, Object ColumnName)
		{
			try
			{
				// UpdateAll relies on this result to choose between Update and AddNew for each
				// incoming row.
				return DataDictionaryData.RecordExists(ConnectionString,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00042##// 
		public static bool RecordExists(OleDbConnection conn, Object ColumnName)
		{
			try
			{
				return DataDictionaryData.RecordExists(conn,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		//##00043##//
		public static bool RecordExists(OleDbTransaction trans, Object ColumnName)
		{
			try
			{
				return DataDictionaryData.RecordExists(trans,ColumnName);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Opens a connection of its own for the check; the using block disposes it even when the
		/// check throws.
		/// </summary>
		private static bool CheckForBusinessKeyConstraints(string ConnectionString, AddUpdateMode Mode, Object ColumnName, Object Description)
		{
			try
			{
				using(OleDbConnection conn = new OleDbConnection(ConnectionString))
				{
					conn.Open();
					return CheckForBusinessKeyConstraints(conn, null, Mode, ColumnName, Description);
				}
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		private static bool CheckForBusinessKeyConstraints(OleDbConnection conn, AddUpdateMode Mode, Object ColumnName, Object Description)
		{
			try
			{
				// Forwards with a null transaction, so the shared check receives a connection
				// only.
				return CheckForBusinessKeyConstraints(conn, null, Mode, ColumnName, Description);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		private static bool CheckForBusinessKeyConstraints(OleDbTransaction trans, AddUpdateMode Mode, Object ColumnName, Object Description)
		{
			try
			{
				// Forwards with a null connection, so the shared check receives the transaction
				// only.
				return CheckForBusinessKeyConstraints(null, trans, Mode, ColumnName, Description);
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// A null ColumnName, or a string equal to "", throws. A non-string value such as the
		/// integer 0 passes, because the string test does not apply to it, and so does a string of
		/// spaces. Otherwise the result is always true.
		/// </summary>
		private static bool CheckForBusinessKeyConstraints(OleDbConnection conn, OleDbTransaction trans, AddUpdateMode Mode, Object ColumnName, Object Description)
		{
			if(ColumnName == null || ((ColumnName is string) && ColumnName.ToString() == "") )
			{
				throw new Exception(MagicLibrary.TextResource.Re_Need_Column_Name);
			}

			return true;
		}

		public static void ApplyChnages(string ConnectionString, DataSet dsChanges)
		{
			try
			{
				// The whole DataSet of changes goes to DataDictionaryData.ApplyChanges without the
				// per-row key check that UpdateAll applies.
				DataDictionaryData.ApplyChanges(ConnectionString,dsChanges);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		/// <summary>
		/// Passed along with each key check to say whether an add or an update is being validated.
		/// </summary>
		private enum AddUpdateMode
		{
			AddMode, //Add
			UpdateMode //Update
		}
	}
}
