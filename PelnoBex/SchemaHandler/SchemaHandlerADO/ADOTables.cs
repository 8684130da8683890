/*
 * Builds a list of ADOTable objects from the OLE DB Tables rowset. The main constructor opens its
 * own connection and reads the rowset with no restrictions. LoadTables then keeps the rows that
 * the optional selection list names, loading columns and relationships on that same connection
 * before it closes. The multi-connection constructor groups the selection by connection name,
 * builds one set per connection it can resolve and appends each set to itself with CopyTo. Tables
 * are then found by position or by connection, schema and table name.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;

using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.SchemaReader;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// The tables and views of one or more connections, read from the OLE DB Tables rowset.
	/// </summary>
	public class ADOTables : BravoVo
	{
        private DataRow mConnectionItem;

        /// <summary>
        /// Leaves the set empty; tables are added later through Add or LoadTables.
        /// </summary>
        public ADOTables(DataRow ConnectionItem)
        {
            mConnectionItem = ConnectionItem;
        }

        /// <summary>
        /// every table of the connection
        /// </summary>
        public ADOTables(DataRow ConnectionItem, string ConnectionString, bool ReadColumns, bool ReadRelationships)
            : this(ConnectionItem, ConnectionString, ReadColumns, ReadRelationships, null, null)
        {
        }

        /// <summary>
        /// the tables of the connection named in TableList (ADOSelectedItem), all when it is null;
        /// Reader, when given, hears the progress
        /// </summary>
        public ADOTables(DataRow ConnectionItem, string ConnectionString, bool ReadColumns, bool ReadRelationships, ArrayList TableList, object Reader)
        {
            mConnectionItem = ConnectionItem;
            try
            {
                // Columns and relationships must be read inside this using block, while the
                // connection is still open.
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    // Four null restrictions (catalog, schema, table name, table type) return
                    // every table, view and other object type the provider lists; a Reader that is
                    // not a SchemaReader is passed on as null and so hears no progress.
                    LoadTables(conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, null }),
                        conn, ReadColumns, ReadRelationships, TableList, Reader as SchemaReader);
                }
            }
            catch (Exception exc)
            {
                // Tables added before a failure stay in the set.
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// the listed tables of every connection they name
        /// </summary>
        public ADOTables(bool ReadColumns, bool ReadRelationships, ArrayList TableList, SchemaReader Reader)
        {
            // TableList and Reader must not be null here. Distinct connection names are kept in
            // first-seen order, so each connection is opened only once.
            ArrayList connections = new ArrayList();
            foreach (BaseSchemaReader.ADOSelectedItem item in TableList)
            {
                if (!connections.Contains(item.ConnectionName))
                {
                    connections.Add(item.ConnectionName);
                }
            }
            foreach (string connectionName in connections)
            {
                // Names with no connection row are skipped without notice.
                DataRow row = Reader.FindDataRowByName(connectionName);
                if (row != null)
                {
                    // The connection string is taken from a column of the connection row; the
                    // whole list is passed on, and IsListed drops the entries of other
                    // connections.
                    ADOTables tables = new ADOTables(row, row[StringTable.ReadStringAt36442Len34()].ToString(), ReadColumns, ReadRelationships, TableList, Reader);
                    tables.CopyTo(this);
                }
            }
        }

        /// <summary>
        /// Adds one ADOTable per row of the Tables rowset (TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE)
        /// that the list names, loading columns and relationships when asked
        /// </summary>
        internal void LoadTables(DataTable tablesRowset, OleDbConnection conn, bool ReadColumns, bool ReadRelationships, ArrayList TableList, SchemaReader Reader)
        {
            int done = 0;
            foreach (DataRow row in tablesRowset.Rows)
            {
                ADOTable table = new ADOTable(mConnectionItem);
                table.Schema = row["TABLE_SCHEMA"].ToString();
                table.TableName = row["TABLE_NAME"].ToString();
                table.TableType = row["TABLE_TYPE"].ToString();
                if (TableList != null && !IsListed(table, TableList))
                {
                    continue;
                }
                // ReadRelationships has an effect only when ReadColumns is true.
                if (ReadColumns)
                {
                    table.LoadChildren(conn, ReadRelationships);
                }
                Add(table);
                done++;
                if (Reader != null)
                {
                    // Percent uses integer division over all rowset rows, so the 3rd kept table
                    // out of 12 rows reports 3 * 100 / 12 = 25.
                    Reader.StatusChanged(table.TableName, done * 100 / tablesRowset.Rows.Count);
                }
            }
        }

        private static bool IsListed(ADOTable table, ArrayList TableList)
        {
            foreach (BaseSchemaReader.ADOSelectedItem item in TableList)
            {
                // Exact, case-sensitive comparison on all three names.
                if (item.ConnectionName == table.ConnectionName && item.SchemaName == table.Schema && item.TableName == table.TableName)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Appends these tables to another set
        /// </summary>
        public void CopyTo(ADOTables Target)
        {
            foreach (ADOTable table in this)
            {
                Target.Add(table);
            }
        }

        public new ADOTable this[int Index]
        {
            get { return (ADOTable)base[Index]; }
        }

        /// <summary>
        /// The last table matching all three names; no match throws IndexOutOfRangeException.
        /// </summary>
        public ADOTable this[string ConnectionName, string Schema, string TableName]
        {
            get
            {
                ADOTable found = null;
                foreach (ADOTable table in this)
                {
                    if (table.ConnectionName == ConnectionName && table.Schema == Schema && table.TableName == TableName)
                    {
                        found = table;
                    }
                }
                if (found == null)
                {
                    throw new IndexOutOfRangeException();
                }
                return found;
            }
        }
	}
}
