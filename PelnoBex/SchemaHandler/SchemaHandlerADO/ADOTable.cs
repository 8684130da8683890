/*
 * Wraps one database table for a code-generation wizard. It holds the table's names, its column
 * and relationship lists and its per-table output switches, and it reads connection settings by
 * column name from the DataRow given to the constructor. Custom parameters are resolved in two
 * steps. First, an upper-cased key is looked up in the static PropertyIndexes map, which routes to
 * this object's own properties through PropertyToParameter. Only when that fails is
 * ParamCache.GlobalWizardParams asked, keyed by connection name, schema and table. LoadChildren
 * must run before Columns, PKColumns or the relationship lists are used, and it fills them from
 * SchemaCache when present or from the database otherwise. GetDataSet fetches rows through
 * ConnectionString1, and BuildColumnsDataSet flattens the loaded columns into one DataTable.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;

using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.TextManipulation;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.SQLRepository;
using PelnoBex.SchemaHandler.SchemaHandlerADO;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	#region ADOTable class
	/// <summary>
	/// Class contains all the information about an existing database table
	/// plus its views/procedures/functions. It also contains
	/// some specific wizard data about the table like the form type
	/// to use to edit the table.
	/// </summary>
    public class ADOTable
    {
        /// <summary>
        /// An empty string marks a table with no schema. The name builders below test for exactly
        /// that value, so a null schema is not treated the same way.
        /// </summary>
        private string mSchema;
        private string mTableName;
        /// <summary>
        /// Free text set from outside; nothing in this class checks it against the values listed on
        /// TableType.
        /// </summary>
        private string mTableType;

		///<summary>ADO.Net Columns List</summary>
        public ADOColumns Columns;

		///<summary>ADO.Net Primary Key Columns List</summary>
        public ADOColumns PKColumns;

        ///<summary>Child Relationships to this table.</summary>
        public ADORelationships ChildRelationships;

		///<summary>Parent Relationships to this table.</summary>
        public ADORelationships ParentRelationships;
        /// <summary>
        /// The output switches all start true, so a newly built table is marked for every output
        /// until a caller clears them. PropertyToParameter exposes them as "True"/"False" text.
        /// </summary>
        private bool mEditForm = true;
        private bool mViewForm = true;
        private bool mListForm = true;
        private bool mWebService = true;
        /// <summary>
        /// Kept apart from mWebService: UseWebService (index 12) and WebService (index 16) are
        /// separate switches that can differ.
        /// </summary>
        private bool mUseWebService = true;
        private bool mBusinessLayer = true;
        private bool mDataLayer = true;
        /// <summary>
        /// Holds the connection description. The Connection* properties read its columns by name,
        /// and LoadChildren hands it to the ADOColumns and ADORelationships constructors. It may be
        /// null.
        /// </summary>
        private DataRow mConnectionItem;

        /// <summary>
        /// upper-cased property keys mapped to their position in the property switches
        /// </summary>
        private static Dictionary<string, int> propertyIndexes;

		/// <summary>
		/// table constructor
		/// </summary>
        public ADOTable(DataRow ConnectionItem)
        {
            // Only the row reference is stored. A null row makes every Connection* property return
            // its empty or false default. Schema and TableName stay null until set, so they must
            // be assigned before the name builders, GetDataSet or LoadChildren run.
            mConnectionItem = ConnectionItem;
        }

        /// <summary>
        /// Exposed as property index 0, and ListLinksTo as index 1. FindCustomParam therefore
        /// returns these live values rather than any stored parameter under the same key.
        /// </summary>
        public string ViewLinkTable
        {
            get { return mViewLinkTable; }
            set { mViewLinkTable = value;}
        }

        public string ListLinksTo
        {
            get { return mListLinksTo; }
            set { mListLinksTo = value;}
        }
        /// <summary>
        /// Both link backing fields start null, so PropertyToParameter returns null, not an empty
        /// string, for indexes 0 and 1 until they are set.
        /// </summary>
        private string mViewLinkTable;

        /// <summary>
        /// owner/schema of table
        /// </summary>
        public string Schema
        {
            get
            {
                return mSchema;
            }
            set
            {
                mSchema = value;
            }
        }
        private string mListLinksTo;

        /// <summary>
        /// name of table
        /// </summary>
        public string TableName
        {
            get
            {
                return mTableName;
            }
            set
            {
                mTableName = value;
            }
        }

        /// <summary>
        /// get or set if we are updatable
        /// </summary>
        public bool IsUpdatable
        {
            get
            {
                return mIsUpdatable;
            }
            set
            {
                mIsUpdatable = value;
            }
        }
        /// <summary>
        /// Starts true, so a table counts as updatable until a caller sets it otherwise.
        /// </summary>
        private bool mIsUpdatable = true;

		/// <summary>
		/// Checks parameter placed on table name dialog for excluded tables.
		/// </summary>
        public bool IsExcluded { get { return ParamCache.GlobalWizardParams.FindExcludedTable(mTableName); } }

		/// <summary>
		/// name of table w/ schema, each part wrapped in the connection's delimiters
		/// </summary>
        public string SqlEncodedFullTableName
        {
            get
            {
                // Example: with connection delimiters [ and ] and table Orders, this gives
                // [Orders]. With no connection row both delimiters are empty and the name comes
                // out bare.
                string result = ConnectionDelimiterStartChar + mTableName + ConnectionDelimiterEndChar;
                // Only an empty string skips the schema prefix. A null schema passes this test and
                // emits an empty delimited pair, the separator, then the table part.
                if (mSchema != "")
                {
                    // Schema and table are delimited separately and joined by a separator read
                    // from StringTable. Schema dbo and table Orders give [dbo], the separator,
                    // [Orders], in that order.
                    result = ConnectionDelimiterStartChar + mSchema + ConnectionDelimiterEndChar + StringTable.ReadStringAt272Len2() + result;
                }
                return result;
            }
        }

		/// <summary>
		/// Same as SqlEncodedFullTableName but escaped for cs
		/// </summary>
        public string SqlEncodedFullTableNameEscapedCS
        {
            get
            {
                // Escaping runs over the whole delimited string, so it covers the delimiters and
                // the separator as well as the names.
                return TextManipulator.EscapeForCS(SqlEncodedFullTableName);
            }
        }

		/// <summary>
		/// Same as SqlEncodedFullTableName but escaped for vb
		/// </summary>
        public string SqlEncodedFullTableNameEscapedVB
        {
            get
            {
                return TextManipulator.EscapeForVB(SqlEncodedFullTableName);
            }
        }

		/// <summary>
		/// name of table w/ schema. Does not contain the [ or "
		/// </summary>
        public string FullTableName
        {
            get
            {
                string result;
                result = mTableName;
                // Uses the same empty-string test and separator as SqlEncodedFullTableName, but no
                // delimiters. dbo and Orders give dbo, the separator, Orders.
                if (mSchema != "")
                {
                    result = mSchema + StringTable.ReadStringAt272Len2() + mTableName;
                }
                return result;
            }
        }

        /// <summary>
        /// name of table w/o schema, enclosed in delimiters.
        /// </summary>
        public string EncodeSqlTableName
        {
            get
            {
                // Uses fixed delimiter strings from StringTable, not
                // ConnectionDelimiterStartChar/EndChar. The result therefore does not change with
                // the connection row, and it never includes the schema.
                return StringTable.ReadStringAt2406Len2() + mTableName + StringTable.ReadStringAt2438Len2();
            }
        }

		/// <summary>
		/// This function returns a safe name of the source table name. I.E.
		/// removes dashes if any and uses camel-case if more than 1 word/
		/// can be used for variables!
		/// </summary>
        public string SafeTableName
        {
            get
            {
                // Derived from the raw table name on every read; nothing is cached.
                return TextManipulator.SafeName(mTableName);
            }
        }

		/// <summary>
		/// get the camel-cased version of the pascal-cased table name
		/// </summary>
        public string CamelCaseName
        {
            get
            {
                // Built from PascalCaseName rather than the raw name, so a stored Pascal-case
                // override also changes this value.
                return TextManipulator.CamelCaseName(PascalCaseName);
            }
        }

		/// <summary>
		/// get the pascal-cased version of the table (Contacts-like-This)
		/// </summary>
        public string PascalCaseName
        {
            get
            {
                // Checks for a per-table override under the Pascal-case key and falls back to the
                // computed form. The fallback argument is evaluated on every call, even when an
                // override exists.
                return FindCustomParamWithDefault(StringTable.PascalCaseNameKey(), TextManipulator.PascalCaseName(mTableName));
            }
        }

		/// <summary>
		/// Returns the value if the table should use a webservice.
		/// </summary>
        public bool UseWebService
        {
            get
            {
                return mUseWebService;
            }
            set
            {
                mUseWebService = value;
            }
        }

		/// <summary>
		/// Returns if we are creating an edit form for this table
		/// </summary>
        public bool EditForm
        {
            get
            {
                return mEditForm;
            }
            set
            {
                mEditForm = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a view form for this table
		/// </summary>
        public bool ViewForm
        {
            get
            {
                return mViewForm;
            }
            set
            {
                mViewForm = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a list form for this table
		/// </summary>
        public bool ListForm
        {
            get
            {
                return mListForm;
            }
            set
            {
                mListForm = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a web service for this table
		/// </summary>
        public bool WebService
        {
            get
            {
                return mWebService;
            }
            set
            {
                mWebService = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a business layer for this table
		/// </summary>
        public bool BusinessLayer
        {
            get
            {
                return mBusinessLayer;
            }
            set
            {
                mBusinessLayer = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a data layer for this table
		/// </summary>
        public bool DataLayer
        {
            get
            {
                return mDataLayer;
            }
            set
            {
                mDataLayer = value;
            }
        }

		/// <summary>
		/// returns true if there's an autonumber column
		/// </summary>
        public bool HasIdentityColumn
        {
            get
            {
                // Columns must already be filled by LoadChildren; a null list makes this foreach
                // throw. The loop keeps scanning after a match, so the cost grows with the column
                // count.
                bool result = false;
                foreach (ADOColumn column in Columns)
                {
                    // Only IsAutoIncrement is tested; primary-key status plays no part here.
                    if (column.IsAutoIncrement)
                    {
                        result = true;
                    }
                }
                return result;
            }
        }

		///<summary>Type of Table: BASE TABLE, VIEW, STORED PROCEDURE</summary>
        public string TableType
        {
            get { return mTableType;}
            set { mTableType = value;}
        }

        internal string QueueHash
        {
            get
            {
                // Each read calls Placeholder with this table and the current clock time, and
                // nothing is cached. Two reads can therefore differ, and the same holds for the
                // two properties below.
                return Placeholder.GenerationHash(this, DateTime.Now);
            }
        }

        internal int QueueMaxCount
        {
            get
            {
                return Placeholder.GenerationMax(this, DateTime.Now);
            }
        }

        internal int QueueContentHash
        {
            get
            {
                return Placeholder.GenerationContentHash(this, DateTime.Now);
            }
        }

        /// <summary>
        /// name of workspace
        /// </summary>
        public string ConnectionName
        {
            get
            {
                // A DBNull value becomes an empty string through ToString. A column name missing
                // from the row is not caught and throws ArgumentException to the caller. The other
                // string Connection* properties follow this pattern.
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ReadStringAt5338Len28()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// type of workspace
        /// </summary>
        public string ConnectionType
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionTypeColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// is this workspace the one marked first
        /// </summary>
        public bool ConnectionIsFirstConnection
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        // The try wraps the unboxing, so DBNull, a non-bool value or a missing
                        // column all leave the result false. Every bool Connection* property below
                        // uses the same pattern.
                        result = (bool)mConnectionItem[StringTable.ConnectionIsFirstConnectionColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// name of workspace as defined by the admin of the applic
        /// </summary>
        public string ConnectionNameDefault
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ReadStringAt27532Len42()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// number of possible workspace connection strings
        /// </summary>
        public long ConnectionNumberOfConnectionStrings
        {
            get
            {
                long result = 0;
                if (mConnectionItem != null)
                {
                    // Unboxing needs the stored value to be exactly a long, and there is no try
                    // here. DBNull or an int-typed value throws InvalidCastException, which
                    // reaches FindCustomParam callers through PropertyToParameter, and they log
                    // it.
                    result = (long)mConnectionItem[StringTable.ConnectionNumberOfConnectionStringsColumn()];
                }
                return result;
            }
        }

        /// <summary>
        /// defined as the standard connection string to access db
        /// </summary>
        public string ConnectionString1
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    // GetDataSet runs its query through this string; strings 2 to 5 are only
                    // exposed as properties.
                    result = mConnectionItem[StringTable.ReadStringAt36442Len34()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString2
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionString2Column()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString3
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionString3Column()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString4
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionString4Column()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString5
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionString5Column()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// infer schema setting of this workspace
        /// </summary>
        public bool ConnectionInferSchema
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionInferSchemaColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// type of database
        /// </summary>
        public string ConnectionDatabaseType
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionDatabaseTypeColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// left delimiter characters [, `, ", etc...
        /// </summary>
        public string ConnectionDelimiterStartChar
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    // Feeds SqlEncodedFullTableName; an empty value there leaves the schema and
                    // table names undelimited.
                    result = mConnectionItem[StringTable.ConnectionDelimiterStartCharColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// right delimiter characters [, `, ", etc...
        /// </summary>
        public string ConnectionDelimiterEndChar
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionDelimiterEndCharColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// character that starts a stored procedure call in sql
        /// EXEC, call, ?, etc...
        /// </summary>
        public string ConnectionStoredProcedureStartChar
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionStoredProcedureStartCharColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// What value defines true, "1", "-1", etc...
        /// </summary>
        public string ConnectionBooleanTrueValue
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    // Returned as raw text with no interpretation. A DBNull value arrives as an
                    // empty string, the same as an unset connection row.
                    result = mConnectionItem[StringTable.ConnectionBooleanTrueValueColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// What value defines false, "0", "false", etc...
        /// </summary>
        public string ConnectionBooleanFalseValue
        {
            get
            {
                string result = "";
                if (mConnectionItem != null)
                {
                    result = mConnectionItem[StringTable.ConnectionBooleanFalseValueColumn()].ToString();
                }
                return result;
            }
        }

        /// <summary>
        /// Does this database support calls to stored procedures like
        /// sql server, oracle, or not like access.
        /// </summary>
        public bool ConnectionSupportsStoredProcedures
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionSupportsStoredProceduresColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// Does this database support sequences like
        /// oracle instead of autonumber fields like
        /// ms access or sql 7.
        /// </summary>
        public bool ConnectionSupportsSequences
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionSupportsSequencesColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// Does this database support identity (autoincrement) columns
        /// </summary>
        public bool ConnectionSupportsAutonumber
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionSupportsAutonumberColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// Can this database return boolean values
        /// </summary>
        public bool ConnectionSupportsBooleanFields
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionSupportsBooleanFieldsColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// Can the server support multiple connections to the database
        /// </summary>
        public bool ConnectionSupportsMultipleConnections
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionSupportsMultipleConnectionsColumn()];
                    } catch {}
                }
                return result;
            }
        }

        /// <summary>
        /// Can this system support the automatic generation of queries
        /// based on ADO.Net
        /// </summary>
        public bool ConnectionSupportsAutoCommandBuilder
        {
            get
            {
                bool result = false;
                if (mConnectionItem != null)
                {
                    try
                    {
                        result = (bool)mConnectionItem[StringTable.ConnectionSupportsAutoCommandBuilderColumn()];
                    } catch {}
                }
                return result;
            }
        }

		/// <summary>
		/// Store a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public void AddCustomParam(string ParamKey, string ParamValue)
        {
            try
            {
                // Parameters are filed under connection name, schema, table and key. A table with
                // no connection row files them under an empty connection name. Failures are logged
                // and swallowed, so the caller gets no sign that nothing was stored.
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, mSchema, mTableName, ParamKey, ParamValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

		/// <summary>
		/// Store a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public void AddCustomParam(string ParamKey, object ParamValue)
        {
            try
            {
                // Same keying and error handling as the string overload; only the value's type
                // differs.
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, mSchema, mTableName, ParamKey, ParamValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

		/// <summary>
		/// Retrieve a custom parameter in the filecache w/ the same CS/table names
		/// </summary>
        public string FindCustomParam(string ParamKey)
        {
            try
            {
                string result = "";
                // Keys that name one of this class's own properties take priority over stored
                // parameters. A value stored with AddCustomParam under such a key is never read
                // back by this method.
                if (PropertyExists(ParamKey))
                {
                    result = PropertyToParameter(ParamKey);
                }
                else
                {
                    try
                    {
                        // Any exception from the cache becomes an empty string, so a missing
                        // parameter and a failed lookup look the same.
                        result = ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, mSchema, mTableName, ParamKey);
                    } catch {
                        result = "";
                    }
                }
                return result;
            } catch (Exception ex) {
                // Covers the property branch, for example an InvalidCastException from
                // ConnectionNumberOfConnectionStrings, or a NullReferenceException when ParamKey
                // is null and ToUpper runs. It logs and returns an empty string.
                ExceptionLogger.PublishCATException(ex);
                return "";
            }
        }

		/// <summary>
		/// Retrieve a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public string FindCustomParamWithDefault(string ParamKey, string DefaultValue)
        {
            try
            {
                // DefaultValue is passed to the cache and also used if that call throws. A
                // property match ignores DefaultValue entirely, even when the property's text is
                // empty or null.
                string result = DefaultValue;
                if (PropertyExists(ParamKey))
                {
                    result = PropertyToParameter(ParamKey);
                }
                else
                {
                    try
                    {
                        result = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConnectionName, mSchema, mTableName, ParamKey, DefaultValue);
                    } catch {
                        result = DefaultValue;
                    }
                }
                return result;
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
                return "";
            }
        }

		/// <summary>
		/// Retrieve a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public object FindCustomParamObject(string ParamKey)
        {
            try
            {
                object result = null;
                if (PropertyExists(ParamKey))
                {
                    // A property match still comes back as a string, because PropertyToParameter
                    // always returns text.
                    result = PropertyToParameter(ParamKey);
                }
                else
                {
                    try
                    {
                        result = ParamCache.GlobalWizardParams.FindCustomParamObject(ConnectionName, mSchema, mTableName, ParamKey);
                    } catch {
                        result = null;
                    }
                }
                return result;
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
                return "";
            }
        }

		/// <summary>
		/// Retrieve a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public bool FindCustomParamBoolean(string ParamKey)
        {
            try
            {
                bool result = false;
                if (PropertyExists(ParamKey))
                {
                    // Bool properties render through ToString, and the upper-cased text is
                    // compared with a fixed StringTable value. Any other text gives false,
                    // including that of a non-bool property.
                    if (PropertyToParameter(ParamKey).ToUpper() == StringTable.ReadStringAt18106Len8()) {result = true;}
                }
                else
                {
                    try
                    {
                        result = ParamCache.GlobalWizardParams.FindCustomParamBoolean(ConnectionName, mSchema, mTableName, ParamKey);
                    } catch {
                        result = false;
                    }
                }
                return result;
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
                return false;
            }
        }

		/// <summary>
		/// Retrieve a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public bool FindCustomParamBooleanWithDefault(string ParamKey, bool DefaultValue)
        {
            try
            {
                bool result = DefaultValue;
                if (PropertyExists(ParamKey))
                {
                    // There are three outcomes: the true text gives true, the false text gives
                    // false, and anything else keeps DefaultValue. The property is read twice
                    // here, once per comparison.
                    if (PropertyToParameter(ParamKey).ToUpper() == StringTable.ReadStringAt18106Len8())
                    {
                        result = true;
                    } else if (PropertyToParameter(ParamKey).ToUpper() == StringTable.ReadText30242Len10()) {result = false;}
                }
                else
                {
                    try
                    {
                        result = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConnectionName, mSchema, mTableName, ParamKey, DefaultValue);
                    } catch {
                        result = DefaultValue;
                    }
                }
                return result;
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
                return false;
            }
        }

		/// <summary>
		/// Returns true or false if the CS/table specific key exists
		/// </summary>
        public bool CustomParamExists(string ParamKey)
        {
            try
            {
                bool result = false;
                // Any recognised property key counts as existing, even when its current value is
                // null or empty, because the key map alone decides.
                if (PropertyExists(ParamKey))
                {
                    result = true;
                }
                else
                {
                    try
                    {
                        result = ParamCache.GlobalWizardParams.CustomParamExists(ConnectionName, mSchema, mTableName, ParamKey);
                    } catch {
                        result = false;
                    }
                }
                return result;
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
                return false;
            }
        }

        /// <summary>
        /// Returns the lookup of upper-cased property keys, building it on first use
        /// </summary>
        private static Dictionary<string, int> PropertyIndexes
        {
            get
            {
                // The map is filled in a local and only then published to the static field, so no
                // reader sees a half-filled map. If two threads build it at once, each gets a
                // complete map and the last assignment stays.
                if (propertyIndexes == null)
                {
                    // The capacity of 44 matches the 44 entries, indexes 0 to 43. These must stay
                    // aligned with the case numbers in PropertyToParameter and PropertyExists. Add
                    // throws on a duplicate key; the field would then stay null and every later
                    // lookup would rebuild the map and throw again.
                    Dictionary<string, int> indexes = new Dictionary<string, int>(44);
                    // Lookups upper-case the requested name, so a stored key only matches if it is
                    // itself upper-case. Adding a property means a new index here and a new case
                    // in both switches.
                    indexes.Add(StringTable.ReadText13754Len26(), 0);
                    indexes.Add(StringTable.ReadText13252Len22(), 1);
                    indexes.Add(StringTable.ReadText10882Len12(), 2);
                    indexes.Add(StringTable.ReadText8232Len18(), 3);
                    indexes.Add(StringTable.ReadText10004Len46(), 4);
                    indexes.Add(StringTable.ReadText37848Len64(), 5);
                    indexes.Add(StringTable.ReadText10004Len64(), 6);
                    indexes.Add(StringTable.ReadText10024Len26(), 7);
                    indexes.Add(StringTable.ReadText8214Len36(), 8);
                    indexes.Add(StringTable.ReadText24398Len26(), 9);
                    indexes.Add(StringTable.ReadText34160Len26(), 10);
                    indexes.Add(StringTable.ReadText33742Len28(), 11);
                    indexes.Add(StringTable.ReadText5772Len26(), 12);
                    indexes.Add(StringTable.ReadText32786Len16(), 13);
                    indexes.Add(StringTable.ReadText4564Len16(), 14);
                    indexes.Add(StringTable.ReadText33428Len16(), 15);
                    indexes.Add(StringTable.ReadText3912Len20(), 16);
                    indexes.Add(StringTable.ReadText19386Len26(), 17);
                    indexes.Add(StringTable.ReadText31226Len18(), 18);
                    indexes.Add(StringTable.ReadText2758Len34(), 19);
                    indexes.Add(StringTable.ReadText17670Len18(), 20);
                    indexes.Add(StringTable.ReadText17068Len28(), 21);
                    indexes.Add(StringTable.ReadText2116Len28(), 22);
                    indexes.Add(StringTable.ReadText40562Len54(), 23);
                    indexes.Add(StringTable.ReadText39754Len42(), 24);
                    indexes.Add(StringTable.ReadText27696Len70(), 25);
                    indexes.Add(StringTable.ReadText38118Len34(), 26);
                    indexes.Add(StringTable.ReadText25794Len34(), 27);
                    indexes.Add(StringTable.ReadText37124Len34(), 28);
                    indexes.Add(StringTable.ReadText36408Len34(), 29);
                    indexes.Add(StringTable.ReadText35758Len34(), 30);
                    indexes.Add(StringTable.ReadText35408Len42(), 31);
                    indexes.Add(StringTable.ReadText34712Len44(), 32);
                    indexes.Add(StringTable.ReadText7562Len56(), 33);
                    indexes.Add(StringTable.ReadText20558Len52(), 34);
                    indexes.Add(StringTable.ReadText32052Len68(), 35);
                    indexes.Add(StringTable.ReadText18072Len52(), 36);
                    indexes.Add(StringTable.ReadText30208Len54(), 37);
                    indexes.Add(StringTable.ReadText29400Len68(), 38);
                    indexes.Add(StringTable.ReadText28504Len54(), 39);
                    indexes.Add(StringTable.ReadText13780Len56(), 40);
                    indexes.Add(StringTable.ReadText26748Len62(), 41);
                    indexes.Add(StringTable.ReadText25414Len74(), 42);
                    indexes.Add(StringTable.ReadText24114Len72(), 43);
                    propertyIndexes = indexes;
                }
                return propertyIndexes;
            }
        }

		/// <summary>
		/// Returns the value of a property as a string
		/// </summary>
        public string PropertyToParameter(string PropertyName)
        {
            string result = "";
            int index;
            // The match ignores case through ToUpper. A null PropertyName throws
            // NullReferenceException, and an unknown key returns the empty default.
            if (PropertyIndexes.TryGetValue(PropertyName.ToUpper(), out index))
            {
                switch (index)
                {
                    // Each case reads the live property, so the text reflects the table's current
                    // fields and connection row at the moment of the call.
                    case 0:
                        {
                            result = this.ViewLinkTable;
                            break;
                        }

                    case 1:
                        {
                            result = this.ListLinksTo;
                            break;
                        }

                    case 2:
                        {
                            result = this.Schema;
                            break;
                        }

                    case 3:
                        {
                            result = this.TableName;
                            break;
                        }

                    case 4:
                        {
                            result = this.SqlEncodedFullTableName;
                            break;
                        }

                    case 5:
                        {
                            result = this.SqlEncodedFullTableNameEscapedCS;
                            break;
                        }

                    case 6:
                        {
                            result = this.SqlEncodedFullTableNameEscapedVB;
                            break;
                        }

                    case 7:
                        {
                            result = this.FullTableName;
                            break;
                        }

                    case 8:
                        {
                            result = this.EncodeSqlTableName;
                            break;
                        }

                    case 9:
                        {
                            result = this.SafeTableName;
                            break;
                        }

                    case 10:
                        {
                            result = this.CamelCaseName;
                            break;
                        }

                    case 11:
                        {
                            result = this.PascalCaseName;
                            break;
                        }

                    case 12:
                        {
                            // Bool cases produce "True" or "False" from bool.ToString; the Boolean
                            // finders upper-case this text before comparing.
                            result = this.UseWebService.ToString();
                            break;
                        }

                    case 13:
                        {
                            result = this.EditForm.ToString();
                            break;
                        }

                    case 14:
                        {
                            result = this.ViewForm.ToString();
                            break;
                        }

                    case 15:
                        {
                            result = this.ListForm.ToString();
                            break;
                        }

                    case 16:
                        {
                            result = this.WebService.ToString();
                            break;
                        }

                    case 17:
                        {
                            result = this.BusinessLayer.ToString();
                            break;
                        }

                    case 18:
                        {
                            result = this.DataLayer.ToString();
                            break;
                        }

                    case 19:
                        {
                            // Iterates Columns, so asking for this key before LoadChildren throws;
                            // the FindCustomParam callers catch and log the error.
                            result = this.HasIdentityColumn.ToString();
                            break;
                        }

                    case 20:
                        {
                            // TableType is never defaulted, so this returns null until a caller
                            // sets it.
                            result = this.TableType;
                            break;
                        }

                    case 21:
                        {
                            result = this.ConnectionName;
                            break;
                        }

                    case 22:
                        {
                            result = this.ConnectionType;
                            break;
                        }

                    case 23:
                        {
                            result = this.ConnectionIsFirstConnection.ToString();
                            break;
                        }

                    case 24:
                        {
                            result = this.ConnectionNameDefault;
                            break;
                        }

                    case 25:
                        {
                            // Throws InvalidCastException when the row value is not a boxed long,
                            // as described on ConnectionNumberOfConnectionStrings.
                            result = this.ConnectionNumberOfConnectionStrings.ToString();
                            break;
                        }

                    case 26:
                        {
                            result = this.ConnectionString1;
                            break;
                        }

                    case 27:
                        {
                            result = this.ConnectionString2;
                            break;
                        }

                    case 28:
                        {
                            result = this.ConnectionString3;
                            break;
                        }

                    case 29:
                        {
                            result = this.ConnectionString4;
                            break;
                        }

                    case 30:
                        {
                            result = this.ConnectionString5;
                            break;
                        }

                    case 31:
                        {
                            result = this.ConnectionInferSchema.ToString();
                            break;
                        }

                    case 32:
                        {
                            result = this.ConnectionDatabaseType;
                            break;
                        }

                    case 33:
                        {
                            result = this.ConnectionDelimiterStartChar;
                            break;
                        }

                    case 34:
                        {
                            result = this.ConnectionDelimiterEndChar;
                            break;
                        }

                    case 35:
                        {
                            result = this.ConnectionStoredProcedureStartChar;
                            break;
                        }

                    case 36:
                        {
                            result = this.ConnectionBooleanTrueValue;
                            break;
                        }

                    case 37:
                        {
                            result = this.ConnectionBooleanFalseValue;
                            break;
                        }

                    case 38:
                        {
                            result = this.ConnectionSupportsStoredProcedures.ToString();
                            break;
                        }

                    case 39:
                        {
                            result = this.ConnectionSupportsSequences.ToString();
                            break;
                        }

                    case 40:
                        {
                            result = this.ConnectionSupportsAutonumber.ToString();
                            break;
                        }

                    case 41:
                        {
                            result = this.ConnectionSupportsBooleanFields.ToString();
                            break;
                        }

                    case 42:
                        {
                            result = this.ConnectionSupportsMultipleConnections.ToString();
                            break;
                        }

                    case 43:
                        {
                            result = this.ConnectionSupportsAutoCommandBuilder.ToString();
                            break;
                        }

                }
            }
            // An unknown key returns an empty string, but a known property that is null comes back
            // as null.
            return result;
        }

		/// <summary>
		/// Checks if a property exists
		/// </summary>
        public bool PropertyExists(string PropertyName)
        {
            bool result = false;
            int index;
            // Same lookup as PropertyToParameter. Every index in the map has a case returning
            // true, so the answer depends only on whether the upper-cased name is a key. A missing
            // case here would make the finders skip a property that PropertyToParameter can still
            // read.
            if (PropertyIndexes.TryGetValue(PropertyName.ToUpper(), out index))
            {
                switch (index)
                {
                    case 0:
                        {
                            result = true;
                            break;
                        }

                    case 1:
                        {
                            result = true;
                            break;
                        }

                    case 2:
                        {
                            result = true;
                            break;
                        }

                    case 3:
                        {
                            result = true;
                            break;
                        }

                    case 4:
                        {
                            result = true;
                            break;
                        }

                    case 5:
                        {
                            result = true;
                            break;
                        }

                    case 6:
                        {
                            result = true;
                            break;
                        }

                    case 7:
                        {
                            result = true;
                            break;
                        }

                    case 8:
                        {
                            result = true;
                            break;
                        }

                    case 9:
                        {
                            result = true;
                            break;
                        }

                    case 10:
                        {
                            result = true;
                            break;
                        }

                    case 11:
                        {
                            result = true;
                            break;
                        }

                    case 12:
                        {
                            result = true;
                            break;
                        }

                    case 13:
                        {
                            result = true;
                            break;
                        }

                    case 14:
                        {
                            result = true;
                            break;
                        }

                    case 15:
                        {
                            result = true;
                            break;
                        }

                    case 16:
                        {
                            result = true;
                            break;
                        }

                    case 17:
                        {
                            result = true;
                            break;
                        }

                    case 18:
                        {
                            result = true;
                            break;
                        }

                    case 19:
                        {
                            result = true;
                            break;
                        }

                    case 20:
                        {
                            result = true;
                            break;
                        }

                    case 21:
                        {
                            result = true;
                            break;
                        }

                    case 22:
                        {
                            result = true;
                            break;
                        }

                    case 23:
                        {
                            result = true;
                            break;
                        }

                    case 24:
                        {
                            result = true;
                            break;
                        }

                    case 25:
                        {
                            result = true;
                            break;
                        }

                    case 26:
                        {
                            result = true;
                            break;
                        }

                    case 27:
                        {
                            result = true;
                            break;
                        }

                    case 28:
                        {
                            result = true;
                            break;
                        }

                    case 29:
                        {
                            result = true;
                            break;
                        }

                    case 30:
                        {
                            result = true;
                            break;
                        }

                    case 31:
                        {
                            result = true;
                            break;
                        }

                    case 32:
                        {
                            result = true;
                            break;
                        }

                    case 33:
                        {
                            result = true;
                            break;
                        }

                    case 34:
                        {
                            result = true;
                            break;
                        }

                    case 35:
                        {
                            result = true;
                            break;
                        }

                    case 36:
                        {
                            result = true;
                            break;
                        }

                    case 37:
                        {
                            result = true;
                            break;
                        }

                    case 38:
                        {
                            result = true;
                            break;
                        }

                    case 39:
                        {
                            result = true;
                            break;
                        }

                    case 40:
                        {
                            result = true;
                            break;
                        }

                    case 41:
                        {
                            result = true;
                            break;
                        }

                    case 42:
                        {
                            result = true;
                            break;
                        }

                    case 43:
                        {
                            result = true;
                            break;
                        }

                }
            }
            return result;
        }

		/// <summary>
		/// load columns and relationships
		/// </summary>
        public void LoadChildren(OleDbConnection conn, bool LoadRelationships)
        {
            try
            {
                // Both column lists are taken from SchemaCache whenever the columns entry exists.
                // On this path the primary-key marking loop below does not run, so the cached
                // columns keep whatever flags they already carry.
                if (SchemaCache.HasKeyCacheColumns(ConnectionName, mSchema, mTableName))
                {
                    Columns = SchemaCache.GetCacheColumns(ConnectionName, mSchema, mTableName);
                    PKColumns = SchemaCache.GetCachePKColumns(ConnectionName, mSchema, mTableName);
                }
                else
                {
                    // On a cache miss both lists are read through the open connection. The two
                    // constructor calls differ only by an extra trailing true, and the second
                    // result is used as the primary-key list.
                    Columns = new ADOColumns(mConnectionItem, conn, mSchema, mTableName, true);
                    PKColumns = new ADOColumns(mConnectionItem, conn, mSchema, mTableName, true, true);
                    // Marks each column whose name equals a primary-key column's name by exact,
                    // case-sensitive comparison. The nested scan compares every pair: 2 keys over
                    // 30 columns is 60 comparisons.
                    foreach (ADOColumn AdoPKColumn in PKColumns)
                    {
                        string pkColumnName = AdoPKColumn.ColumnName;
                        foreach (ADOColumn AdoColumn in Columns)
                        {
                            string columnName = AdoColumn.ColumnName;
                            if (pkColumnName == columnName)
                            {
                                AdoColumn.IsPrimaryKeyColumn = true;
                            }
                        }
                    }
                }

                // When false, ChildRelationships and ParentRelationships keep their earlier
                // values, which is null for a table never loaded with relationships.
                if (LoadRelationships)
                {
                    if (SchemaCache.HasKeyCacheChildRelationships(ConnectionName, mSchema, mTableName))
                    {
                        ChildRelationships = SchemaCache.GetCacheChildRelationships(ConnectionName, mSchema, mTableName);
                    }
                    else
                    {
                        // The child and parent lists differ only in the last constructor flag:
                        // false here, true for parents below.
                        ChildRelationships = new ADORelationships(mConnectionItem, conn, mSchema, mTableName, true, false);            
                        // Checked again after construction, so an entry already in the cache by
                        // then is kept rather than added a second time.
                        if (!SchemaCache.HasKeyCacheChildRelationships(ConnectionName, mSchema, mTableName))
                        {
                            SchemaCache.AddCacheChildRelationships(ConnectionName, mSchema, mTableName, ChildRelationships);
                        }
                    }

                    if (SchemaCache.HasKeyCacheParentRelationships(ConnectionName, mSchema, mTableName))
                    {
                        ParentRelationships = SchemaCache.GetCacheParentRelationships(ConnectionName, mSchema, mTableName);
                    }
                    else
                    {
                        // Built and cached the same way as the child list; the two caches are
                        // checked independently, so one can hit while the other misses.
                        ParentRelationships = new ADORelationships(mConnectionItem, conn, mSchema, mTableName, true, true);
                        if (!SchemaCache.HasKeyCacheParentRelationships(ConnectionName, mSchema, mTableName))
                        {
                            SchemaCache.AddCacheParentRelationships(ConnectionName, mSchema, mTableName, ParentRelationships);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures are logged and swallowed, and fields assigned before the error stay
                // set. For example, Columns can be fresh while PKColumns keeps its earlier value.
                ExceptionLogger.PublishCATException(ex);
            }
        }

		///<summary>This function returns a ADO.Net dataset</summary>
        public DataSet GetDataSet()
        {
            // -1 means no row limit.
            return GetDataSet(-1);
        }

		///<summary>This function returns a ADO.Net dataset</summary>
        public DataSet GetDataSet(int NumberOfRecords)
        {
            // Stays null if anything fails before the query returns.
            DataSet dataSet = null;
            try
            {
                string sql = StringTable.ReadText7710Len14();
                // Any negative count skips the limit clause, but 0 is not negative, so
                // GetDataSet(0) still adds a limit of 0. For 10, the SQL is the first fixed piece,
                // the limit piece, 10, a closing piece, then a second fixed piece and the
                // delimited table name.
                if (NumberOfRecords > -1)
                {
                    sql = sql + StringTable.ReadText8206Len8() + NumberOfRecords.ToString() + StringTable.ReadStringAt70Len2();
                }
                sql = sql + StringTable.ReadText8078Len14() + this.SqlEncodedFullTableName;
                // Runs as plain-text SQL against ConnectionString1; the table name comes from
                // SqlEncodedFullTableName, so it carries the connection's delimiters.
                dataSet = OleDbHelper.ExecuteDataset(this.ConnectionString1, CommandType.Text, sql);
                if (dataSet != null)
                {
                    if (dataSet.Tables.Count > 0)
                    {
                        // The first result table is renamed to the bare table name. The schema, a
                        // separator and the table are used instead when the schema is non-empty
                        // and its lower-cased form differs from a fixed StringTable value. A null
                        // schema throws at Length.
                        string resultTableName = mTableName;
                        if (mSchema.Length > 0 && mSchema.ToLower() != StringTable.ReadText20184Len6())
                        {
                            resultTableName = mSchema + StringTable.ReadText1384Len2() + resultTableName;
                        }
                        dataSet.Tables[0].TableName = resultTableName;
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is logged, not rethrown. Because dataSet was assigned before the
                // rename, a failure in the rename still returns the unrenamed result.
                ExceptionLogger.PublishCATException(ex);
            }
            return dataSet;
        }

        /// <summary>
        /// Flattens the loaded Columns into one table with a fixed set of fields, one row per
        /// ADOColumn. Columns must be loaded first or the foreach throws.
        /// </summary>
        internal DataSet BuildColumnsDataSet()
        {
            DataSet dataSet = new DataSet();
            DataTable table = new DataTable();
            // Columns added by name alone are string-typed, so every value assigned below, bools
            // and numbers included, is stored as text. The 47 names here must match the 47
            // assignments in the loop. A name added but never set stays DBNull, and one set but
            // never added throws ArgumentException.
            table.Columns.Add(StringTable.SchemaField());
            table.Columns.Add(StringTable.ReadStringAt1986Len18());
            table.Columns.Add(StringTable.Text21752L30());
            table.Columns.Add(StringTable.ColumnNameField());
            table.Columns.Add(StringTable.DataTypeField());
            table.Columns.Add(StringTable.IsFixedField());
            table.Columns.Add(StringTable.AllowDBNullField());
            table.Columns.Add(StringTable.ColumnSizeField());
            table.Columns.Add(StringTable.IsLongField());
            table.Columns.Add(StringTable.IsReadOnlyField());
            table.Columns.Add(StringTable.IsRowVersionField());
            table.Columns.Add(StringTable.IsUniqueField());
            table.Columns.Add(StringTable.IsKeyField());
            table.Columns.Add(StringTable.IsAutoIncrementField());
            table.Columns.Add(StringTable.IsPrimaryKeyColumnField());
            table.Columns.Add(StringTable.CharacterMaximumLengthField());
            table.Columns.Add(StringTable.NumericScaleField());
            table.Columns.Add(StringTable.NumericPrecisionField());
            table.Columns.Add(StringTable.CLRDataTypeField());
            table.Columns.Add(StringTable.CLRFullDataTypeField());
            table.Columns.Add(StringTable.EncodeSqlColumnNameField());
            table.Columns.Add(StringTable.SqlEncodedColumnNameEscapedCSField());
            table.Columns.Add(StringTable.SqlEncodedColumnNameEscapedVBField());
            table.Columns.Add(StringTable.ColumnNameEscapedCSField());
            table.Columns.Add(StringTable.ColumnNameEscapedVBField());
            table.Columns.Add(StringTable.SQLColumnTypeField());
            table.Columns.Add(StringTable.SQLColumnFullNameField());
            table.Columns.Add(StringTable.SafeColumnNameField());
            table.Columns.Add(StringTable.CamelCaseNameField());
            table.Columns.Add(StringTable.PascalCaseNameField());
            table.Columns.Add(StringTable.IsDecimalField());
            table.Columns.Add(StringTable.UpdatableField());
            table.Columns.Add(StringTable.IsNumericField());
            table.Columns.Add(StringTable.CLRVariableTypeField());
            table.Columns.Add(StringTable.CLRNullableVariableTypeField());
            table.Columns.Add(StringTable.IsDecimalColumnField());
            table.Columns.Add(StringTable.IsIdentityColumnField());
            table.Columns.Add(StringTable.Text6976L24());
            table.Columns.Add(StringTable.CLRConvertTypeField());
            table.Columns.Add(StringTable.DefaultDisplayLengthField());
            table.Columns.Add(StringTable.SqlDbTypeField());
            table.Columns.Add(StringTable.OleDbTypeField());
            table.Columns.Add(StringTable.SQLFullDataTypeField());
            table.Columns.Add(StringTable.ReadText40302Len40());
            table.Columns.Add(StringTable.ReadText27150Len44());
            table.Columns.Add(StringTable.ReadText39090Len36());
            table.Columns.Add(StringTable.ReadText38536Len36());
            foreach (ADOColumn column in Columns)
            {
                DataRow row;
                // NewRow creates a detached row with this table's fields; it joins the table only
                // at Rows.Add at the end of each pass.
                row = table.NewRow();
                row[StringTable.SchemaField()] = column.Schema;
                row[StringTable.ReadStringAt1986Len18()] = column.TableName;
                // Row order follows the Columns list, not this ordinal value; the position is only
                // copied as data.
                row[StringTable.Text21752L30()] = column.OrdinalPosition;
                row[StringTable.ColumnNameField()] = column.ColumnName;
                row[StringTable.DataTypeField()] = column.DataType;
                row[StringTable.IsFixedField()] = column.IsFixed;
                row[StringTable.AllowDBNullField()] = column.AllowDBNull;
                row[StringTable.ColumnSizeField()] = column.ColumnSize;
                row[StringTable.IsLongField()] = column.IsLong;
                row[StringTable.IsReadOnlyField()] = column.IsReadOnly;
                row[StringTable.IsRowVersionField()] = column.IsRowVersion;
                row[StringTable.IsUniqueField()] = column.IsUnique;
                row[StringTable.IsKeyField()] = column.IsKey;
                row[StringTable.IsAutoIncrementField()] = column.IsAutoIncrement;
                // On the fresh-load path this flag comes from the marking loop in LoadChildren; on
                // the cached path it comes from the cached columns.
                row[StringTable.IsPrimaryKeyColumnField()] = column.IsPrimaryKeyColumn;
                row[StringTable.CharacterMaximumLengthField()] = column.CharacterMaximumLength;
                row[StringTable.NumericScaleField()] = column.NumericScale;
                row[StringTable.NumericPrecisionField()] = column.NumericPrecision;
                row[StringTable.CLRDataTypeField()] = column.CLRDataType;
                row[StringTable.CLRFullDataTypeField()] = column.CLRFullDataType;
                row[StringTable.EncodeSqlColumnNameField()] = column.EncodeSqlColumnName;
                row[StringTable.SqlEncodedColumnNameEscapedCSField()] = column.SqlEncodedColumnNameEscapedCS;
                row[StringTable.SqlEncodedColumnNameEscapedVBField()] = column.SqlEncodedColumnNameEscapedVB;
                row[StringTable.ColumnNameEscapedCSField()] = column.ColumnNameEscapedCS;
                row[StringTable.ColumnNameEscapedVBField()] = column.ColumnNameEscapedVB;
                row[StringTable.SQLColumnTypeField()] = column.SQLColumnType;
                row[StringTable.SQLColumnFullNameField()] = column.SQLColumnFullName;
                row[StringTable.SafeColumnNameField()] = column.SafeColumnName;
                row[StringTable.CamelCaseNameField()] = column.CamelCaseName;
                row[StringTable.PascalCaseNameField()] = column.PascalCaseName;
                row[StringTable.IsDecimalField()] = column.IsDecimal;
                row[StringTable.UpdatableField()] = column.Updatable;
                row[StringTable.IsNumericField()] = column.IsNumeric;
                row[StringTable.CLRVariableTypeField()] = column.CLRVariableType;
                row[StringTable.CLRNullableVariableTypeField()] = column.CLRNullableVariableType;
                row[StringTable.IsDecimalColumnField()] = column.IsDecimalColumn;
                row[StringTable.IsIdentityColumnField()] = column.IsIdentityColumn;
                row[StringTable.Text6976L24()] = column.DefaultValue;
                row[StringTable.CLRConvertTypeField()] = column.CLRConvertType;
                row[StringTable.DefaultDisplayLengthField()] = column.DefaultDisplayLength;
                row[StringTable.SqlDbTypeField()] = column.SqlDbType;
                row[StringTable.OleDbTypeField()] = column.OleDbType;
                row[StringTable.SQLFullDataTypeField()] = column.SQLFullDataType;
                row[StringTable.ReadText40302Len40()] = column.SQLParameterDataType;
                row[StringTable.ReadText27150Len44()] = column.OleDbParameterDataType;
                row[StringTable.ReadText39090Len36()] = column.DefaultControlType;
                row[StringTable.ReadText38536Len36()] = column.WinFormControlType;
                table.Rows.Add(row);
            }
            // The single table is added only after all rows are in, so callers read it as the
            // dataset's first and only table.
            dataSet.Tables.Add(table);
            return dataSet;
        }
    }
	#endregion
}
