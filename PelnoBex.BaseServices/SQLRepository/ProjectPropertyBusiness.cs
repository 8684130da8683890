/*
 * Business-layer entry points for project property records, each keyed by a project GUID plus a
 * property name. Each one forwards to ProjectPropertyData in up to three forms: a connection
 * string, a caller's OleDbConnection, or an OleDbTransaction. Every public method publishes any
 * exception through ExceptionLogger.PublishCATException and then rethrows it to the caller. Adds
 * and updates first pass their values through CheckRuleViolated, which throws on a missing key or
 * an unparsable LastUpdate and otherwise returns true, letting the write go ahead. The UpdateAll
 * methods walk the first table of a DataSet and ask RecordExists for each row, so each row turns
 * into an Update or an AddNew on the same key.
 */
using System;
using System.Data;
using System.Data.OleDb;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.SQLRepository
{
	public class ProjectPropertyBusiness
	{

		/// <summary>
		/// Tells CheckRuleViolated whether the values come from an insert or an update; the shown
		/// checks apply the same rules in both modes.
		/// </summary>
		enum AddUpdateMode {
			AddMode, UpdateMode
		}

		#region ProjectPropertyBusiness Constructor
		/// <summary>
		/// Private so the class is used only through its static methods and never instantiated.
		/// </summary>
		private ProjectPropertyBusiness()
		{
		}
		#endregion / ProjectPropertyBusiness Constructor

		#region public methods
		//
		// Load methods
		//
		public static DataRow Load(string ConnectionString, Object ProjectGUID, Object PropertyName)
		{
			// Returns whatever row ProjectPropertyData finds for the GUID and name pair. The catch
			// pattern here recurs in every public method: publish first, then rethrow, so the
			// caller still sees the failure.
			try
			{
				DataRow dr;
				
				dr = ProjectPropertyData.Load(ConnectionString, ProjectGUID, PropertyName);
				return dr;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		/// <summary>
		/// Same lookup on a connection the caller supplies, so several calls can share one
		/// connection.
		/// </summary>
		public static DataRow Load(OleDbConnection conn, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				DataRow dr;

				dr = ProjectPropertyData.Load(conn, ProjectGUID, PropertyName);
				return dr;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		/// <summary>
		/// Passes the transaction through so the read runs inside the caller's transaction.
		/// </summary>
		public static DataRow Load(OleDbTransaction trans, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				DataRow dr;

				dr = ProjectPropertyData.Load(trans, ProjectGUID, PropertyName);
				return dr;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		/// <summary>
		/// Unfiltered load of the whole result the data layer returns for project properties.
		/// </summary>
		public static DataSet LoadAll(string ConnectionString)
		{
			try
			{
				DataSet ds;

				ds = ProjectPropertyData.LoadAll (ConnectionString);
				return ds;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static DataSet LoadAll(OleDbTransaction trans)
		{
			try
			{
				DataSet ds;

				ds = ProjectPropertyData.LoadAll (trans);
				return ds;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static DataSet LoadAll(OleDbConnection conn)
		{
			try
			{
				DataSet ds;

				ds = ProjectPropertyData.LoadAll (conn);
				return ds;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		/// <summary>
		/// WhereClause goes to the data layer exactly as given; this layer neither checks nor
		/// changes it.
		/// </summary>
		public static DataSet LoadAll(string ConnectionString, string WhereClause)
		{
			try
			{
				DataSet ds;

				ds = ProjectPropertyData.LoadAll (ConnectionString, WhereClause);
				return ds;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static DataSet LoadAll(OleDbTransaction trans, string WhereClause)
		{
			try
			{
				DataSet ds;

				ds = ProjectPropertyData.LoadAll (trans, WhereClause);
				return ds;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static DataSet LoadAll(OleDbConnection conn, string WhereClause)
		{
			try
			{
				DataSet ds;

				ds = ProjectPropertyData.LoadAll (conn, WhereClause);
				return ds;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		//
		// LoadReader methods
		//
		public static OleDbDataReader LoadReader(string ConnectionString, Object ProjectGUID, Object PropertyName)
		{
			// The returned reader belongs to the caller, who must read and dispose it; only errors
			// raised while creating it pass through this catch, not errors raised later while
			// reading.
			try
			{
				OleDbDataReader reader;
				
				reader = ProjectPropertyData.LoadReader(ConnectionString, ProjectGUID, PropertyName);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static OleDbDataReader LoadReader(OleDbConnection conn, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadReader(conn, ProjectGUID, PropertyName);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static OleDbDataReader LoadReader(OleDbTransaction trans, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadReader(trans, ProjectGUID, PropertyName);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		/// <summary>
		/// Unfiltered reader; the caller owns it, as with the keyed reader above.
		/// </summary>
		public static OleDbDataReader LoadAllReader(string ConnectionString)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadAllReader (ConnectionString);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static OleDbDataReader LoadAllReader(OleDbConnection conn)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadAllReader (conn);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static OleDbDataReader LoadAllReader(OleDbTransaction trans)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadAllReader (trans);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}


		/// <summary>
		/// Filtered reader; the where clause reaches the data layer unchanged.
		/// </summary>
		public static OleDbDataReader LoadAllReader(string ConnectionString, string WhereClause)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadAllReader (ConnectionString, WhereClause);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static OleDbDataReader LoadAllReader(OleDbTransaction trans, string WhereClause)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadAllReader (trans, WhereClause);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static OleDbDataReader LoadAllReader(OleDbConnection conn, string WhereClause)
		{
			try
			{
				OleDbDataReader reader;

				reader = ProjectPropertyData.LoadAllReader (conn, WhereClause);
				return reader;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		//
		// AddNew methods
		//
		public static void AddNew(string ConnectionString, Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// The insert runs only when CheckRuleViolated returns true. On a rule failure it
				// throws instead, so the catch below publishes the rule message and nothing is
				// written.
				if (CheckRuleViolated(ConnectionString, AddUpdateMode.AddMode, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue))
				{
					ProjectPropertyData.AddNew(ConnectionString, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static void AddNew(OleDbConnection conn, Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// Validation and the insert both receive the same caller-supplied connection.
				if (CheckRuleViolated(conn, AddUpdateMode.AddMode, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue))
				{
					ProjectPropertyData.AddNew(conn, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void AddNew(OleDbTransaction trans, Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// Used by InsertAll and UpdateAll so a batch can be validated and written inside
				// one transaction.
				if (CheckRuleViolated(trans, AddUpdateMode.AddMode, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue))
				{
					ProjectPropertyData.AddNew(trans, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		/// <summary>
		/// Inserts every row of the first table through the transaction AddNew without asking
		/// RecordExists first. A null DataSet or one with no tables does nothing.
		/// </summary>
		public static void InsertAll(OleDbTransaction trans, DataSet UpdateDataSet)
		{
			try
			{
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						foreach (DataRow row in UpdateDataSet.Tables[0].Rows)
						{
							// Each column is turned into a string, so a DBNull LastUpdate becomes
							// an empty string and skips the date check. A failing row stops the
							// loop after the earlier rows were already sent in the same
							// transaction.
							AddNew(trans, 
								row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
								row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
								row[GlobalStatics.ProjectProperty_LastUpdate].ToString(),
								row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
								row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
						}
					}
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		//
		// Update methods
		//
		public static void Update(string ConnectionString, Object OldProjectGUID, Object OldPropertyName, Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// Only the new values are validated; OldProjectGUID and OldPropertyName go to the
				// data layer alongside them and are not checked here.
				if (CheckRuleViolated(ConnectionString, AddUpdateMode.UpdateMode, ProjectGUID, PropertyName, LastUpdate,  PropertyType, PropertyValue))
				{
					ProjectPropertyData.Update(ConnectionString, OldProjectGUID, OldPropertyName, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void Update(OleDbConnection conn, Object OldProjectGUID, Object OldPropertyName, Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				if (CheckRuleViolated(conn, AddUpdateMode.UpdateMode, ProjectGUID, PropertyName, LastUpdate,  PropertyType, PropertyValue))
				{
					ProjectPropertyData.Update(conn, OldProjectGUID, OldPropertyName, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void Update(OleDbTransaction trans, Object OldProjectGUID, Object OldPropertyName, Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				if (CheckRuleViolated(trans, AddUpdateMode.UpdateMode, ProjectGUID, PropertyName, LastUpdate,  PropertyType, PropertyValue))
				{
					ProjectPropertyData.Update(trans, OldProjectGUID, OldPropertyName, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		/// <summary>
		/// Upserts each row of the first table: RecordExists on the row's GUID and name picks
		/// Update when the record is found and AddNew when it is not. Every step takes the
		/// connection string on its own, so no transaction ties the rows together here. A null
		/// DataSet or one with no tables does nothing.
		/// </summary>
		public static void UpdateAll(string ConnectionString, DataSet UpdateDataSet)
		{
			try
			{
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						foreach (DataRow row in UpdateDataSet.Tables[0].Rows)
						{
							bool rowExist = RecordExists(ConnectionString, row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
								row[GlobalStatics.ProjectProperty_PropertyName].ToString());
							
							if (rowExist)
							{
								// The row's GUID and name are passed as both the old and the new
								// key, so the key sent for matching equals the key written.
								Update(ConnectionString, 
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_LastUpdate].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
							}
							else
							{
								AddNew(ConnectionString, 
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_LastUpdate].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
							}
						}
					}
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		/// <summary>
		/// Same upsert as the string overload, but this one stamps DateTime.Now as LastUpdate on
		/// both updates and inserts instead of using the row's LastUpdate column. A DateTime passes
		/// the date check because Convert.ToDateTime accepts it.
		/// </summary>
		public static void UpdateAll(OleDbConnection conn, DataSet UpdateDataSet)
		{
			try
			{
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						foreach (DataRow row in UpdateDataSet.Tables[0].Rows)
						{
							bool rowExist = RecordExists(conn, row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
								row[GlobalStatics.ProjectProperty_PropertyName].ToString());
							
							if (rowExist)
							{
								Update(conn, 
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									DateTime.Now,
									row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
							}
							else
							{
								AddNew(conn, 
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									DateTime.Now,
									row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
							}
						}
					}
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		/// <summary>
		/// Same upsert, but every existence check, update and insert runs through one transaction,
		/// so the caller can commit or roll back the whole batch.
		/// </summary>
		public static void UpdateAll(OleDbTransaction trans, DataSet UpdateDataSet)
		{
			try
			{
				if (UpdateDataSet != null)
				{
					if (UpdateDataSet.Tables.Count > 0)
					{
						foreach (DataRow row in UpdateDataSet.Tables[0].Rows)
						{
							bool rowExist = RecordExists(trans, row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
								row[GlobalStatics.ProjectProperty_PropertyName].ToString());
							
							if (rowExist)
							{
								Update(trans, 
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_LastUpdate].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
							}
							else
							{
								AddNew(trans, 
									row[GlobalStatics.ProjectProperty_ProjectGUID].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyName].ToString(),
									row[GlobalStatics.ProjectProperty_LastUpdate].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyType].ToString(),
									row[GlobalStatics.ProjectProperty_PropertyValue].ToString());
							}
						}
					}
				}
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		//
		// Delete methods
		//
		public static void Delete(string ConnectionString, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				// No rule check runs before a delete.
				ProjectPropertyData.Delete(ConnectionString, ProjectGUID, PropertyName);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static void Delete(OleDbConnection conn, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				ProjectPropertyData.Delete(conn, ProjectGUID, PropertyName);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void Delete(OleDbTransaction trans, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				ProjectPropertyData.Delete(trans, ProjectGUID, PropertyName);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void DeleteAll(string ConnectionString)
		{
			try
			{
				// Takes neither a key nor a filter argument.
				ProjectPropertyData.DeleteAll(ConnectionString);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static void DeleteAll(OleDbConnection conn)
		{
			try
			{
				ProjectPropertyData.DeleteAll (conn);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void DeleteAll(OleDbTransaction trans)
		{
			try
			{
				ProjectPropertyData.DeleteAll (trans);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		/// <summary>
		/// Only a transaction overload exists, keyed by the project GUID alone.
		/// </summary>
		public static void DeleteAllByProject(OleDbTransaction trans, Object ProjectGUID)
		{
			try
			{
				ProjectPropertyData.DeleteAllByProject (trans, ProjectGUID);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		//
		// RecordExists methods
		//
		public static bool RecordExists(string ConnectionString, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				bool result;
				
				// UpdateAll relies on this answer to choose between Update and AddNew for each
				// row.
				result = ProjectPropertyData.RecordExists(ConnectionString, ProjectGUID, PropertyName);
				return result;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static bool RecordExists(OleDbConnection conn, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				bool result;

				result = ProjectPropertyData.RecordExists(conn, ProjectGUID, PropertyName);
				return result;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		
		public static bool RecordExists(OleDbTransaction trans, Object ProjectGUID, Object PropertyName)
		{
			try
			{
				bool result;

				result = ProjectPropertyData.RecordExists(trans, ProjectGUID, PropertyName);
				return result;
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		//
		// Overloading methods
		//
		public static void AddNew(string ConnectionString, DataRow r)
		{
			// Goes straight to the data layer without CheckRuleViolated. It passes the raw column
			// objects, so DBNull values reach the insert instead of empty strings. The connection
			// is created here from the string and is not opened before the call.
			try
			{
                OleDbConnection c = new OleDbConnection(ConnectionString);
				ProjectPropertyData.AddNew(c,
					r[GlobalStatics.ProjectProperty_ProjectGUID], 
					r[GlobalStatics.ProjectProperty_PropertyName], 
					r[GlobalStatics.ProjectProperty_LastUpdate], 
					r[GlobalStatics.ProjectProperty_PropertyType], 
					r[GlobalStatics.ProjectProperty_PropertyValue]);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

		public static void Update(string ConnectionString, DataRow r)
		{
			try
			{
                // Uses the row's GUID and name as both the old and the new key and, like the
                // DataRow AddNew, skips the rule checks.
                OleDbConnection c = new OleDbConnection(ConnectionString);
				ProjectPropertyData.Update(c,
					r[GlobalStatics.ProjectProperty_ProjectGUID], 
					r[GlobalStatics.ProjectProperty_PropertyName], 
					r[GlobalStatics.ProjectProperty_ProjectGUID], 
					r[GlobalStatics.ProjectProperty_PropertyName], 
					r[GlobalStatics.ProjectProperty_LastUpdate], 
					r[GlobalStatics.ProjectProperty_PropertyType], 
					r[GlobalStatics.ProjectProperty_PropertyValue]);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}
		#endregion / public methods

		#region private methods
		private static bool CheckRuleViolated(string ConnectionString, AddUpdateMode AddUpdate,  Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// Opens a connection for the length of the check; the using block closes it
				// whether the check returns or throws.
				using (OleDbConnection conn = new OleDbConnection (ConnectionString))
				{
					conn.Open();
					return CheckRuleViolated(conn, null, AddUpdate,  ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
				}
			}
			catch(Exception e)
			{
				// Rethrown without publishing; the public caller's catch publishes it, so the rule
				// failure is logged only once per public call.
				throw e;
			}
		}
		
		private static bool CheckRuleViolated(OleDbConnection conn, AddUpdateMode AddUpdate,  Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// The connection form calls the full check with a null transaction.
				return CheckRuleViolated(conn, null, AddUpdate,  ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
			}
			catch(Exception e)
			{
				throw e;
			}
		}

		private static bool CheckRuleViolated(OleDbTransaction trans, AddUpdateMode AddUpdate,  Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			try
			{
				// The transaction form calls the full check with a null connection.
				return CheckRuleViolated(null, trans, AddUpdate,  ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
			}
			catch(Exception e)
			{
				throw e;
			}
		}

		/// <summary>
		/// Returns true when every rule holds and throws otherwise, so callers treat true as
		/// permission to write. A GUID or name counts as missing when null or an empty string. A
		/// non-string such as a Guid object fails only when null.
		/// </summary>
		private static bool CheckRuleViolated(OleDbConnection conn, OleDbTransaction trans, AddUpdateMode AddUpdate,  Object ProjectGUID, Object PropertyName, Object LastUpdate, Object PropertyType, Object PropertyValue)
		{
			if (ProjectGUID == null || (ProjectGUID is string && ProjectGUID.ToString() == String.Empty))
			{
				throw new Exception(GlobalStatics.ProjectPropertyException_CheckRuleViolated_1);
			}

			if (PropertyName == null || (PropertyName is string && PropertyName.ToString() == String.Empty))
			{
				throw new Exception(GlobalStatics.ProjectPropertyException_CheckRuleViolated_2);
			}

			// LastUpdate must not be null, because ToString is called on it directly; an empty
			// string skips the date test. Example: "abc" makes Convert.ToDateTime throw, and that
			// error is replaced by the third rule message. A DateTime object or an empty string
			// passes.
			if(LastUpdate.ToString() != string.Empty)
			{
				try
				{
					System.Convert.ToDateTime(LastUpdate);
				}
				catch
				{
					throw new Exception (GlobalStatics.ProjectPropertyException_CheckRuleViolated_3);
				}
			}

			return true;
		}
		#endregion / private methods
	
	/// <summary>
	/// Hands the whole change DataSet to ProjectPropertyData.ApplyChanges in one call, with no rule
	/// checks or per-row upsert here.
	/// </summary>
	public static void ApplyChnages(String ConnectionString, DataSet dsChanges)
		{
			try
			{
				ProjectPropertyData.ApplyChanges(ConnectionString, dsChanges);
			}
			catch(Exception e)
			{
                ExceptionLogger.PublishCATException(e);
                throw e;
			}
		}

	}
}
