using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;

namespace PelnoBex.BaseServices.SQLRepository
{
	/// <summary>
	/// The DataDictionaryData class provides static methods that handle the connectivity
	/// between the entity layer and the SQL layer.
	/// </summary>	
	public class DataDictionaryData
	{
		#region Constructor

		private DataDictionaryData(){}
        #endregion
		#region Load methods
		/// <summary>
		/// Gets an ADO.NET DataRow based on its unique key.
		/// </summary>
        /// <param name="ColumnName">The data structure containing the unique key</param>
        /// <param name="ConnectionString">The database connection string</param>
        /// <returns>An ADO.NET DataRow object containing the requested data</returns>
		public static DataRow Load(string ConnectionString,object ColumnName)
		{
            try
            {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    return Load(conn, (OleDbTransaction)null, ColumnName);
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Gets an ADO.NET DataRow based on its unique key.
		/// </summary>
		/// <param name="ColumnName">The data structure containing the unique key</param>
		/// <param name="conn">An open database connection</param>
		/// <returns>An ADO.NET DataRow object containing the requested data</returns>
		public static DataRow Load(OleDbConnection conn,object ColumnName)
		{
            try
            {
                return Load(conn, (OleDbTransaction)null, ColumnName);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }

		}

		/// <summary>
		/// Gets an ADO.NET DataRow based on its unique key.
		/// </summary>
		/// <param name="ColumnName">The data structure containing the unique key</param>
		/// <param name="trans">The current database transaction</param>
		/// <returns>An ADO.NET DataRow object containing the requested data</returns>
		public static DataRow Load(OleDbTransaction trans,object ColumnName)
		{
            try
            {
                return Load((OleDbConnection)null, trans, ColumnName);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static DataRow Load(OleDbConnection conn, OleDbTransaction trans, object ColumnName)
        {
            try
            {
                string sql = SQLStatements.SelectNode;
                sql += SQLStatements.Where + SqlEncode(ColumnName) + SQLStatements.CommonEnd;
                DataSet ds;
                if (trans != null)
                {
                    ds = OleDbHelper.ExecuteDataset(trans, CommandType.Text, sql);
                }
                else
                {
                    ds = OleDbHelper.ExecuteDataset(conn, CommandType.Text, sql);
                }
                if (ds.Tables[0].Rows.Count != 0)
                {
                    return ds.Tables[0].Rows[0];
                }
                return null;
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
		#endregion

		#region LoadAll methods
		/// <summary>
        /// Gets an ADO.NET DataSet with all the rows.
		/// </summary>
        /// <param name="ConnectionString">The database connection string</param>
        /// <returns>An ADO.NET DataSet object containing the requested data</returns>
		public static DataSet LoadAll(string ConnectionString)
		{
            try
            {
                return LoadAll(ConnectionString, "");
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataSet with all the rows.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
		/// <returns>An ADO.NET DataSet object containing the requested data</returns>
		public static DataSet LoadAll(OleDbTransaction trans)
		{
            try
            {
                return LoadAll(trans, "");
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataSet with all the rows.
		/// </summary>
		/// <param name="conn">An open database connection</param>
		/// <returns>An ADO.NET DataSet object containing the requested data</returns>
		public static DataSet LoadAll(OleDbConnection conn)
		{
            try
            {
                return LoadAll(conn, "");
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Gets an ADO.NET DataSet based on the additional criteria.
		/// </summary>
		/// <param name="ConnectionString">The database connection string</param>
		/// <param name="WhereClause">The WHERE clause of the SQL statement</param>
		/// <returns>An ADO.NET DataSet object containing the requested data</returns>
		public static DataSet LoadAll(string ConnectionString,string WhereClause)
		{
            try
            {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    return LoadAll(conn, WhereClause);
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataSet based on the additional criteria.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
		/// <param name="WhereClause">The WHERE clause of the SQL statement</param>
		/// <returns>An ADO.NET DataSet object containing the requested data</returns>
		public static DataSet LoadAll(OleDbTransaction trans,string WhereClause)
		{
            try
            {
                return LoadAll((OleDbConnection)null, trans, WhereClause);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataSet based on the additional criteria.
		/// </summary>
		/// <param name="conn">An open database connection</param>
		/// <param name="WhereClause">The WHERE clause of the SQL statement</param>
		/// <returns>An ADO.NET DataSet object containing the requested data</returns>
		public static DataSet LoadAll(OleDbConnection conn,string WhereClause)
		{
            try
            {
                return LoadAll(conn, (OleDbTransaction)null, WhereClause);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static DataSet LoadAll(OleDbConnection conn, OleDbTransaction trans, string WhereClause)
        {
            try
            {
                string sql = SQLStatements.SelectNode;
                if (WhereClause != "")
                {
                    sql += SQLStatements.Different + WhereClause;
                }
                DataSet ds;
                if (trans != null)
                {
                    ds = OleDbHelper.ExecuteDataset(trans, CommandType.Text, sql);
                }
                else
                {
                    ds = OleDbHelper.ExecuteDataset(conn, CommandType.Text, sql);
                }
                return ds;
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
		#endregion

		#region LoadReader methods
		/// <summary>
		/// Gets an ADO.NET Data Reader based on the parameters provided.
		/// </summary>
		/// <param name="ColumnName">The unique key</param>
		/// <param name="ConnectionString">The database connection string</param>
		/// <returns>An ADO.NET Data Reader </returns>
		
		public static OleDbDataReader LoadReader(string ConnectionString,object ColumnName)
		{
            try
            {
                OleDbConnection conn = new OleDbConnection(ConnectionString);
                try
                {
                    conn.Open();
                    return LoadReader(conn, (OleDbTransaction)null, ColumnName);
                }
                catch
                {
                    conn.Dispose();
                    throw;
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		
		/// <summary>
		/// Gets an ADO.NET Data Reader based on the parameters provided.
		/// </summary>
		/// <param name="ColumnName">The unique key</param>
		/// <param name="conn">An open database connection</param>
		/// <returns>An ADO.NET Data Reader </returns>
		public static OleDbDataReader LoadReader(OleDbConnection conn,object ColumnName)
		{
            try
            {
                return LoadReader(conn, (OleDbTransaction)null, ColumnName);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Gets an ADO.NET Data Reader based on the parameters provided.
		/// </summary>
		/// <param name="ColumnName">The unique key</param>
		/// <param name="trans">The current database transaction</param>
		/// <returns>An ADO.NET Data Reader </returns>
		public static OleDbDataReader LoadReader(OleDbTransaction trans,object ColumnName)
		{
            try
            {
                return LoadReader((OleDbConnection)null, trans, ColumnName);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static OleDbDataReader LoadReader(OleDbConnection conn, OleDbTransaction trans,object ColumnName)
        {
            try 
            {
                string sql = SQLStatements.SelectNode;
                sql += SQLStatements.Where + SqlEncode(ColumnName) + SQLStatements.CommonEnd;
                OleDbDataReader dr;
                if(trans != null)
                {
                    dr = OleDbHelper.ExecuteReader(trans, CommandType.Text, sql);
                }
                else
                {
                    dr = OleDbHelper.ExecuteReader(conn, CommandType.Text, sql);
                }
                return dr;
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
		#endregion

		#region LoadReaderAll methods
		/// <summary>
		/// Gets an ADO.NET DataReader over all the rows of the table.
		/// </summary>
		/// <param name="ConnectionString">The database connection string</param>
		/// <returns>An ADO.NET Data Reader</returns>
		public static OleDbDataReader LoadAllReader(string ConnectionString)
		{
            try
            {
                return LoadAllReader(ConnectionString, "");
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataReader over all the rows of the table.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
		/// <returns>An ADO.NET Data Reader</returns>
		public static OleDbDataReader LoadAllReader(OleDbTransaction trans)
		{
            try
            {
                return LoadAllReader(trans, "");
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataReader over all the rows of the table.
		/// </summary>
		/// <param name="conn">An open database connection</param>
		/// <returns>An ADO.NET Data Reader</returns>
		public static OleDbDataReader LoadAllReader(OleDbConnection conn)
		{
            try
            {
                return LoadAllReader(conn, "");
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataReader from the database based on the additional criteria.
		/// </summary>
		/// <param name="ConnectionString">The database connection string</param>
		/// <param name="WhereClause">The WHERE clause of the SQL statement</param>
		/// <returns>An ADO.NET Data Reader</returns>
		public static OleDbDataReader LoadAllReader(string ConnectionString,string WhereClause)
		{
            try
            {
                OleDbConnection conn = new OleDbConnection(ConnectionString);
                try
                {
                    conn.Open();
                    return LoadAllReader(conn, WhereClause);
                }
                catch
                {
                    conn.Dispose();
                    throw;
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataReader from the database based on the additional criteria.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
		/// <param name="WhereClause">The WHERE clause of the SQL statement</param>
		/// <returns>An ADO.NET Data Reader</returns>
		public static OleDbDataReader LoadAllReader(OleDbTransaction trans,string WhereClause)
		{
            try
            {
                return LoadAllReader((OleDbConnection)null, trans, WhereClause);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Gets an ADO.NET DataReader from the database based on the additional criteria.
		/// </summary>
		/// <param name="conn">An open database connection</param>
		/// <param name="WhereClause">The WHERE clause of the SQL statement</param>
		/// <returns>An ADO.NET Data Reader</returns>
		public static OleDbDataReader LoadAllReader(OleDbConnection conn,string WhereClause)
		{
            try
            {
                return LoadAllReader(conn, (OleDbTransaction)null, WhereClause);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static OleDbDataReader LoadAllReader(OleDbConnection conn, OleDbTransaction trans, string WhereClause)
        {
            try
            {
                string sql = SQLStatements.SelectNode;
                if (WhereClause != "")
                {
                    sql += SQLStatements.Different + WhereClause;
                }
                OleDbDataReader dr;
                if (trans != null)
                {
                    dr = OleDbHelper.ExecuteReader(trans, CommandType.Text, sql);
                }
                else
                {
                    dr = OleDbHelper.ExecuteReader(conn, CommandType.Text, sql);
                }
                return dr;
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
		#endregion
        #region Add methods
		/// <summary>
		/// Executes the INSERT statement that will add a new item to the database table.
		/// </summary>
        /// <param name="ColumnName"></param>
        /// <param name="Description"></param>
		/// <param name="ConnectionString">The database connection string</param>
		public static void AddNew(string ConnectionString,object ColumnName, object Description)
		{
            using (OleDbConnection conn = new OleDbConnection(ConnectionString))
            {
                conn.Open();
                try
                {
                    AddNew(conn, null, ColumnName, Description);
                }
                catch (Exception Ex)
                {
                    PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                    throw Ex;
                }
            }		}

		/// <summary>
		/// Executes the INSERT statement that will add a new item to the database table.
		/// </summary>
        /// <param name="ColumnName"></param>
        /// <param name="Description"></param>
		/// <param name="conn">An open database connection</param>
		public static void AddNew(OleDbConnection conn,object ColumnName, object Description)
		{
            try
            {
                AddNew(conn, null, ColumnName, Description);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Executes the INSERT statement that will add a new item to the database table.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
        /// <param name="ColumnName"></param>
        /// <param name="Description"></param>
        public static void AddNew(OleDbTransaction trans, object ColumnName, object Description)
		{
            try
            {
                AddNew(null, trans, ColumnName, Description);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static void AddNew(OleDbConnection conn, OleDbTransaction trans, object ColumnName, object Description)
        {
            try
            {
                string sql = SQLStatements.Insert;
                sql += SQLStatements.CommonBegin;
                sql += SQLStatements.ColumnName;
                sql += SQLStatements.EndString;
                if (ColumnName == null || ColumnName is DBNull && (DBNull)ColumnName == DBNull.Value || ColumnName is string && (string)ColumnName == "")
                {
                    sql += SQLStatements.SqlNull;
                }
                else
                {
                    sql += SQLStatements.CommonQuote + SqlEncode(ColumnName.ToString()) + SQLStatements.Quote;
                }
                if (Description == null || Description is DBNull && (DBNull)Description == DBNull.Value || Description is string && (string)Description == "")
                {
                    sql += SQLStatements.DescriptionNull;
                }
                else
                {
                    sql += SQLStatements.DescriptionQuote + SqlEncode(Description.ToString()) + SQLStatements.Quote;
                }
                sql += SQLStatements.EndString;
                if (trans != null)
                {
                    //Execute non-query
                    OleDbHelper.ExecuteNonQuery(trans, CommandType.Text, sql);
                }
                else
                {
                    //Execute non-query
                    OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sql);
                }
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
	#endregion

		#region Update methods
        /// <summary>
		/// Executes the UPDATE statement that will update the information of an item in the database table.
        /// </summary>
        /// <param name="ConnectionString">The database connection string</param>
		public static void Update(string ConnectionString,object OldColumnName,object ColumnName, object Description)
		{ 
            try
            {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    Update(conn, (OleDbTransaction)null, OldColumnName, ColumnName, Description);
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Executes the UPDATE statement that will update the information of an item in the database table.
		/// </summary>
        /// <param name="conn">An open database connection</param>
		public static void Update(OleDbConnection conn,object OldColumnName,object ColumnName, object Description)
		{
            try
            {
                Update(conn, (OleDbTransaction)null, OldColumnName, ColumnName, Description);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Executes the UPDATE statement that will update the information of an item in the database table.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
        public static void Update(OleDbTransaction trans, object OldColumnName, object ColumnName, object Description)
		{
            try
            {
                Update((OleDbConnection)null, trans, OldColumnName, ColumnName, Description);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static void Update(OleDbConnection conn, OleDbTransaction trans, object OldColumnName, object ColumnName, object Description)
        {
            try
            {
                string sql = SQLStatements.Update;
                if (ColumnName == null || ColumnName is DBNull && (DBNull)ColumnName == DBNull.Value || ColumnName is string && (string)ColumnName == "")
                {
                    sql += SQLStatements.UpdateColumnNameNull;
                }
                else
                {
                    sql += SQLStatements.UpdateColumnNameIn + SqlEncode(ColumnName.ToString()) + SQLStatements.Quote;
                }
                if (Description == null || Description is DBNull && (DBNull)Description == DBNull.Value || Description is string && (string)Description == "")
                {
                    sql += SQLStatements.UpdateDescriptionNull;
                }
                else
                {
                    sql += SQLStatements.UpdateDescriptionIn + SqlEncode(Description.ToString()) + SQLStatements.Quote;
                }
                sql += SQLStatements.Where + SqlEncode(OldColumnName) + SQLStatements.CommonEnd;
                if (trans != null)
                {
                    OleDbHelper.ExecuteNonQuery(trans, CommandType.Text, sql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sql);
                }
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
		#endregion

		#region Delete methods
		/// <summary>
		/// Executes the DELETE statement that will delete items from the database table.
		/// </summary>
        /// <param name="ColumnName">The data structure containing the unique key</param>
		/// <param name="ConnectionString">The database connection string</param>
		public static void Delete(string ConnectionString,object ColumnName)
		{
            try
            {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    Delete(conn, (OleDbTransaction)null, ColumnName);
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Executes the DELETE statement that will delete items from the database table.
		/// </summary>
		/// <param name="ColumnName">The data structure containing the unique key</param>
		/// <param name="conn">An open database connection</param>
		public static void Delete(OleDbConnection conn, object ColumnName)
		{
            try
            {
                Delete(conn, (OleDbTransaction)null, ColumnName);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		/// <summary>
		/// Executes the DELETE statement that will delete items from the database table.
		/// </summary>
		/// <param name="ColumnName">The data structure containing the unique key</param>
		/// <param name="trans">The current database transaction</param>
		public static void Delete(OleDbTransaction trans, object ColumnName)
		{
            try
            {
                Delete((OleDbConnection)null, trans, ColumnName);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

        private static void Delete(OleDbConnection conn, OleDbTransaction trans, object ColumnName)
        {
            try
            {
                string sql = SQLStatements.Delete;
                sql += SQLStatements.Where + SqlEncode(ColumnName) + SQLStatements.CommonEnd;

                if (trans != null)
                {
                    OleDbHelper.ExecuteNonQuery(trans, CommandType.Text, sql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sql);
                }
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
        }
		#endregion

		#region DeleteAll methods
		/// <summary>
		/// Executes the DELETE statement that will delete all the items from 
		/// the specific database table.
		/// </summary>
		/// <param name="ConnectionString">The database connection string</param>
		public static void DeleteAll(string ConnectionString)
		{
            try
            {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    DeleteAll(conn, (OleDbTransaction)null);
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Executes the DELETE statement that will delete all the items from the
		/// specific database table.
		/// </summary>
		/// <param name="conn">An open database connection</param>
		public static void DeleteAll(OleDbConnection conn)
		{
            try
            {
                DeleteAll(conn, (OleDbTransaction)null);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		/// <summary>
		/// Executes the DELETE statement that will delete all the items from the
		/// specific database table.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
		public static void DeleteAll(OleDbTransaction trans)
		{
            try
            {
                DeleteAll((OleDbConnection)null, trans);
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}

		private static void DeleteAll(OleDbConnection conn, OleDbTransaction trans)
		{
            try
            {
                string sql = SQLStatements.Delete;
                if (trans != null)
                {
                    OleDbHelper.ExecuteNonQuery(trans, CommandType.Text, sql);
                }
                else
                {
                    OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sql);
                }
            }
            catch (Exception ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
                throw ex;
            }
		}
		#endregion

		#region RecordExists methods
		/// <summary>
		/// Checks if the required object exists as a DataRow in the database.
		/// </summary>
		/// <param name="ConnectionString">The database connection string</param>
		/// <param name="ColumnName">The unique key</param>
		/// <returns>Boolean value to indicate if the record exists in the database</returns>
		
		public static bool RecordExists(string ConnectionString, object ColumnName)
		{
			bool ret = false;
            
            try
            {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    OleDbDataReader dr = LoadReader(conn, ColumnName);
                    if (dr.Read()) 
                    {
                        ret = true;
                    }
                    dr.Close();
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
			return ret;
		}
		/// <summary>
		/// Checks if the required object exists as a DataRow in the database.
		/// </summary>
		/// <param name="conn">An open database connection</param>
		/// <param name="ColumnName">The unique key</param>
		/// <returns>Boolean value to indicate if the record exists in the database</returns>
		public static bool RecordExists(OleDbConnection conn,object ColumnName)
		{
            bool ret = false;

            try
            {
                OleDbDataReader dr = LoadReader(conn, ColumnName);
                if (dr.Read())
                {
                    ret = true;
                }
                dr.Close();
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }			
            return ret;
		}
		/// <summary>
		/// Checks if the required object exists as a DataRow in the database.
		/// </summary>
		/// <param name="trans">The current database transaction</param>
		/// <param name="ColumnName">The unique key</param>
		/// <returns>Boolean value to indicate if the record exists in the database</returns>
		public static bool RecordExists(OleDbTransaction trans,object ColumnName)
		{
			bool ret = false;
            
            try
            {

                OleDbDataReader dr = LoadReader(trans, ColumnName);
                if (dr.Read()) 
                {
                    ret = true;
                }
                dr.Close();
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }			
            return ret;
		}
		#endregion

		#region ApplyChanges methods
		/// <summary>
		/// Applies the added, deleted and modified rows of the first table to the database.
		/// </summary>
		/// <param name="ConnectionString">The database connection string</param>
		/// <param name="dsChanges">The DataSet containing the modifications</param>
		public static void ApplyChanges(string ConnectionString, DataSet dsChanges)
		{
            try
            {
                DataTable dt = dsChanges.Tables[0];
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    DataRow dr = dt.Rows[i];

                    if (dr.RowState == DataRowState.Added)
                    {
                        AddNew(ConnectionString, dr[SQLKeys.ColumnName()], dr[SQLKeys.Description()]);
                    }
                    else if (dr.RowState == DataRowState.Deleted)
                    {
                        Delete(ConnectionString, dr[SQLKeys.ColumnName(), DataRowVersion.Original]);
                    }
                    else if (dr.RowState == DataRowState.Modified)
                    {
                        Update(ConnectionString, dr[SQLKeys.ColumnName(), DataRowVersion.Original], dr[SQLKeys.ColumnName(), DataRowVersion.Current],
                                                       dr[SQLKeys.Description(), DataRowVersion.Current]);
                    }
                }
            }
            catch (Exception Ex)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(Ex);
                throw Ex;
            }
		}
		#endregion

		#region Helper methods
		/// <summary>
		/// This method takes object value and method 
		/// will transfer all relevant quotes into double ones
		/// for keeping their place in database
		/// </summary>
        /// <param name="ObjectValue">Model data that needs to be encoded</param>
        /// <returns>The encoded string</returns>
        public static string SqlEncode(object ObjectValue)
		{
            string objectString = ObjectValue.ToString();
            return objectString.Replace( SQLStatements.SQLChar,SQLStatements.DoubleSQLChar );
		}
		/// <summary>
		/// This method takes string value and method 
		/// will transfer all relevant quotes into double ones
		/// for keeping their place in database
		/// </summary>
        /// <param name="StringValue">Model data that needs to be encoded</param>
        /// <returns>The encoded string</returns>
        public static string SqlEncode(string StringValue)
		{
            return StringValue.Replace(SQLStatements.SQLChar, SQLStatements.DoubleSQLChar);
		}

        /// <summary>
        /// Formats a date in the SQL Express date format.
        /// </summary>
        /// <returns>The passed date in SQL Express Date Format</returns>
        public static string SqlEncode(DateTime DateValue)
        {
            return DateValue.ToString(SQLStatements.SQLEXPRESSDATEFORMAT);
        }
        #region Date Conversion Helpers
        /// <summary>
        /// Converts Date to SQL Server Format
        /// </summary>
        /// <returns>The date in SQL Server Format</returns>
        public static string MakeSqlServerDate(DateTime DateToConvert)
        {
            return DateToConvert.ToString(SQLKeys.SQLServerDateFormat());
        }
        /// <summary>
        /// Converts Date to SQL Server Format
        /// </summary>
        /// <returns>The date in SQL Server Format</returns>
        public static string MakeSqlServerDate(string DateToConvert)
        {
            try
            {
                string dtF = SQLKeys.SQLServerDateFormatMicrosoft();
                return MakeSqlServerDate(DateTime.ParseExact(DateToConvert, dtF, null));
            }
            catch
            {
                return MakeSqlServerDate(DateTime.Parse(DateToConvert)); 
            }
        }
        /// <summary>
        /// Converts Date to SQL Server Format
        /// </summary>
        /// <returns>The date in SQL Server Format</returns>
        public static string MakeSqlServerDateOnly(DateTime DateToConvert)
        {
            return DateToConvert.ToString(SQLKeys.SQLServerDateFormat());
        }
        #endregion
        #endregion
	}
}
