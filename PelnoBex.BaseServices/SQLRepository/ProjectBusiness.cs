using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using PelnoBex.BaseServices.ExceptionHandler;
namespace PelnoBex.BaseServices.SQLRepository
{
	
	// This ProjectBusiness class is used to add update delete all the Project records to the database
	// It also returns the records in one of the following formats
	// 1. DataRow: It returns a single record
	// 2. DataSet: It returns the records in the form of dataset
	// 3. OleDbDataReader: It returns the records in the form of a data reader
    
	// The methods which return the records are as follows
	// Load -  It returns a single record for the Project table
	// LoadAll - It returns all the records respectively for the Project table
	// LoadReader - It returns a single record for the Project table as a reader
	// LoadAllReader - It returns all the records respectivley for the Project table as a reader
   	public class ProjectBusiness
	{
		
		/// <summary>
		/// The private constructor means this class is used only through its static members.
		/// </summary>
		private ProjectBusiness(){}
	
		//This function returns a single record of the Project table.

		public static DataRow Load(string ConnectionString, object ProjectGUID)
		{

			try
			{
				return ProjectData.Load(ConnectionString,ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				// Rethrowing the caught variable resets the stack trace to this frame. The logged
				// copy, written just before, keeps the original trace. The same pattern is used in
				// every method below.
				throw ex;
			}
		}
            public static DataRow Load(OleDbConnection conn, object ProjectGUID)
		{

			try
			{
				return ProjectData.Load(conn, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            /// <summary>
            /// The transaction overloads pass only the transaction object down, so ProjectData has
            /// to reach the connection through it.
            /// </summary>
            public static DataRow Load(OleDbTransaction trans, object ProjectGUID)
		{

			try
			{
				return ProjectData.Load(trans, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
		public static DataSet LoadAll(string ConnectionString)
		{

			try
			{
				return ProjectData.LoadAll(ConnectionString);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static DataSet LoadAll(OleDbTransaction trans)
		{

			try
			{
				return ProjectData.LoadAll(trans);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static DataSet LoadAll(OleDbConnection conn)
		{

			try
			{
				return ProjectData.LoadAll(conn);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
		

		// This Method will Load Records Based on the Where Clause Specified
		// You have to specify ordinary sql WHERE Clause
		// If you want to retreive all the records of Project table it will return all the records provided 
		// you specify the where clause = "" (Empty String)

		public static DataSet LoadAll(string ConnectionString,string WhereClause)
		{

			try
			{
				return ProjectData.LoadAll(ConnectionString,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static DataSet LoadAll(OleDbTransaction trans, string WhereClause)
		{

			try
			{
				return ProjectData.LoadAll(trans,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static DataSet LoadAll(OleDbConnection conn, string WhereClause)
		{

			try
			{
				return ProjectData.LoadAll(conn,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
		/// <summary>
		/// A reader keeps its connection busy, so the caller owns it and must close it.
		/// </summary>
		public static OleDbDataReader LoadReader(string ConnectionString, object ProjectGUID)
		{

			try
			{
				return ProjectData.LoadReader(ConnectionString,ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static OleDbDataReader LoadReader(OleDbConnection conn, object ProjectGUID)
		{

			try
			{
				return ProjectData.LoadReader(conn,ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static OleDbDataReader LoadReader(OleDbTransaction trans, object ProjectGUID)
		{

			try
			{
				return ProjectData.LoadReader(trans,ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
		public static OleDbDataReader LoadAllReader(string ConnectionString)
		{

			try
			{
				return ProjectData.LoadAllReader(ConnectionString);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static OleDbDataReader LoadAllReader(OleDbConnection conn)
		{

			try
			{
				return ProjectData.LoadAllReader(conn);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static OleDbDataReader LoadAllReader(OleDbTransaction trans)
		{

			try
			{
				return ProjectData.LoadAllReader(trans);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
		public static OleDbDataReader LoadAllReader(string ConnectionString,string WhereClause)
		{

			try
			{
				return ProjectData.LoadAllReader(ConnectionString,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static OleDbDataReader LoadAllReader(OleDbTransaction trans,string WhereClause)
		{

			try
			{
				return ProjectData.LoadAllReader(trans,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
            public static OleDbDataReader LoadAllReader(OleDbConnection conn,string WhereClause)
		{

			try
			{
				return ProjectData.LoadAllReader(conn,WhereClause);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}

		#region Define Methods For Database Operations Add, Update , Delete

		/// <summary>
		/// Validation runs before the insert. CheckIntegrity either returns true or throws, so the
		/// false branch is never taken in practice.
		/// </summary>
		public static void AddNew(string ConnectionString , object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {

		
			//CheckIntegrity before you update the records
			//If everything is ok then go ahead and update the change otherwise
			//raise exceptions
			try
			{
				// For a connection-string call, validation opens its own connection and closes it
				// before the insert opens another.
				bool blnReturnValue = CheckIntegrity(ConnectionString,AddUpdateMode.AddMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);

				if (blnReturnValue)
				{
					ProjectData.AddNew(ConnectionString,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void AddNew(OleDbConnection conn, object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {

		
			//CheckIntegrity before you update the records
			//If everything is ok then go ahead and update the change otherwise
			//raise exceptions
			try
			{
				bool blnReturnValue = CheckIntegrity(conn,AddUpdateMode.AddMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);

				if (blnReturnValue)
				{
					ProjectData.AddNew(conn, ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void AddNew(OleDbTransaction trans, object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {

		
			//CheckIntegrity before you update the records
			//If everything is ok then go ahead and update the change otherwise
			//raise exceptions
			try
			{
				bool blnReturnValue = CheckIntegrity(trans,AddUpdateMode.AddMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);

				if (blnReturnValue)
				{
					ProjectData.AddNew(trans, ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
		/// <summary>
		/// OldProjectGUID identifies the row to change. ProjectGUID is its new value, so a key can
		/// be renamed in the same call.
		/// </summary>
		public static void Update(string ConnectionString ,  object OldProjectGUID,  object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate)
		{

			try
			{
				//CheckIntegrity before you update the records
				//If everything is ok then go ahead and update the change otherwise
				//raise exceptions
                                      
				bool blnReturnValue = CheckIntegrity(ConnectionString,AddUpdateMode.UpdateMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);

				if (blnReturnValue)
				{
					ProjectData.Update(ConnectionString, OldProjectGUID, ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void Update(OleDbConnection conn, object OldProjectGUID,  object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate)
		{

			try
			{
				//CheckIntegrity before you update the records
				//If everything is ok then go ahead and update the change otherwise
				//raise exceptions
                                      
				bool blnReturnValue = CheckIntegrity(conn,AddUpdateMode.UpdateMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);

				if (blnReturnValue)
				{
					ProjectData.Update(conn, OldProjectGUID, ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void Update(OleDbTransaction trans, object OldProjectGUID,  object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate)
		{

			try
			{
				//CheckIntegrity before you update the records
				//If everything is ok then go ahead and update the change otherwise
				//raise exceptions
                                      
				bool blnReturnValue = CheckIntegrity(trans,AddUpdateMode.UpdateMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);

				if (blnReturnValue)
				{
					ProjectData.Update(trans, OldProjectGUID, ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
		/// <summary>
		/// Only the first table is read. A null DataSet, or one with no tables, does nothing and
		/// does not throw.
		/// </summary>
		public static void UpdateAll(string ConnectionString, DataSet UpdateDataSet)
		{

			try
			{
	
				if((UpdateDataSet != null) && (UpdateDataSet.Tables.Count > 0))
				{
					bool blnRecordExists;
					foreach(DataRow r in UpdateDataSet.Tables[0].Rows)
					{
						// Each row is looked up before it is written, so an existing key is
						// updated and a new key is inserted. Every value is turned into a string
						// first, so a DBNull column arrives as an empty string.
						blnRecordExists = RecordExists(ConnectionString,r[PelnoBex.BaseServices.R.bww()].ToString());
						
						if (blnRecordExists)
						{
							// The same key is passed as both old and new, so rows in this loop
							// never change their key.
							Update(ConnectionString,r[PelnoBex.BaseServices.R.bww()].ToString()
							,r[PelnoBex.BaseServices.R.bww()].ToString() 
							,r[PelnoBex.BaseServices.R.bya()].ToString() 
							,r[PelnoBex.BaseServices.R.cgt()].ToString() 
							,r[PelnoBex.BaseServices.R.bxb()].ToString() 
							);
						}
						else
						{
							// A failure on one row stops the loop. Rows written before it stay
							// written unless the caller's transaction is rolled back.
							AddNew(ConnectionString,r[PelnoBex.BaseServices.R.bww()].ToString() 
							,r[PelnoBex.BaseServices.R.bya()].ToString() 
							,r[PelnoBex.BaseServices.R.cgt()].ToString() 
							,r[PelnoBex.BaseServices.R.bxb()].ToString() 
							);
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
        /// <summary>
        /// The connection is passed through as given. Whether it must already be open is decided by
        /// ProjectData.
        /// </summary>
        public static void UpdateAll(OleDbConnection conn, DataSet UpdateDataSet)
		{

			try
			{
	
				if((UpdateDataSet != null) && (UpdateDataSet.Tables.Count > 0))
				{
					bool blnRecordExists;
					foreach(DataRow r in UpdateDataSet.Tables[0].Rows)
					{
						blnRecordExists = RecordExists(conn,r[PelnoBex.BaseServices.R.bww()].ToString());
						
						if (blnRecordExists)
						{
							Update(conn,r[PelnoBex.BaseServices.R.bww()].ToString()
							,r[PelnoBex.BaseServices.R.bww()].ToString() 
							,r[PelnoBex.BaseServices.R.bya()].ToString() 
							,r[PelnoBex.BaseServices.R.cgt()].ToString() 
							,r[PelnoBex.BaseServices.R.bxb()].ToString() 
							);
						}
						else
						{
							AddNew(conn,r[PelnoBex.BaseServices.R.bww()].ToString() 
							,r[PelnoBex.BaseServices.R.bya()].ToString() 
							,r[PelnoBex.BaseServices.R.cgt()].ToString() 
							,r[PelnoBex.BaseServices.R.bxb()].ToString() 
							);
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
        /// <summary>
        /// With a transaction, every lookup and write in the loop takes part in that transaction,
        /// so the caller can roll all of them back together.
        /// </summary>
        public static void UpdateAll(OleDbTransaction trans, DataSet UpdateDataSet)
		{

			try
			{
	
				if((UpdateDataSet != null) && (UpdateDataSet.Tables.Count > 0))
				{
					bool blnRecordExists;
					foreach(DataRow r in UpdateDataSet.Tables[0].Rows)
					{
						blnRecordExists = RecordExists(trans,r[PelnoBex.BaseServices.R.bww()].ToString());
						
						if (blnRecordExists)
						{
							Update(trans,r[PelnoBex.BaseServices.R.bww()].ToString()
							,r[PelnoBex.BaseServices.R.bww()].ToString() 
							,r[PelnoBex.BaseServices.R.bya()].ToString() 
							,r[PelnoBex.BaseServices.R.cgt()].ToString() 
							,r[PelnoBex.BaseServices.R.bxb()].ToString() 
							);
						}
						else
						{
							AddNew(trans,r[PelnoBex.BaseServices.R.bww()].ToString() 
							,r[PelnoBex.BaseServices.R.bya()].ToString() 
							,r[PelnoBex.BaseServices.R.cgt()].ToString() 
							,r[PelnoBex.BaseServices.R.bxb()].ToString() 
							);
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
	
		/// <summary>
		/// Delete does not run CheckIntegrity. The key is passed through as given.
		/// </summary>
		public static void Delete(string ConnectionString,  object ProjectGUID)
		{

			try
			{
				ProjectData.Delete(ConnectionString, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
		
        public static void Delete(OleDbConnection conn, object ProjectGUID)
		{

			try
			{
				ProjectData.Delete(conn, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void Delete(OleDbTransaction trans, object ProjectGUID)
		{

			try
			{
				ProjectData.Delete(trans, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
		


		// You have to be very very careful once call this method because 
		// it will delete all the records from the database .
		// There is no undo operation for this file

		public static void DeleteAll(string ConnectionString)
		{

			try
			{
				ProjectData.DeleteAll(ConnectionString);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void DeleteAll(OleDbConnection conn)
		{

			try
			{
				ProjectData.DeleteAll(conn);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
        public static void DeleteAll(OleDbTransaction trans)
		{

			try
			{
				ProjectData.DeleteAll(trans);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}

		#endregion

		#region Table Utility functions
		// Utility Function Which Checks Whether a Record Exists in the Project Table or not
		// Based on the passed Argument
		public static bool RecordExists(string ConnectionString, object ProjectGUID)
		{

			try
			{
                                            
				return ProjectData.RecordExists(ConnectionString, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
        public static bool RecordExists(OleDbConnection conn, object ProjectGUID)
		{

			try
			{
                                            
				return ProjectData.RecordExists(conn, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
        public static bool RecordExists(OleDbTransaction trans, object ProjectGUID)
		{

			try
			{
                                            
				return ProjectData.RecordExists(trans, ProjectGUID);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
		}
		#endregion
        
		#region Convenience Methods
		/// This method can be used to Add  a new record to the
		/// Project table using the passed in Project dataset record.
		/// The Project dataset will contain single record which will have 
		/// all the column values which needs to be added to the table.
		/// This is useful if you want to move Project records from one 
		/// table to another table having the identical schema as the original table.
		public static void AddNew(string ConnectionString, DataRow r) {
		
			try
			{
				// Unlike AddNew above, this skips CheckIntegrity. It also builds a connection that
				// is never opened or disposed here.
				ProjectData.AddNew(
				new OleDbConnection(ConnectionString), r[PelnoBex.BaseServices.R.bww()] 
				,r[PelnoBex.BaseServices.R.bya()] 			
				,r[PelnoBex.BaseServices.R.cgt()] 			
				,r[PelnoBex.BaseServices.R.bxb()] 			
				);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}

		public static void Update(string ConnectionString, DataRow r)
		{
			try
			{
				// Row values are passed without ToString, so DBNull values reach ProjectData as
				// they are. The row's own key is used as both old and new key.
				ProjectData.Update(
					new OleDbConnection(ConnectionString), 
				r[PelnoBex.BaseServices.R.bww()], r[PelnoBex.BaseServices.R.bww()] 
				,r[PelnoBex.BaseServices.R.bya()] 			
				,r[PelnoBex.BaseServices.R.cgt()] 			
				,r[PelnoBex.BaseServices.R.bxb()] 			
				);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}
		}
		#endregion


		#region Helper Methods
		/// <summary>
		/// The mode is passed to every check, but the rules shown treat add and update the same
		/// way.
		/// </summary>
		enum AddUpdateMode{AddMode = 0 ,UpdateMode=1}
		
		/// This method contains all the buisness rules to be applied for ensuring
		/// the data integrity for the Project
		/// If there is any rule which is voilated then the function will throw exception
		/// otherwise it will return true
		private static bool CheckIntegrity(string ConnectionString , AddUpdateMode AddUpdateMode, object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {
			// Use Connection String to Check For inIntegrity
			try
			{
				// The connection exists only for the length of the check, so it is never shared
				// with the write that follows.
				using(OleDbConnection conn = new OleDbConnection(ConnectionString))
				{
					conn.Open();
					return CheckIntegrity(conn,null,AddUpdateMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
				}
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
        private static bool CheckIntegrity(OleDbConnection conn , AddUpdateMode AddUpdateMode, object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {
			try
			{
				return CheckIntegrity(conn,null,AddUpdateMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}
        private static bool CheckIntegrity(OleDbTransaction trans , AddUpdateMode AddUpdateMode, object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {
			try
			{
				return CheckIntegrity(null,trans,AddUpdateMode,ProjectGUID , ProjectName , ProjectDirectory , LastUpdate);
			}
			catch(Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// One of conn and trans is always null here. The rules shown use neither of them and check
		/// only the values passed in.
		/// </summary>
		private static bool CheckIntegrity(OleDbConnection conn , OleDbTransaction trans , AddUpdateMode AddUpdateMode, object ProjectGUID , object ProjectName , object ProjectDirectory , object LastUpdate) {
			// Integrity Checking Business Rule
		//If voilation is there then throw an exception
		//otherwise return true
		
			if (ProjectName == null || (ProjectName is string && ProjectName.ToString()==""))
				throw new Exception(PelnoBex.BaseServices.R.cgr());

		
			// LastUpdate must not be null, or ToString throws a NullReferenceException. An empty
			// value skips the date check.
			if (LastUpdate.ToString() != "")
			{
				try
				{
					// The value is parsed only to validate it, using the current culture, and the
					// result is thrown away. A string such as "2024-01-31" passes. Text that is
					// not a date throws.
					Convert.ToDateTime(LastUpdate);
				}
				catch
				{
					throw new Exception(PelnoBex.BaseServices.R.cgs());

				}
			}
		 
			return true;

		}

		#endregion

        #region ApplyChanges Method
        /// <summary>
        /// This is the only bulk path that does no row-by-row validation. It hands the whole change
        /// set to ProjectData.
        /// </summary>
        public static void ApplyChnages(string ConnectionString, DataSet dsChanges)
        {
			try
			{
				ProjectData.ApplyChanges(ConnectionString,dsChanges);
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
				throw ex;

			}

        }
        #endregion
	}

}
