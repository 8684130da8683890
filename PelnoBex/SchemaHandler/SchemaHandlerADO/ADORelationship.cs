/*
 * Describes one foreign key and collects its primary-key/foreign-key column pairs. LoadChildren
 * asks an open OLE DB connection for the Foreign_Keys rowset between the two tables and hands it
 * to LoadColumns, which keeps only the rows carrying this FKName. The connection DataRow given at
 * construction supplies the connection name and the identifier delimiters; when that row is null
 * both become empty strings. FKTable is looked up lazily and cached until ResetFKTable clears it.
 * Custom parameters go through the shared wizard parameter cache, and every failure there is
 * logged instead of thrown.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;

using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.TextManipulation;
using PelnoBex.BaseServices.ExceptionHandler;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// One foreign-key relationship between a primary-key table and a foreign-key table.
	/// Its custom parameters are kept under the connection, the primary-key table and the
	/// foreign key's name.
	/// </summary>
	public class ADORelationship
	{
        /// <summary>
        /// May be null; every property that reads it then falls back to an empty string.
        /// </summary>
        private DataRow mConnectionItem;
        /// <summary>
        /// Cache behind FKTable; null means the table has not been found yet.
        /// </summary>
        private ADOTable mFKTable;

        public string FKName = "";
        public string PKSchema = "";
        public string PKTableName = "";
        public string FKSchema = "";
        public string FKTableName = "";
        public bool IsParentRelationship;
        public int RelationshipTableSequence;
        /// <summary>
        /// Replaced, not appended to, by each LoadColumns call.
        /// </summary>
        public ADORelationshipColumns RelationshipColumns = new ADORelationshipColumns();

        public ADORelationship(DataRow ConnectionItem)
        {
            mConnectionItem = ConnectionItem;
        }

        public string ConnectionName
        {
            // The column is named through the string table; this value is also the first key of
            // the FKTable lookup and of every custom parameter call.
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ReadStringAt5338Len28()].ToString() : ""; }
        }

        /// <summary>
        /// "" for the first relationship to a table, then 1, 2 ... so names stay distinct
        /// </summary>
        public string RelationshipTableSequenceFormatted
        {
            get { return RelationshipTableSequence == 0 ? "" : RelationshipTableSequence.ToString(); }
        }

        public string PascalCaseFKTableName
        {
            get { return TextManipulator.PascalCaseName(FKTableName); }
        }

        public string SqlEncodedFKFullTableName
        {
            get
            {
                // Delimiters come from the connection row, so quoting follows that connection's
                // settings; with no row the names are left bare.
                string start = mConnectionItem != null ? mConnectionItem[StringTable.ConnectionDelimiterStartCharColumn()].ToString() : "";
                string end = mConnectionItem != null ? mConnectionItem[StringTable.ConnectionDelimiterEndCharColumn()].ToString() : "";
                string result = start + FKTableName + end;
                // Example with start delimiter S and end delimiter E: schema dbo and table Orders
                // give S dbo E, then the separator, then S Orders E; an empty schema gives just S
                // Orders E.
                if (FKSchema != "")
                {
                    result = start + FKSchema + end + StringTable.ReadStringAt272Len2() + result;
                }
                return result;
            }
        }

        public string SqlEncodedFKFullTableNameEscapedCS
        {
            get { return TextManipulator.EscapeForCS(SqlEncodedFKFullTableName); }
        }

        /// <summary>
        /// the foreign-key table, taken from the loaded schema or else read on its own
        /// </summary>
        public ADOTable FKTable
        {
            get
            {
                // The lookup runs only while nothing is cached, so a failed read is tried again on
                // the next access.
                if (mFKTable == null)
                {
                    try
                    {
                        // The three-name indexer throws when the loaded schema holds no such
                        // table, and that exception is what sends control to the catch block.
                        mFKTable = SchemaCache.ADOSchemaReader.Tables[ConnectionName, FKSchema, FKTableName];
                    }
                    catch
                    {
                        // Fallback: read just this one table through a new SchemaReader and take
                        // its first result; if none comes back, the property returns null.
                        ArrayList items = new ArrayList();
                        items.Add(new PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem(ConnectionName, FKSchema, FKTableName));
                        SchemaReader reader = new SchemaReader();
                        reader.LoadSchemaByNameTables(ConnectionName, true, false, items);
                        if (reader.Tables != null && reader.Tables.Count > 0)
                        {
                            mFKTable = reader.Tables[0];
                        }
                    }
                }
                return mFKTable;
            }
        }

        /// <summary>
        /// Reads the column pairs of this foreign key
        /// </summary>
        public void LoadChildren(OleDbConnection conn)
        {
            try
            {
                // OLE DB restriction order is PK catalog, PK schema, PK table, FK catalog, FK
                // schema, FK table; an empty schema becomes null so it matches any schema instead
                // of only an empty one. The rowset can hold several keys between the same two
                // tables, hence the name filter in LoadColumns.
                LoadColumns(conn.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys,
                    new object[] { null, PKSchema == "" ? null : PKSchema, PKTableName, null, FKSchema == "" ? null : FKSchema, FKTableName }));
            }
            catch (Exception e)
            {
                // On failure the earlier RelationshipColumns stay in place.
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Keeps the rows of the Foreign_Keys rowset that belong to this key
        /// </summary>
        internal void LoadColumns(DataTable foreignKeys)
        {
            // A fresh list makes repeated loads replace the pairs instead of duplicating them.
            RelationshipColumns = new ADORelationshipColumns();
            foreach (DataRow row in foreignKeys.Rows)
            {
                // Rows of other keys between the same two tables are skipped; a DBNull FK_NAME
                // reads as an empty string and so matches only an empty FKName.
                if (row["FK_NAME"].ToString() == FKName)
                {
                    ADORelationshipColumn column = new ADORelationshipColumn();
                    column.FKName = FKName;
                    column.PKSchema = PKSchema;
                    column.PKTableName = PKTableName;
                    column.FKSchema = FKSchema;
                    column.FKTableName = FKTableName;
                    column.PKColumnName = row["PK_COLUMN_NAME"].ToString();
                    column.FKColumnName = row["FK_COLUMN_NAME"].ToString();
                    RelationshipColumns.Add(column);
                }
            }
        }

        /// <summary>
        /// Drops the cached foreign-key table so it is looked up again
        /// </summary>
        internal void ResetFKTable()
        {
            mFKTable = null;
        }

        /// <summary>
        /// The relationship's name as kept in the data dictionary; the key name when none is kept
        /// </summary>
        public string DataDictionaryRelationshipName()
        {
            // Also yields FKName when the parameter lookup fails, since FindCustomParamWithDefault
            // returns the default on error.
            return FindCustomParamWithDefault(StringTable.RelationshipNameKey(), FKName);
        }

        public void AddCustomParam(string ParamKey, string ParamValue)
        {
            try
            {
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, PKSchema, PKTableName, FKName, ParamKey, ParamValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        public string FindCustomParam(string ParamKey)
        {
            try
            {
                return ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, PKSchema, PKTableName, FKName, ParamKey);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                // Callers cannot tell a failed lookup from a stored empty value.
                return "";
            }
        }

        public string FindCustomParamWithDefault(string ParamKey, string DefaultValue)
        {
            try
            {
                return ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConnectionName, PKSchema, PKTableName, FKName, ParamKey, DefaultValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                return DefaultValue;
            }
        }
	}

	/// <summary>
	/// One primary-key/foreign-key column pair of a relationship
	/// </summary>
	public class ADORelationshipColumn
	{
        public string FKName = "";
        public string PKSchema = "";
        public string PKTableName = "";
        public string FKSchema = "";
        public string FKTableName = "";
        public string PKColumnName = "";
        public string FKColumnName = "";

        public string PascalCasePKColumnName
        {
            get { return TextManipulator.PascalCaseName(PKColumnName); }
        }

        public string PascalCaseFKColumnName
        {
            get { return TextManipulator.PascalCaseName(FKColumnName); }
        }
	}

	/// <summary>
	/// The column pairs of a relationship, in key order
	/// </summary>
	public class ADORelationshipColumns : BravoVo
	{
        public new ADORelationshipColumn this[int Index]
        {
            get { return (ADORelationshipColumn)base[Index]; }
        }
	}
}
