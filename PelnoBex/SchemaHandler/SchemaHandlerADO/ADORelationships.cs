/*
 * Reads foreign keys for one table from the OLE DB Foreign_Keys schema rowset and keeps each as an
 * ADORelationship in a SortedList keyed by a running long counter that starts at 0 on each load.
 * In child mode the table is matched as the primary-key side, so the result lists tables that
 * reference it; in parent mode it is matched as the foreign-key side, listing the tables it
 * references. A per-table counter numbers repeated references to the same foreign-key table, and
 * LoadChildren can be called on each new relationship. Load failures are logged, not thrown, so a
 * failed load leaves a partial or empty collection.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Construct with only a DataRow for an empty collection; the other constructors load
	/// immediately.
	/// </summary>
	public class ADORelationships
	{
        /// <summary>
        /// Relationships under insertion keys 0, 1, 2 and so on; since keys rise in insertion
        /// order, sorted position equals key, so this[int] and this[string] both address insertion
        /// order.
        /// </summary>
        private SortedList mRelationshipItemsCol;
        /// <summary>
        /// Maps "schema.table" of each foreign-key table to the last sequence number handed out by
        /// GetTableSequence.
        /// </summary>
        private SortedList mNextIndex;
        /// <summary>
        /// Next key for mRelationshipItemsCol; reset to 0 at the start of each load and bumped only
        /// after a relationship is added.
        /// </summary>
        private long mIndexVal;
        /// <summary>
        /// Passed unchanged to every ADORelationship created here.
        /// </summary>
        private DataRow mConnectionItem;

		/// <summary>
		/// ADORelationships 
		/// </summary>
        public ADORelationships(
            DataRow ConnectionItem)
		{
            // No query is run, so this instance stays empty: the load methods are private and
            // called only from the other constructors.
            mConnectionItem = ConnectionItem;
            mRelationshipItemsCol = new SortedList();
            mNextIndex = new SortedList();
		}

        /// <summary>
        /// ADORelationships requires a schema name and a table name
        /// </summary>
        public ADORelationships(
            DataRow ConnectionItem,
            OleDbConnection conn, 
            string Schema, 
            string Table)
        {
            mConnectionItem = ConnectionItem;
            try 
            {
                // Loads relationships where Table is the primary-key side (parentRelationship
                // false) and also loads each one's children.
                this.LoadRelationships(
                    conn,
                    Schema,
                    Table,
                    true,
                    false);
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// ADORelationships requires a schema name and a table name
        /// </summary>
        public ADORelationships(DataRow ConnectionItem, OleDbConnection conn, string Schema, string Table, bool Load_Children)
        {
            mConnectionItem = ConnectionItem;
            try 
            {
                // Same child-side load, with Load_Children deciding whether each relationship's
                // children are loaded too.
                this.LoadRelationships(
                    conn,
                    Schema,
                    Table,
                    Load_Children,
                    false);
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// ADORelationships requires a schema name and a table name
        /// </summary>
        public ADORelationships(
            DataRow ConnectionItem,
            OleDbConnection conn, 
            string Schema, 
            string Table, 
            bool Load_Children,
            bool ParentRelationship)
        {
            mConnectionItem = ConnectionItem;
            try 
            {
                // ParentRelationship true switches to the side where Table holds the foreign key.
                LoadRelationships(
                    conn,
                    Schema,
                    Table,
                    Load_Children,
                    ParentRelationship);
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Dispatches on parentRelationship to the parent or child loader; its own catch is a
        /// second net, since both loaders already log their exceptions.
        /// </summary>
        private void LoadRelationships (
            OleDbConnection conn,
            string schemaName,
            string tableName,
            bool load_Children,
            bool parentRelationship) 
        {
            try 
            {
                if (parentRelationship)
                {
                    LoadParentRelationships (
                        conn,
                        schemaName,
                        tableName,
                        load_Children);
                }
                else
                {
                    LoadChildRelationships (
                        conn,
                        schemaName,
                        tableName,
                        load_Children);
                }
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }

        #region LoadChildRelationships
        private void LoadChildRelationships (
            OleDbConnection conn,
            string schemaName,
            string tableName,
            bool load_Children) 
        {
            try 
            {
                // Fresh collections and counter for every load, so sequence numbers and keys start
                // again at 0.
                mRelationshipItemsCol = new SortedList();
                mNextIndex = new SortedList();
                mIndexVal = 0;

                DataTable allRelationships = null;

                // Restriction order for Foreign_Keys is PK catalog, PK schema, PK table, FK
                // catalog, FK schema, FK table, so this filters on the primary-key table; an empty
                // schema becomes null, meaning any schema.
                if (schemaName != "") 
                {
                    allRelationships = conn.GetOleDbSchemaTable(
                        OleDbSchemaGuid.Foreign_Keys, 
                        new object [] {null, schemaName, tableName, null, null, null});
                }
                else 
                {
                    allRelationships = conn.GetOleDbSchemaTable(
                        OleDbSchemaGuid.Foreign_Keys, 
                        new object [] {null, null, tableName, null, null, null});
                }
                
                string previousFKeyName;
                string FKeyNameTest;

                previousFKeyName = "";
                
                // Only the immediately preceding FK_NAME is remembered, so duplicates are skipped
                // only when a key's rows are adjacent; for example rows FK_A, FK_A, FK_B yield two
                // relationships.
                foreach (DataRow itemObject in allRelationships.Rows) 
                {
                    FKeyNameTest = itemObject["FK_NAME"].ToString();

                    // exclude any duplicate foreign key names which would
                    //	occur for any relationship consisting of multiple fields
                    if (FKeyNameTest != previousFKeyName) 
                    {
                        // Relationships whose referencing table is not returned by the Tables
                        // rowset are skipped, but previousFKeyName is still updated so that key's
                        // remaining column rows are skipped too.
                        if (this.TableExists(
                            conn,
                            itemObject["FK_TABLE_SCHEMA"].ToString(), 
                            itemObject["FK_TABLE_NAME"].ToString()))
                        {
                            ADORelationship newRelationship = 
                                new ADORelationship(
                                mConnectionItem);
                            newRelationship.FKName = FKeyNameTest;
                            newRelationship.PKSchema =
                                itemObject["PK_TABLE_SCHEMA"].ToString();
                            newRelationship.PKTableName =
                                itemObject["PK_TABLE_NAME"].ToString();
                            newRelationship.FKSchema =
                                itemObject["FK_TABLE_SCHEMA"].ToString();
                            newRelationship.FKTableName =
                                itemObject["FK_TABLE_NAME"].ToString();
                            newRelationship.IsParentRelationship = false;
                            // Numbered per referencing table, e.g. the first key from dbo.Orders
                            // gets 0 and a second from the same table gets 1.
                            newRelationship.RelationshipTableSequence = 
                                GetTableSequence(
                                newRelationship.FKSchema,
                                newRelationship.FKTableName);
                            // Add throws on a duplicate key; mIndexVal is unique because it only
                            // grows, and it is incremented after the add so keys stay contiguous
                            // from 0.
                            mRelationshipItemsCol.Add(
                                mIndexVal,
                                newRelationship);
                            if (load_Children) 
                            {
                                newRelationship.LoadChildren(conn);
                            }
                            mIndexVal ++;
                        }
                        previousFKeyName = FKeyNameTest;
                    }
                }
            }
            catch (Exception e)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Returns true as soon as the Tables rowset, restricted by catalog, schema, name and type
        /// in that order, yields any row; an empty schema matches any schema, and an exception is
        /// logged and yields false.
        /// </summary>
        private bool TableExists(
            OleDbConnection conn,
            string schemaName,
            string tableName)
        {
            bool tableExists = false;
            try  
            {
                DataTable allTables = null;
                if (schemaName == "") 
                {
                    allTables = conn.GetOleDbSchemaTable(
                        OleDbSchemaGuid.Tables,
                        new object [] {null, null, tableName, null});
                }
                else 
                {
                    allTables = conn.GetOleDbSchemaTable(
                        OleDbSchemaGuid.Tables,
                        new object [] {null, schemaName, tableName, null});
                }
                foreach (DataRow itemObject in allTables.Rows)
                {
                    tableExists= true;
                    break;
                }
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
            return tableExists;
        }

        #endregion

        #region LoadParentRelationships
        private void LoadParentRelationships (
            OleDbConnection conn,
            string schemaName,
            string tableName,
            bool load_Children) 
        {
            try
            {
                mRelationshipItemsCol = new SortedList();
                mNextIndex = new SortedList();
                mIndexVal = 0;

                DataTable allRelationships = null;

                // Here the schema and table fill the FK schema and FK table restrictions, so rows
                // are keys declared on this table, pointing to the tables it references.
                if (schemaName != "") 
                {
                    allRelationships = conn.GetOleDbSchemaTable(
                        OleDbSchemaGuid.Foreign_Keys, 
                        new object [] {null, null, null, null, schemaName, tableName});
                }
                else 
                {
                    allRelationships = conn.GetOleDbSchemaTable(
                        OleDbSchemaGuid.Foreign_Keys, 
                        new object [] {null, null, null, null, null, tableName});
                }
                
                string previousFKeyName;
                string FKeyNameTest;

                previousFKeyName = "";
                // No TableExists check here: every new FK_NAME becomes a relationship.
                foreach (DataRow itemObject in allRelationships.Rows) 
                {
                    FKeyNameTest = itemObject["FK_NAME"].ToString();

                    // exclude any duplicate foreign key names which would
                    //	occur for any relationship consisting of multiple fields
                    if (FKeyNameTest != previousFKeyName) 
                    {
                        ADORelationship newRelationship = new ADORelationship(
                            mConnectionItem);
                        newRelationship.FKName = FKeyNameTest;
                        newRelationship.PKSchema = 
                            itemObject["PK_TABLE_SCHEMA"].ToString();
                        newRelationship.PKTableName = 
                            itemObject["PK_TABLE_NAME"].ToString();
                        newRelationship.FKSchema = 
                            itemObject["FK_TABLE_SCHEMA"].ToString();
                        newRelationship.FKTableName = 
                            itemObject["FK_TABLE_NAME"].ToString();
                        newRelationship.IsParentRelationship = true;
                        // Sequence is keyed by FK schema and table, which in parent mode is the
                        // loaded table, so keys from one schema.table get 0, 1, 2 in row order.
                        newRelationship.RelationshipTableSequence = 
                            GetTableSequence(
                            newRelationship.FKSchema, 
                            newRelationship.FKTableName);
                        mRelationshipItemsCol.Add(
                            mIndexVal,
                            newRelationship);
                        if (load_Children) 
                        {
                            newRelationship.LoadChildren(conn);
                        }
                        mIndexVal ++;
                        previousFKeyName = FKeyNameTest;
                    }
                }
            }
            catch (Exception e)
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }
        #endregion

        #region GetTableSequence
        /// <summary>
        /// Returns 0 the first time a schema.table pair is seen and one more than the last value on
        /// each later call; e.g. "dbo.Orders", or ".Orders" with no schema, gets 0, then 1, then 2.
        /// </summary>
        private int GetTableSequence(
            string schemaName,
            string tableName) 
        {
            int counter = 0;
            string schemaVarName = schemaName + "." + tableName;
            try 
            {
                if (mNextIndex.ContainsKey(schemaVarName)) 
                {
                    int index = mNextIndex.IndexOfKey(schemaVarName);
                    counter = (int) mNextIndex.GetByIndex(index);
                    counter ++;
                    // The old entry is removed and the key re-added with the incremented value,
                    // leaving one entry per key.
                    mNextIndex.RemoveAt(index);
                    mNextIndex.Add(schemaVarName, counter);
                }
                else 
                {
                    mNextIndex.Add(schemaVarName, counter);
                }
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
            return counter;
        }
        #endregion

        #region OverloadedIndexers
        /// <summary>
        /// Linear scan over all relationships with case-sensitive string equality; when several
        /// match, the last one by key wins, and no match throws IndexOutOfRangeException.
        /// </summary>
        public ADORelationship this[string PKSchema,
			string PKTableName,string FKSchema, string FKTableName]
		{
			get
			{
				ADORelationship outVal = null;
				for (int i = 0; i < mRelationshipItemsCol.Count; i ++) 
				{
					ADORelationship test = (ADORelationship) mRelationshipItemsCol.GetByIndex(i);
					if (test.PKSchema == PKSchema && 
                        test.PKTableName == PKTableName &&
						test.FKSchema == FKSchema && 
						test.FKTableName == FKTableName) 
					{
						outVal = test;
					}
				}
				if (outVal == null) 
				{
					throw new IndexOutOfRangeException();
				}
				return outVal;
			}
		}

		/// <summary>
		/// Key is the insertion index as text. An unknown key gives index -1, and GetByIndex then
		/// throws.
		/// </summary>
		public ADORelationship this[string Key] 
		{
			get 
			{
				// long.Parse throws FormatException for non-numeric text.
				return (ADORelationship) mRelationshipItemsCol.GetByIndex(
					mRelationshipItemsCol.IndexOfKey(long.Parse(Key)));
			}
		}

        public ADORelationship this[int Index] 
        {
            get 
            {
                // Index is the sorted position, which equals the insertion key; outside 0..Count-1
                // GetByIndex throws ArgumentOutOfRangeException.
                return (ADORelationship) mRelationshipItemsCol.GetByIndex(
                    Index);
            }
        }
        #endregion

        /// <summary>
        /// Calls ResetFKTable on each stored relationship in key order.
        /// </summary>
        internal void RefreshRelationships() 
        {
            foreach (ADORelationship objItem in mRelationshipItemsCol.Values) 
            {
                objItem.ResetFKTable();
            }
        }

        public int Count 
        {
            get 
            {
                return this.mRelationshipItemsCol.Count;
            }
        }

		/// <summary>
		/// A public GetEnumerator lets foreach walk the relationships in key order without an
		/// interface; on an exception the error is logged and null returned.
		/// </summary>
		public IEnumerator GetEnumerator()
		{
            try 
            {
                return mRelationshipItemsCol.Values.GetEnumerator();
            }
            catch (Exception e) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
                return null;
            }
		}

	}
}
