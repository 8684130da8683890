/*
 * Reads and writes rows of a project property table over OLE DB. Each SQL string is built from
 * CommandStrings constants plus values escaped by SqlEncode, and rows are keyed by the pair
 * ProjectGUID and PropertyName. Each operation is a family of public overloads taking a connection
 * string, an open connection or a transaction. The connection-string overloads open and own a
 * connection for the call; the others forward to one private core that builds the SQL and sends it
 * through the transaction when one is given, otherwise through the connection. The data-access
 * methods catch exceptions, log them through ExceptionLogger and rethrow them, and ApplyChanges
 * replays a DataSet's pending changes as AddNew, Delete and Update calls.
 */
namespace PelnoBex.BaseServices.SQLRepository {
    using System;
    using System.Data;
    using System.Data.OleDb;



    public class ProjectPropertyData {
        /// <summary>
        /// The private constructor keeps the class from being instantiated, since every member is
        /// static.
        /// </summary>
        private ProjectPropertyData () {}
        
        #region Load

        /// <summary>
        /// Opens a connection just for this lookup and the using block disposes it after the core
        /// returns; the returned DataRow remains readable because it lives in an in-memory DataSet,
        /// not on the connection.
        /// </summary>
        public static DataRow Load (string ConnectionString, object ProjectGUID, object PropertyName) {
            try {
                using (OleDbConnection conn = new OleDbConnection (ConnectionString)) {
                    conn.Open ();
                    return Load (conn, null, ProjectGUID, PropertyName);
                }
            }
            catch (Exception ex) {
                // Logs and rethrows; since the private core also logs, an exception passing
                // through a public overload and the core is published once per layer.
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Runs on a connection the caller opened and keeps owning; nothing here opens or closes
        /// it.
        /// </summary>
        public static DataRow Load (OleDbConnection conn, object ProjectGUID, object PropertyName) {
            try {
                return Load (conn, null, ProjectGUID, PropertyName);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Passes a null connection, so the core takes the transaction branch; a null transaction
        /// here would leave the core with neither.
        /// </summary>
        public static DataRow Load (OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            try {
                return Load (null, trans, ProjectGUID, PropertyName);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core lookup for one property: selects rows matching both key columns and returns the
        /// first, or null when none match.
        /// </summary>
        private static DataRow Load(OleDbConnection conn, OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            try {
                string SQL = String.Empty;

                SQL  = CommandStrings.Select;

                // Both keys are quoted literals passed through the object overload of SqlEncode,
                // which calls ToString and therefore throws on a null key; e.g. a PropertyName of
                // Client's Name has its quote replaced by CommandStrings.EscapedQuote before being
                // wrapped in single quotes.
                SQL += " WHERE [ProjectGUID]='" + ProjectPropertyData.SqlEncode (ProjectGUID) + "'";
                SQL += " AND [PropertyName]='" + ProjectPropertyData.SqlEncode (PropertyName) + "'";

                DataSet ds;
                // The transaction takes precedence: when trans is set, conn is not used even if it
                // was also passed.
                if (trans != null) {
                    ds = OleDbHelper.ExecuteDataset (trans, CommandType.Text, SQL);
                }
                else {
                    ds = OleDbHelper.ExecuteDataset (conn, CommandType.Text, SQL);
                }

                // Only Tables[0] is read, and if several rows matched, only row 0 is returned.
                if (ds.Tables[0].Rows.Count > 0) {
                    return ds.Tables[0].Rows[0];
                }
                else {
                    return null;
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region LoadAll

        /// <summary>
        /// Loads the whole table; the empty WhereClause tells the core to omit the WHERE keyword.
        /// </summary>
        public static DataSet LoadAll (string ConnectionString) {
            try {
                return ProjectPropertyData.LoadAll (ConnectionString, "");
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static DataSet LoadAll (OleDbTransaction trans) {
            try {
                // Passes an empty filter, so the whole table is read inside the caller's
                // transaction.
                return ProjectPropertyData.LoadAll (trans, "");
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static DataSet LoadAll (OleDbConnection conn) {
            try {
                // Passes an empty filter, so the whole table is read on the caller's open
                // connection.
                return ProjectPropertyData.LoadAll (conn, "");
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Opens and disposes a connection for this one query; the returned DataSet stays usable
        /// after the connection is gone.
        /// </summary>
        public static DataSet LoadAll (string ConnectionString, string WhereClause) {
            try {
                using (OleDbConnection conn = new OleDbConnection (ConnectionString)) {
                    conn.Open ();
                    return ProjectPropertyData.LoadAll (conn, WhereClause);
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static DataSet LoadAll (OleDbTransaction trans, string WhereClause) {
            try {
                return ProjectPropertyData.LoadAll (null, trans, WhereClause);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static DataSet LoadAll (OleDbConnection conn, string WhereClause) {
            try {
                return ProjectPropertyData.LoadAll (conn, null, WhereClause);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core for LoadAll: WhereClause is appended verbatim after WHERE with no escaping, so it
        /// must be a complete, already-escaped SQL condition; only the exact empty string omits the
        /// WHERE keyword.
        /// </summary>
        private static DataSet LoadAll (OleDbConnection conn, OleDbTransaction trans, string WhereClause) {
            try {
                string SQL = CommandStrings.Select;
                if (WhereClause != "")
                    SQL += " WHERE " + WhereClause;

                DataSet ds;
                if (trans != null) {
                    ds = OleDbHelper.ExecuteDataset (trans, CommandType.Text, SQL);
                }
                else {
                    ds = OleDbHelper.ExecuteDataset (conn, CommandType.Text, SQL);
                }

                // Returns the whole DataSet, unlike Load, which unwraps a single row.
                return ds;
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region LoadReader

        /// <summary>
        /// The connection is not in a using block because the returned reader still needs it open;
        /// CommandBehavior.CloseConnection closes it when the reader is closed, so the caller must
        /// close or dispose the reader to release it.
        /// </summary>
        public static OleDbDataReader LoadReader (string ConnectionString, object ProjectGUID, object PropertyName) {
            try {
                OleDbConnection conn = new OleDbConnection (ConnectionString);
                try {
                    conn.Open ();
                    string SQL = CommandStrings.Select;
                    SQL += " WHERE [ProjectGUID]='" + ProjectPropertyData.SqlEncode (ProjectGUID) + "'";
                    SQL += " AND [PropertyName]='" + ProjectPropertyData.SqlEncode (PropertyName) + "'";
                    // The key filter is built here, the same as in the core, so the command can be
                    // created directly with CloseConnection.
                    return new OleDbCommand (SQL, conn).ExecuteReader (CommandBehavior.CloseConnection);
                }
                catch {
                    // If Open or ExecuteReader fails, no reader owns the connection yet, so it is
                    // disposed here; the bare throw passes the exception unchanged to the outer
                    // catch for logging.
                    conn.Dispose ();
                    throw;
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Leaves the connection to the caller and goes through the private core instead of
        /// creating its own command.
        /// </summary>
        public static OleDbDataReader LoadReader (OleDbConnection conn, object ProjectGUID, object PropertyName) {
            try {
                return LoadReader (conn, null, ProjectGUID, PropertyName);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static OleDbDataReader LoadReader (OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            try {
                return LoadReader (null, trans, ProjectGUID, PropertyName);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core for the reader lookups: same key filter as Load, but returns a forward-only reader
        /// from OleDbHelper instead of a DataSet, and the caller must close it.
        /// </summary>
        private static OleDbDataReader LoadReader (OleDbConnection conn, OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            try {
                string SQL = String.Empty;

                SQL = CommandStrings.Select;

                SQL += " WHERE [ProjectGUID]='" + ProjectPropertyData.SqlEncode (ProjectGUID) + "'";
                SQL += " AND [PropertyName]='" + ProjectPropertyData.SqlEncode (PropertyName) + "'";

                OleDbDataReader dr;
                if (trans != null) {
                    dr = OleDbHelper.ExecuteReader (trans, CommandType.Text, SQL);
                }
                else {
                    dr = OleDbHelper.ExecuteReader (conn, CommandType.Text, SQL);
                }

                return dr;
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region LoadAllReader

        /// <summary>
        /// Reads the whole table through a reader that owns a new connection, via the
        /// connection-string overload with an empty filter.
        /// </summary>
        public static OleDbDataReader LoadAllReader (string ConnectionString) {
            try {
                return LoadAllReader (ConnectionString, "");
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static OleDbDataReader LoadAllReader (OleDbTransaction trans) {
            try {
                // Empty filter, so the reader covers the whole table inside the caller's
                // transaction.
                return LoadAllReader (trans, "");
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static OleDbDataReader LoadAllReader (OleDbConnection conn) {
            try {
                // Empty filter, so the reader covers the whole table on the caller's connection.
                return LoadAllReader (conn, "");
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Same connection ownership as LoadReader with a connection string: the connection closes
        /// with the reader and is disposed here only if opening or executing fails.
        /// </summary>
        public static OleDbDataReader LoadAllReader (string ConnectionString, string WhereClause) {
            try {
                OleDbConnection conn = new OleDbConnection (ConnectionString);
                try {
                    conn.Open ();
                    string SQL = CommandStrings.Select;
                    // As in LoadAll, only the exact empty string skips the WHERE, and the clause
                    // is used verbatim.
                    if (WhereClause != "")
                        SQL += " WHERE " + WhereClause;
                    return new OleDbCommand (SQL, conn).ExecuteReader (CommandBehavior.CloseConnection);
                }
                catch {
                    conn.Dispose ();
                    throw;
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static OleDbDataReader LoadAllReader (OleDbTransaction trans, string WhereClause) {
            try {
                return LoadAllReader (null, trans, WhereClause);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static OleDbDataReader LoadAllReader (OleDbConnection conn, string WhereClause) {
            try {
                return LoadAllReader (conn, null, WhereClause);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core for LoadAllReader on a caller's connection or transaction; WhereClause follows the
        /// same rule as in LoadAll.
        /// </summary>
        private static OleDbDataReader LoadAllReader (OleDbConnection conn, OleDbTransaction trans, string WhereClause) {
            try {
                string SQL = CommandStrings.Select;
                if (WhereClause != "")
                    SQL += " WHERE " + WhereClause;

                OleDbDataReader dr;
                if (trans != null) {
                    dr = OleDbHelper.ExecuteReader (trans, CommandType.Text, SQL);
                }
                else {
                    dr = OleDbHelper.ExecuteReader (conn, CommandType.Text, SQL);
                }

                return dr;
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region AddNew

        public static void AddNew (string ConnectionString, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            using (OleDbConnection conn = new OleDbConnection (ConnectionString)) {
                // Open runs outside the try, so a failure to open leaves the using block without
                // being logged by this method.
                conn.Open ();
                try {
                    AddNew (conn, null, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
                }
                catch (Exception ex) {
                    PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                    throw ex;
                }
            }
        }

        public static void AddNew (OleDbConnection conn, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                // Inserts on the caller's connection, which stays open and owned by the caller.
                AddNew (conn, null, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void AddNew (OleDbTransaction trans, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                // Null connection, so the core executes the insert through the transaction.
                AddNew (null, trans, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core insert: appends the column list from CommandStrings, closes it, then appends values
        /// in the same order (ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue)
        /// and a final bracket, so a new column must be added in both lists at matching positions.
        /// </summary>
        private static void AddNew (OleDbConnection conn, OleDbTransaction trans, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                string SQL = CommandStrings.Insert;
                OleDbDataAdapter da = new OleDbDataAdapter ();

                SQL += CommandStrings.InsertProjectGUID;
                SQL += CommandStrings.InsertPropertyName;
                SQL += CommandStrings.InsertLastUpdate;
                SQL += CommandStrings.InsertPropertyType;
                SQL += CommandStrings.InsertPropertyValue;
                // CloseBracket ends the column list; the first value then uses FirstValuePrefix or
                // FirstNullValue, which are distinct from the ValuePrefix and NullValue used for
                // later values.
                SQL += CommandStrings.CloseBracket;

                // A value counts as missing when it is null, DBNull or an empty string (&& binds
                // tighter than ||) and is written with the null constant; e.g. ProjectGUID ""
                // takes FirstNullValue, while "abc" becomes FirstValuePrefix + abc + ValueSuffix.
                if (ProjectGUID == null || ProjectGUID is System.DBNull && ProjectGUID == System.DBNull.Value || ProjectGUID is string && ProjectGUID.ToString() == "")
                    SQL += CommandStrings.FirstNullValue;
                else
                    SQL += CommandStrings.FirstValuePrefix + ProjectPropertyData.SqlEncode (ProjectGUID.ToString()) + CommandStrings.ValueSuffix;

                // PropertyName uses the same missing-value test but the later-value prefix and
                // null constant.
                if (PropertyName == null || PropertyName is System.DBNull && PropertyName == System.DBNull.Value || PropertyName is string && PropertyName.ToString() == "")
                    SQL += CommandStrings.NullValue;
                else
                    SQL += CommandStrings.ValuePrefix + ProjectPropertyData.SqlEncode (PropertyName.ToString()) + CommandStrings.ValueSuffix;

                // The LastUpdate column is filled from System.DateTime.Now at the moment of the
                // insert, formatted with CommandStrings.SqlDateTime through MakeSqlServerDate.
                SQL += CommandStrings.ValuePrefix + ProjectPropertyData.MakeSqlServerDate (System.DateTime.Now) + CommandStrings.ValueSuffix;

                if (PropertyType == null || PropertyType is System.DBNull && PropertyType == System.DBNull.Value || PropertyType is string && PropertyType.ToString() == "")
                    SQL += CommandStrings.NullValue;
                else
                    SQL += CommandStrings.ValuePrefix + ProjectPropertyData.SqlEncode (PropertyType.ToString()) + CommandStrings.ValueSuffix;

                // Non-string values are stored through ToString, e.g. an int 42 becomes the text
                // 42 between ValuePrefix and ValueSuffix.
                if (PropertyValue == null || PropertyValue is System.DBNull && PropertyValue == System.DBNull.Value || PropertyValue is string && PropertyValue.ToString() == "")
                    SQL += CommandStrings.NullValue;
                else
                    SQL += CommandStrings.ValuePrefix + ProjectPropertyData.SqlEncode (PropertyValue.ToString()) + CommandStrings.ValueSuffix;

                SQL += CommandStrings.CloseBracket;

                // The affected-row count is not read; success means only that the statement ran
                // without an exception.
                if (trans != null)
                    OleDbHelper.ExecuteNonQuery (trans, CommandType.Text, SQL);
                else
                    OleDbHelper.ExecuteNonQuery (conn, CommandType.Text, SQL);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region Update

        public static void Update (string ConnectionString, object OldProjectGUID, object OldPropertyName, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                // Opens and disposes a connection for this single update.
                using (OleDbConnection conn = new OleDbConnection (ConnectionString)) {
                    conn.Open ();
                    Update (conn, null, OldProjectGUID, OldPropertyName, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void Update (OleDbConnection conn, object OldProjectGUID, object OldPropertyName, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                // Updates on the caller's connection, which stays open afterwards.
                Update (conn, null, OldProjectGUID, OldPropertyName, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void Update (OleDbTransaction trans, object OldProjectGUID, object OldPropertyName, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                // Null connection, so the core executes the update through the transaction.
                Update (null, trans, OldProjectGUID, OldPropertyName, ProjectGUID, PropertyName, LastUpdate, PropertyType, PropertyValue);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core update: sets all five columns from the new values and filters on the old key pair,
        /// so the key itself can change; e.g. OldPropertyName Color with PropertyName Colour
        /// renames that project's property.
        /// </summary>
        private static void Update (OleDbConnection conn, OleDbTransaction trans, object OldProjectGUID, object OldPropertyName, object ProjectGUID, object PropertyName, object LastUpdate, object PropertyType, object PropertyValue) {
            try {
                string SQL = CommandStrings.Update;

                // Missing values (null, DBNull or empty string) use the matching Set...Null
                // constant; others are escaped and closed with ValueSuffix.
                if (ProjectGUID == null || ProjectGUID is System.DBNull && ProjectGUID == System.DBNull.Value || ProjectGUID is string && ProjectGUID.ToString() == "")
                    SQL += CommandStrings.SetProjectGUIDNull;
                else
                    SQL += CommandStrings.SetProjectGUID + ProjectPropertyData.SqlEncode (ProjectGUID.ToString()) + CommandStrings.ValueSuffix;

                if (PropertyName == null || PropertyName is System.DBNull && PropertyName == System.DBNull.Value || PropertyName is string && PropertyName.ToString() == "")
                    SQL += CommandStrings.SetPropertyNameNull;
                else
                    SQL += CommandStrings.SetPropertyName + ProjectPropertyData.SqlEncode (PropertyName.ToString()) + CommandStrings.ValueSuffix;

                if (LastUpdate == null || LastUpdate is System.DBNull && LastUpdate == System.DBNull.Value || LastUpdate is string && LastUpdate.ToString() == "")
                    SQL += CommandStrings.SetLastUpdateNull;
                else {
                    try {
                        // A boxed DateTime unboxes and is formatted with SqlDateTime; any other
                        // type throws InvalidCastException here and the catch treats the value as
                        // text.
                        DateTime dt = (DateTime) LastUpdate;
                        SQL += CommandStrings.SetLastUpdate + dt.ToString(CommandStrings.SqlDateTime) + CommandStrings.ValueSuffix;
                    }
                    catch {
                        // Text goes through MakeSqlServerDate(string), which tries the
                        // StringDateTime pattern and then DateTime.Parse; text that neither
                        // accepts throws FormatException to the outer handler.
                        SQL += CommandStrings.SetLastUpdate + ProjectPropertyData.MakeSqlServerDate (LastUpdate.ToString()) + CommandStrings.ValueSuffix;
                    }
                }

                if (PropertyType == null || PropertyType is System.DBNull && PropertyType == System.DBNull.Value || PropertyType is string && PropertyType.ToString() == "")
                    SQL += CommandStrings.SetPropertyTypeNull;
                else
                    SQL += CommandStrings.SetPropertyType + ProjectPropertyData.SqlEncode (PropertyType.ToString()) + CommandStrings.ValueSuffix;

                if (PropertyValue == null || PropertyValue is System.DBNull && PropertyValue == System.DBNull.Value || PropertyValue is string && PropertyValue.ToString() == "")
                    SQL += CommandStrings.SetPropertyValueNull;
                else
                    SQL += CommandStrings.SetPropertyValue + ProjectPropertyData.SqlEncode (PropertyValue.ToString()) + CommandStrings.ValueSuffix;

                // The old key pair, not the new one, identifies the row; a null old key throws in
                // SqlEncode, and the affected-row count is not checked when no row matches.
                SQL += " WHERE [ProjectGUID]='" + ProjectPropertyData.SqlEncode (OldProjectGUID) + "'";
                SQL += " AND [PropertyName]='" + ProjectPropertyData.SqlEncode (OldPropertyName) + "'";

                if (trans != null)
                    OleDbHelper.ExecuteNonQuery (trans, CommandType.Text, SQL);
                else
                    OleDbHelper.ExecuteNonQuery (conn, CommandType.Text, SQL);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;        
            }
        }
        #endregion

        #region Delete

        public static void Delete (string ConnectionString, object ProjectGUID, object PropertyName) {
            try {
                // Opens and disposes a connection for this single delete.
                using (OleDbConnection conn = new OleDbConnection (ConnectionString)) {
                    conn.Open ();
                    Delete (conn, null, ProjectGUID, PropertyName);
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void Delete (OleDbConnection conn, object ProjectGUID, object PropertyName) {
            try {
                // Deletes on the caller's connection, which stays open afterwards.
                Delete (conn, null, ProjectGUID, PropertyName);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void Delete (OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            try {
                // Null connection, so the core executes the delete through the transaction.
                Delete (null, trans, ProjectGUID, PropertyName);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        /// <summary>
        /// Core delete: removes rows matching both keys; the affected-row count is not checked, so
        /// a key with no match returns normally.
        /// </summary>
        private static void Delete (OleDbConnection conn, OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            try {
                string SQL = CommandStrings.Delete;
                SQL = SQL + " WHERE [ProjectGUID]='" + ProjectPropertyData.SqlEncode (ProjectGUID) + "'";
                SQL = SQL + " AND [PropertyName]='" + ProjectPropertyData.SqlEncode (PropertyName) + "'";

                if (trans != null)
                    OleDbHelper.ExecuteNonQuery (trans, CommandType.Text, SQL);
                else
                    OleDbHelper.ExecuteNonQuery (conn, CommandType.Text, SQL);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region DeleteAll

        public static void DeleteAll (string ConnectionString) {
            try {
                using (OleDbConnection conn = new OleDbConnection (ConnectionString)) {
                    conn.Open ();
                    // Removes every row on a connection opened and disposed here.
                    DeleteAll (conn, null);
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void DeleteAll (OleDbConnection conn) {
            try {
                // Removes every row on the caller's connection.
                DeleteAll (conn, null);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        public static void DeleteAll (OleDbTransaction trans) {
            try {
                // Removes every row inside the caller's transaction.
                DeleteAll (null, trans);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }

        private static void DeleteAll (OleDbConnection conn, OleDbTransaction trans) {
            try {
                // No WHERE clause is added, so the statement removes every row that
                // CommandStrings.Delete targets.
                string SQL = CommandStrings.Delete;

                if (trans != null)
                    OleDbHelper.ExecuteNonQuery (trans, CommandType.Text, SQL);
                else
                    OleDbHelper.ExecuteNonQuery (conn, CommandType.Text, SQL);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region DeleteAllByProject

        /// <summary>
        /// Only a transaction overload exists, and trans goes straight to OleDbHelper. Removes
        /// every property of one project, whatever its PropertyName.
        /// </summary>
        public static void DeleteAllByProject (OleDbTransaction trans, object ProjectGUID) {
            try {
                string SQL = CommandStrings.Delete;
                SQL = SQL + " WHERE [ProjectGUID]='" + ProjectPropertyData.SqlEncode (ProjectGUID) + "'";

                OleDbHelper.ExecuteNonQuery (trans, CommandType.Text, SQL);
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region RecordExists

        /// <summary>
        /// Existence test on the key pair: one Read returning true means at least one row matched.
        /// </summary>
        public static bool RecordExists (string ConnectionString, object ProjectGUID, object PropertyName) {
            bool rtn = false;
            try {
                OleDbDataReader dr = LoadReader (ConnectionString, ProjectGUID, PropertyName);
                if (dr.Read())
                    rtn = true;

                // Closing this reader also closes the connection LoadReader opened, through
                // CommandBehavior.CloseConnection.
                dr.Close();
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
            return rtn;
        }

        /// <summary>
        /// Same test on a caller-owned connection, going through the private reader core.
        /// </summary>
        public static bool RecordExists (OleDbConnection conn, object ProjectGUID, object PropertyName) {
            bool rtn = false;
            try {
                OleDbDataReader dr = LoadReader (conn, ProjectGUID, PropertyName);
                if (dr.Read())
                    rtn = true;

                dr.Close();
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
            return rtn;
        }

        public static bool RecordExists (OleDbTransaction trans, object ProjectGUID, object PropertyName) {
            bool rtn = false;
            try {
                // Same test inside the caller's transaction.
                OleDbDataReader dr = LoadReader (trans, ProjectGUID, PropertyName);
                if (dr.Read())
                    rtn = true;

                dr.Close();
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
            return rtn;
        }
        #endregion
            
        #region Changed
        /// <summary>
        /// Replays pending DataSet changes against the database one row at a time.
        /// </summary>
        public static void ApplyChanges (string ConnectionString, DataSet dsChanges) {
            try {

                DataTable tbl1 = dsChanges.Tables[0];
                // Only the first table is replayed, in index order; Unchanged rows match no
                // branch, and RowState is not reset here, so a second call replays the same
                // changes.
                for (int i=0;i<tbl1.Rows.Count;i++) {
                    DataRow dr = tbl1.Rows[i];
                    if (dr.RowState == System.Data.DataRowState.Added) {
                        // Each call uses the connection-string overload, so every row runs on its
                        // own new connection with no shared transaction; if a row fails, rows
                        // already applied stay written and later rows are not visited.
                        AddNew (ConnectionString, dr[CommandStrings.ProjectGUIDField], dr[CommandStrings.PropertyNameField], dr[CommandStrings.LastUpdateField], dr[CommandStrings.PropertyTypeField], dr[CommandStrings.PropertyValueField]);
                    }
                    else if (dr.RowState == System.Data.DataRowState.Deleted) {
                        // A deleted row's current values cannot be read in ADO.NET, so the keys
                        // come from DataRowVersion.Original.
                        Delete (ConnectionString, dr[CommandStrings.ProjectGUIDField,DataRowVersion.Original], dr[CommandStrings.PropertyNameField,DataRowVersion.Original]);
                    }
                    else if (dr.RowState == System.Data.DataRowState.Modified) {
                        // Original keys locate the stored row and Current values replace it, which
                        // lets Update change the key columns.
                        Update (ConnectionString, dr[CommandStrings.ProjectGUIDField,DataRowVersion.Original], dr[CommandStrings.PropertyNameField,DataRowVersion.Original], dr[CommandStrings.ProjectGUIDField,DataRowVersion.Current], dr[CommandStrings.PropertyNameField,DataRowVersion.Current], dr[CommandStrings.LastUpdateField,DataRowVersion.Current], dr[CommandStrings.PropertyTypeField,DataRowVersion.Current], dr[CommandStrings.PropertyValueField, DataRowVersion.Current]);
                    }
                }
            }
            catch (Exception ex) {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException (ex);
                throw ex;
            }
        }
        #endregion

        #region Utility
        /// <summary>
        /// Calls ToString first, so a null argument throws NullReferenceException, then replaces
        /// each single quote with CommandStrings.EscapedQuote. The overload is chosen by static
        /// type: object-typed keys land here.
        /// </summary>
        public static string SqlEncode (object ObjectValue) {
            string rtn = ObjectValue.ToString();
            return rtn.Replace ("'", CommandStrings.EscapedQuote);
        }

        public static string SqlEncode (string StringValue) {
            // Same quote escaping for strings, used for the ToString results in AddNew and Update;
            // a null string throws on Replace.
            return StringValue.Replace ("'", CommandStrings.EscapedQuote);
        }

        public static string SqlEncode (System.DateTime DateValue) {
            // DateTime values are not escaped but formatted with SqlEncodeDateFormat; this
            // overload is reached only when the argument's static type is DateTime.
            return DateValue.ToString (CommandStrings.SqlEncodeDateFormat);
        }

        public static string MakeSqlServerDate (System.DateTime DateToConvert) {
            // Formats with CommandStrings.SqlDateTime, the same pattern Update uses for boxed
            // DateTime values.
            return DateToConvert.ToString (CommandStrings.SqlDateTime);
        }

        public static string MakeSqlServerDate (string DateToConvert) {
            try {
                // Tries the exact StringDateTime pattern first; the null provider means the
                // current culture.
                return MakeSqlServerDate (System.DateTime.ParseExact (DateToConvert, CommandStrings.StringDateTime, null));
            }
            catch {
                // Falls back to DateTime.Parse, whose FormatException is not caught here and
                // reaches the caller.
                return MakeSqlServerDate (System.DateTime.Parse (DateToConvert));
            }
        }

        public static string MakeSqlServerDateOnly (System.DateTime DateToConvert) {
            // Formats with CommandStrings.SqlDateWhere; nothing in this class calls it.
            return DateToConvert.ToString (CommandStrings.SqlDateWhere);
        }
        #endregion
    }
}
