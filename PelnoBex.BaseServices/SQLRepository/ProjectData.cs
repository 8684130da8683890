/*
 * Reads and writes project records over OLE DB by building SQL text and running it through
 * OleDbHelper. Each operation has public overloads that take a connection string, an open
 * connection or a transaction. The connection-string overloads open a connection themselves. The
 * others pass the connection or the transaction to a private overload with both parameters, which
 * concatenates SQL fragments from ProjectDataA with values escaped by SqlEncode or formatted as
 * dates. Every layer publishes any exception through ExceptionLogger.PublishCATException and
 * rethrows it, so a single failure is published once for each layer it passes through.
 * ApplyChanges turns the row states of a DataSet into AddNew, Update and Delete calls.
 */
namespace PelnoBex.BaseServices.SQLRepository
{
	/// <summary>
	/// Holds only static members; the class is never instantiated, and each call is independent of
	/// any other, with no shared state between calls.
	/// </summary>
	public class ProjectData
	{

        /// <summary>
        /// Private so no caller can create an instance; all access goes through the static methods.
        /// </summary>
        private ProjectData()
        {
        }

		/// <summary>
		/// Opens a connection from the string and disposes it when the using block ends. The
		/// returned DataRow belongs to an in-memory DataSet, so it can still be read after the
		/// connection is closed.
		/// </summary>
		public static System.Data.DataRow Load(string ConnectionString, object ProjectGUID) { 
            try
            {
                using (System.Data.OleDb.OleDbConnection conn = new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
					conn.Open();
                    // Passing null for the transaction makes the private overload run the query on
                    // this connection.
                    return ProjectData.Load(conn, null, ProjectGUID);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Runs on the caller's connection, which the caller must have opened and still owns
        /// afterwards; it is not closed here.
        /// </summary>
        public static System.Data.DataRow Load(System.Data.OleDb.OleDbConnection conn, object ProjectGUID) { 
            try
            {
                return ProjectData.Load(conn, null, ProjectGUID);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// Runs inside the caller's transaction; the connection argument is null because the query
		/// uses the transaction instead.
		/// </summary>
		public static System.Data.DataRow Load(System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) { 
            try
            {
                return ProjectData.Load(null, trans, ProjectGUID);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core lookup by GUID: builds the select, its where fragment, the escaped GUID and the
        /// closing fragment, then runs the query. If a transaction is given it takes precedence
        /// over the connection. It returns the first row of the first table, or null when the query
        /// matches nothing; if three rows match, only the first is returned.
        /// </summary>
        private static System.Data.DataRow Load(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelect();
                // The GUID goes through SqlEncode(object), which replaces every occurrence of the
                // GetSqlEncodeSource fragment before that same fragment is appended to close the
                // value. A null ProjectGUID makes SqlEncode throw a NullReferenceException, which
                // is logged and rethrown.
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelectWhere() + ProjectData.SqlEncode(ProjectGUID) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource();

                System.Data.DataSet ds;

                // Only one of trans and conn is used; every public overload passes null for the
                // one it does not have.
                if(trans != null)
                {
                    ds = OleDbHelper.ExecuteDataset(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    ds = OleDbHelper.ExecuteDataset(conn, System.Data.CommandType.Text, strSql);
                }

                // Reads Tables[0] directly, so the helper must return at least one table; an empty
                // result gives null rather than an exception.
                if(ds.Tables[0].Rows.Count != 0)
                {
                    return ds.Tables[0].Rows[0];
                }
                else
                {
                    return null;
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// An empty where clause makes the private LoadAll return every row the base select yields.
        /// </summary>
        public static System.Data.DataSet LoadAll(string ConnectionString) { 
            try
            {
                return LoadAll(ConnectionString, "");
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		public static System.Data.DataSet LoadAll(System.Data.OleDb.OleDbTransaction trans) { 
            try
            {
              return LoadAll(trans, "");
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        public static System.Data.DataSet LoadAll(System.Data.OleDb.OleDbConnection conn) { 
            try
            {
                return LoadAll(conn, "");
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// The connection opened here is disposed on return; the DataSet that comes back is already
        /// filled and does not depend on it.
        /// </summary>
        public static System.Data.DataSet LoadAll(string ConnectionString, string WhereClause) { 
            try
            {
                using (System.Data.OleDb.OleDbConnection conn = new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
					conn.Open();
                    return LoadAll(conn, WhereClause);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		public static System.Data.DataSet LoadAll(System.Data.OleDb.OleDbTransaction trans, string WhereClause) { 
            try
            {
                return LoadAll(null, trans, WhereClause);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Uses the caller's open connection, which remains open and owned by the caller.
        /// </summary>
        public static System.Data.DataSet LoadAll(System.Data.OleDb.OleDbConnection conn, string WhereClause) 
        {
            try
            {
                return LoadAll(conn, null, WhereClause);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Appends WhereClause verbatim after the GetSqlWhere fragment, with no SqlEncode escaping,
        /// so callers must supply valid SQL for the condition. Only the exact empty string skips
        /// the filter; a null WhereClause still adds the where fragment followed by nothing.
        /// </summary>
        private static System.Data.DataSet LoadAll(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, string WhereClause) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelect();
                if (WhereClause != "")
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlWhere() + WhereClause;
                }

                System.Data.DataSet ds;

                if(trans != null)
                {
                    ds = OleDbHelper.ExecuteDataset(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    ds = OleDbHelper.ExecuteDataset(conn, System.Data.CommandType.Text, strSql);
                }
                // Returns the whole DataSet, unlike Load, which returns a single row.
                return ds;
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// The connection cannot go in a using block because the reader must outlive this method.
		/// CommandBehavior.CloseConnection ties the connection to the reader, so the caller must
		/// Close or dispose the reader to release it.
		/// </summary>
		public static System.Data.OleDb.OleDbDataReader LoadReader(string ConnectionString, object ProjectGUID) { 
            try
            {
                System.Data.OleDb.OleDbConnection conn = new System.Data.OleDb.OleDbConnection(ConnectionString);
                try
                {
                    conn.Open();
                    string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelect();
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelectWhere() + ProjectData.SqlEncode(ProjectGUID) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource();
                    // Runs its own OleDbCommand on the new connection instead of using
                    // OleDbHelper, so the reader can own the connection it created.
                    return new System.Data.OleDb.OleDbCommand(strSql, conn).ExecuteReader(System.Data.CommandBehavior.CloseConnection);
                }
                catch
                {
                    // If Open, building the SQL or ExecuteReader fails, no reader exists to close
                    // the connection, so it is disposed here. The bare throw passes the exception
                    // on to the outer catch for logging.
                    conn.Dispose();
                    throw;
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Reads on the caller's connection; the caller must read and close the returned reader
        /// before running other commands on it.
        /// </summary>
        public static System.Data.OleDb.OleDbDataReader LoadReader(System.Data.OleDb.OleDbConnection conn, object ProjectGUID) { 
            try
            {
                return LoadReader(conn, null, ProjectGUID);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// Reads within the caller's transaction by passing a null connection to the private
		/// overload.
		/// </summary>
		public static System.Data.OleDb.OleDbDataReader LoadReader(System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) { 
            try
            {
                return LoadReader(null, trans, ProjectGUID);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Builds the same GUID lookup as Load but returns a forward-only reader instead of a
        /// filled DataSet; the transaction wins when both are set.
        /// </summary>
        private static System.Data.OleDb.OleDbDataReader LoadReader(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelect();
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelectWhere() + ProjectData.SqlEncode(ProjectGUID) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource();

                System.Data.OleDb.OleDbDataReader dr;

                if(trans != null)
                {
                    dr = OleDbHelper.ExecuteReader(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    dr = OleDbHelper.ExecuteReader(conn, System.Data.CommandType.Text, strSql);
                }

                return dr;
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Forwards an empty where clause, so the reader covers every row of the base select.
        /// </summary>
        public static System.Data.OleDb.OleDbDataReader LoadAllReader(string ConnectionString) { 
            try
            {
                return LoadAllReader(ConnectionString, "");
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// Forwards an empty filter and runs inside the caller's transaction.
		/// </summary>
		public static System.Data.OleDb.OleDbDataReader LoadAllReader(System.Data.OleDb.OleDbTransaction trans) { 
            try
            {
                return LoadAllReader(trans, "");
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Forwards an empty filter and reads on the caller's open connection.
        /// </summary>
        public static System.Data.OleDb.OleDbDataReader LoadAllReader(System.Data.OleDb.OleDbConnection conn) { 
            try
            {
                return LoadAllReader(conn, "");
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Same ownership pattern as LoadReader by connection string: the reader closes the
        /// connection, and on failure the connection is disposed before the exception is rethrown.
        /// </summary>
        public static System.Data.OleDb.OleDbDataReader LoadAllReader(string ConnectionString, string WhereClause) { 
            try
            {
                System.Data.OleDb.OleDbConnection conn = new System.Data.OleDb.OleDbConnection(ConnectionString);
                try
                {
                    conn.Open();
                    string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelect();
                    if (WhereClause != "")
                    {
                        strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlWhere() + WhereClause;
                    }
                    // The filter text is appended as given, exactly as in the private LoadAll.
                    return new System.Data.OleDb.OleDbCommand(strSql, conn).ExecuteReader(System.Data.CommandBehavior.CloseConnection);
                }
                catch
                {
                    conn.Dispose();
                    throw;
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// Reads within the caller's transaction by passing a null connection.
		/// </summary>
		public static System.Data.OleDb.OleDbDataReader LoadAllReader(System.Data.OleDb.OleDbTransaction trans, string WhereClause) { 
            try
            {
                return LoadAllReader(null, trans, WhereClause);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Reads on the caller's connection, which stays open after the reader is closed here or
        /// not.
        /// </summary>
        public static System.Data.OleDb.OleDbDataReader LoadAllReader(System.Data.OleDb.OleDbConnection conn, string WhereClause) 
        {
            try
            {
                return LoadAllReader(conn, null, WhereClause);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Reader form of LoadAll: the same filter rule applies, where only an empty string means
        /// no where clause.
        /// </summary>
        private static System.Data.OleDb.OleDbDataReader LoadAllReader(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, string WhereClause) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelect();
                if (WhereClause != "")
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlWhere() + WhereClause;
                }

                System.Data.OleDb.OleDbDataReader dr;

                if(trans != null)
                {
                    dr = OleDbHelper.ExecuteReader(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    dr = OleDbHelper.ExecuteReader(conn, System.Data.CommandType.Text, strSql);
                }
                return dr;
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Open is outside the try, so a failure to open is not logged here, but it still
        /// propagates, and the using block disposes the connection.
        /// </summary>
        public static void AddNew(string ConnectionString, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) { 
            using (System.Data.OleDb.OleDbConnection conn= new System.Data.OleDb.OleDbConnection(ConnectionString))
			{
                conn.Open();
                try
                {
                    ProjectData.AddNew(conn, null, ProjectGUID, ProjectName, ProjectDirectory, LastUpdate);
                }
                catch(System.Exception ex)
                {
                    PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                    throw ex;
                }
            }
        }

        /// <summary>
        /// Inserts using the caller's open connection.
        /// </summary>
        public static void AddNew(System.Data.OleDb.OleDbConnection conn, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) { 
            try
            {
                ProjectData.AddNew(conn, null, ProjectGUID, ProjectName, ProjectDirectory, LastUpdate);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// Inserts within the caller's transaction, so the row is kept or discarded together with
		/// that transaction.
		/// </summary>
		public static void AddNew(System.Data.OleDb.OleDbTransaction trans, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) { 
            try
            {
                ProjectData.AddNew(null, trans, ProjectGUID, ProjectName, ProjectDirectory, LastUpdate);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Builds the insert from five column-list fragments, then one value piece per column in a
        /// fixed order: GUID, name, directory, last update. The GUID uses its own first-value
        /// fragments and later columns use the next-value fragments, so that order has to match the
        /// column list. Null, DBNull and empty strings all become the null fragment; for example, a
        /// ProjectName of "" is stored as null, while a non-string value such as an integer 0 is
        /// written as its text.
        /// </summary>
        private static void AddNew(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlInsert1();
                System.Data.OleDb.OleDbDataAdapter da = new System.Data.OleDb.OleDbDataAdapter();
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlInsert2();
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlInsert3();
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlInsert4();
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlInsert5();
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues();

                // The DBNull test compares against the DBNull.Value singleton, so both parts
                // together just detect a database null.
                if (ProjectGUID == null || (ProjectGUID is System.DBNull && ProjectGUID == System.DBNull.Value) || (ProjectGUID is string && ProjectGUID.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlNullProjectGUID();
                }
                else
                {
                    // ToString gives text to the string overload of SqlEncode, which escapes it
                    // before it is wrapped between the value fragments.
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValuesFirst() + ProjectData.SqlEncode(ProjectGUID.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                }

                if (ProjectName == null || (ProjectName is System.DBNull && ProjectName == System.DBNull.Value) || (ProjectName is string && ProjectName.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlNullNextValue();
                }
                else
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues2() + ProjectData.SqlEncode(ProjectName.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                }

                if (ProjectDirectory == null || (ProjectDirectory is System.DBNull && ProjectDirectory == System.DBNull.Value) || (ProjectDirectory is string && ProjectDirectory.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlNullNextValue();
                }
                else
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues2() + ProjectData.SqlEncode(ProjectDirectory.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                }

                if (LastUpdate == null || (LastUpdate is System.DBNull && LastUpdate == System.DBNull.Value) || (LastUpdate is string && LastUpdate.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlNullNextValue();
                }
                else
                {
					try
					{
						// The cast works only for a boxed DateTime. Any other type, such as a
						// string, throws an InvalidCastException and falls to the catch, which
						// parses the text instead. Neither path passes the date through SqlEncode.
						System.DateTime LastUpdateAsDateTime = (System.DateTime)LastUpdate;
                        strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues2() + LastUpdateAsDateTime.ToString(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlDateFormat()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
					}
					catch
					{
                        // If MakeSqlServerDate cannot parse the text either, its exception reaches
                        // the outer catch and no insert is run.
                        strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues2() + ProjectData.MakeSqlServerDate(LastUpdate.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
					}
                }

                // The same GetSqlValues fragment used before the first value also closes the value
                // list.
                strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues();

                if(trans != null)
                {
                    // The statement runs on the transaction when one is set; otherwise it runs on
                    // the connection.
                    OleDbHelper.ExecuteNonQuery(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, System.Data.CommandType.Text, strSql);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Opens and disposes its own connection; OldProjectGUID selects the row, and the other
        /// arguments are the new values.
        /// </summary>
        public static void Update(string ConnectionString, object OldProjectGUID, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) { 
            try
            {
                using (System.Data.OleDb.OleDbConnection conn= new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
                    conn.Open();
                    ProjectData.Update(conn, null, OldProjectGUID, ProjectGUID, ProjectName, ProjectDirectory, LastUpdate);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Updates through the caller's open connection, which it leaves open.
        /// </summary>
        public static void Update(System.Data.OleDb.OleDbConnection conn, object OldProjectGUID, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) { 
            try
            {
                ProjectData.Update(conn, null, OldProjectGUID, ProjectGUID, ProjectName, ProjectDirectory, LastUpdate);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Updates within the caller's transaction by passing a null connection.
        /// </summary>
        public static void Update(System.Data.OleDb.OleDbTransaction trans, object OldProjectGUID, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) { 
            try
            {
                ProjectData.Update(null, trans, OldProjectGUID, ProjectGUID, ProjectName, ProjectDirectory, LastUpdate);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Builds an update that sets all four columns, each with its own fragment pair, and
        /// applies the same null or empty rule as AddNew. The where clause matches OldProjectGUID,
        /// so a record's GUID can itself be changed, by passing a different ProjectGUID.
        /// </summary>
        private static void Update(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, object OldProjectGUID, object ProjectGUID, object ProjectName, object ProjectDirectory, object LastUpdate) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdate();
                if (ProjectGUID == null || (ProjectGUID is System.DBNull && ProjectGUID == System.DBNull.Value) || (ProjectGUID is string && ProjectGUID.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateNullProjectGUID();
                }
                else
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateProjectGUID() + ProjectData.SqlEncode(ProjectGUID.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                }

                if (ProjectName == null || (ProjectName is System.DBNull && ProjectName == System.DBNull.Value) || (ProjectName is string && ProjectName.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateNullProjectName();
                }
                else
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateProjectName() + ProjectData.SqlEncode(ProjectName.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                }

                if (ProjectDirectory == null || (ProjectDirectory is System.DBNull && ProjectDirectory == System.DBNull.Value) || (ProjectDirectory is string && ProjectDirectory.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateNullProjectDirectory();
                }
                else
                {
                    strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateProjectDirectory() + ProjectData.SqlEncode(ProjectDirectory.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                }

                if (LastUpdate == null || (LastUpdate is System.DBNull && LastUpdate == System.DBNull.Value) || (LastUpdate is string && LastUpdate.ToString() == ""))
                {
                    strSql += PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateNullLastUpdate();
                }
                else
                {
                    try
                    {
                        // A non-DateTime LastUpdate throws on this cast and falls to
                        // MakeSqlServerDate(string), mirroring AddNew.
                        System.DateTime LastUpdateAsDateTime = (System.DateTime)LastUpdate;
                        strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateLastUpdate() + LastUpdateAsDateTime.ToString(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlDateFormat()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                    }
                    catch
                    {
                        strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlUpdateLastUpdate() + ProjectData.MakeSqlServerDate(LastUpdate.ToString()) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlValues1();
                    }
                }

                // OldProjectGUID uses SqlEncode(object) and the same where fragments as Load, so a
                // null old key throws before any SQL runs.
                strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelectWhere() + ProjectData.SqlEncode(OldProjectGUID) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource();

                if(trans != null)
                {
                    OleDbHelper.ExecuteNonQuery(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, System.Data.CommandType.Text, strSql);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Deletes the one project whose GUID matches, using a connection opened and disposed here.
        /// </summary>
        public static void Delete(string ConnectionString, object ProjectGUID) { 
            try
            {
                using (System.Data.OleDb.OleDbConnection conn= new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
                    conn.Open();
                    ProjectData.Delete(conn, null, ProjectGUID);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Deletes on the caller's open connection.
        /// </summary>
        public static void Delete(System.Data.OleDb.OleDbConnection conn, object ProjectGUID) { 
            try
            {
                ProjectData.Delete(conn, null, ProjectGUID);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Deletes within the caller's transaction, which decides whether the delete is kept.
        /// </summary>
        public static void Delete(System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) { 
            try
            {
                ProjectData.Delete(null, trans, ProjectGUID);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Uses the same GetSqlDelete fragment as DeleteAll, narrowed by the same GUID where clause
        /// as Load.
        /// </summary>
        private static void Delete(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlDelete();
                strSql = strSql + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlSelectWhere() + ProjectData.SqlEncode(ProjectGUID) + PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource();

                if(trans != null)
                {
                    OleDbHelper.ExecuteNonQuery(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, System.Data.CommandType.Text, strSql);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Opens and disposes a connection around an unfiltered delete.
        /// </summary>
        public static void DeleteAll(string ConnectionString) { 
            try
            {
                using (System.Data.OleDb.OleDbConnection conn= new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
                    conn.Open();
                    ProjectData.DeleteAll(conn, null);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Unfiltered delete on the caller's connection.
        /// </summary>
        public static void DeleteAll(System.Data.OleDb.OleDbConnection conn) { 
            try
            {
                ProjectData.DeleteAll(conn, null);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Unfiltered delete within the caller's transaction.
        /// </summary>
        public static void DeleteAll(System.Data.OleDb.OleDbTransaction trans) { 
            try
            {
                ProjectData.DeleteAll(null, trans);
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// No where clause is appended, so the statement covers every row that GetSqlDelete
        /// targets.
        /// </summary>
        private static void DeleteAll(System.Data.OleDb.OleDbConnection conn, System.Data.OleDb.OleDbTransaction trans) 
		{
            try
            {
                string strSql = PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlDelete();

                if(trans != null)
                {
                    OleDbHelper.ExecuteNonQuery(trans, System.Data.CommandType.Text, strSql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, System.Data.CommandType.Text, strSql);
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Uses LoadReader and reports true when the first Read succeeds. Closing the reader also
        /// closes the connection that LoadReader opened, because of
        /// CommandBehavior.CloseConnection.
        /// </summary>
        public static bool RecordExists(string ConnectionString, object ProjectGUID) { 
            bool recExists = false;
            try
            {
                System.Data.OleDb.OleDbDataReader recProjectData = ProjectData.LoadReader(ConnectionString, ProjectGUID);
                if(recProjectData.Read())
                {
                    recExists = true;
                }
                recProjectData.Close();
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
            return recExists;
        }

        /// <summary>
        /// Reads on the caller's connection; the reader must be closed, as it is here, before that
        /// connection can run another command.
        /// </summary>
        public static bool RecordExists(System.Data.OleDb.OleDbConnection conn, object ProjectGUID) { 
            bool recExists = false;
            try
            {
                System.Data.OleDb.OleDbDataReader recProjectData = ProjectData.LoadReader(conn, ProjectGUID);
                if(recProjectData.Read())
                {
                    recExists = true;
                }
                recProjectData.Close();
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
            return recExists;
        }

        /// <summary>
        /// Same check within the caller's transaction, so rows added earlier in that transaction
        /// but not yet committed can be found.
        /// </summary>
        public static bool RecordExists(System.Data.OleDb.OleDbTransaction trans, object ProjectGUID) { 
            bool recExists = false;
            try
            {
                System.Data.OleDb.OleDbDataReader recProjectData = ProjectData.LoadReader(trans, ProjectGUID);
                if(recProjectData.Read())
                {
                    recExists = true;
                }
                recProjectData.Close();
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
            return recExists;
        }

        /// <summary>
        /// Walks every row of the first table. Added rows go to AddNew with their values, Deleted
        /// rows go to Delete by the Original GUID, and Modified rows go to Update with the Original
        /// GUID as key and the Current values. Unchanged rows are skipped. Each call opens its own
        /// connection, so rows are not applied in one transaction: if the fourth row fails, the
        /// first three stay written. AcceptChanges is not called, so the row states are left
        /// unchanged.
        /// </summary>
        public static void ApplyChanges(string ConnectionString, System.Data.DataSet dsChanges) 
		{
            try
			{
                System.Data.DataTable dtChanges = dsChanges.Tables[0];
				for(int i = 0; i < dtChanges.Rows.Count; i++)
				{
                    System.Data.DataRow drChanges = dtChanges.Rows[i];
                    if (drChanges.RowState == System.Data.DataRowState.Added)
                    {
                        ProjectData.AddNew(ConnectionString, drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectGUID()], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectName()], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectDirectory()], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColLastUpdate()]);
                    }
                    else if (drChanges.RowState == System.Data.DataRowState.Deleted)
                    {
                        // A deleted DataRow has no Current version, so its key has to be read from
                        // the Original version.
                        ProjectData.Delete(ConnectionString, drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectGUID(), System.Data.DataRowVersion.Original]);
                    }
                    else if (drChanges.RowState == System.Data.DataRowState.Modified)
                    {
                        // Taking the key from Original and the values from Current lets a change
                        // to the GUID column still find the stored row.
                        ProjectData.Update(ConnectionString, drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectGUID(), System.Data.DataRowVersion.Original], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectGUID(), System.Data.DataRowVersion.Current], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectName(), System.Data.DataRowVersion.Current], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColProjectDirectory(), System.Data.DataRowVersion.Current], drChanges[PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetColLastUpdate(), System.Data.DataRowVersion.Current]);
                    }
                }
            }
            catch(System.Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }

		/// <summary>
		/// Chosen when the argument's static type is object. ToString then replaces every
		/// occurrence of the GetSqlEncodeSource fragment with GetSqlEncodeTo; a null argument
		/// throws a NullReferenceException.
		/// </summary>
		public static string SqlEncode(object ObjectValue)
		{
			string strObjectValue = ObjectValue.ToString();
            return strObjectValue.Replace(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource(), PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeTo());
		}

        /// <summary>
        /// Chosen over the object overload for values already typed as string, such as the ToString
        /// results in AddNew and Update; a null string throws.
        /// </summary>
        public static string SqlEncode(string StringValue)
        {
            return StringValue.Replace(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeSource(), PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeTo());
        }

		/// <summary>
		/// Formats with GetSqlEncodeDateFormat and does not replace any characters.
		/// </summary>
		public static string SqlEncode(System.DateTime DateValue)
		{
            return DateValue.ToString(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetSqlEncodeDateFormat());
		}

        /// <summary>
        /// Formats with GetMakeSqlServerDateFormat; the string overload converts its input to a
        /// DateTime and then delegates here.
        /// </summary>
        public static string MakeSqlServerDate(System.DateTime DateToConvert)
        {
            return DateToConvert.ToString(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetMakeSqlServerDateFormat());
        }

        /// <summary>
        /// Tries an exact parse against GetMakeSqlServerDateFormatFromString first, with a null
        /// provider that means the current culture. Any failure falls back to DateTime.Parse, whose
        /// exception is not caught here and so reaches the caller.
        /// </summary>
        public static string MakeSqlServerDate(string DateToConvert)
        {
            try
            {
                System.DateTime dtDateToConvert = System.DateTime.ParseExact(DateToConvert, PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetMakeSqlServerDateFormatFromString(), null);
                return MakeSqlServerDate(dtDateToConvert);
            }
            catch
            {
                System.DateTime dtDateToConvert = System.DateTime.Parse(DateToConvert);
                return MakeSqlServerDate(dtDateToConvert);
            }
        }

        /// <summary>
        /// Uses the same format as MakeSqlServerDate(DateTime), so for any given value the two
        /// return identical text.
        /// </summary>
        public static string MakeSqlServerDateOnly(System.DateTime DateToConvert)
        {
            return DateToConvert.ToString(PelnoBex.BaseServices.GeneratedTemplates.ProjectDataA.GetMakeSqlServerDateFormat());
        }
	}
}
