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
        private string cn;
        private string cv;
        private string cw;

		///<summary>ADO.Net Columns List</summary>
        public ADOColumns Columns;

		///<summary>ADO.Net Primary Key Columns List</summary>
        public ADOColumns PKColumns;

        ///<summary>Child Relationships to this table.</summary>
        public ADORelationships ChildRelationships;

		///<summary>Parent Relationships to this table.</summary>
        public ADORelationships ParentRelationships;
        private bool co = true;
        private bool cp = true;
        private bool cq = true;
        private bool cr = true;
        private bool cs = true;
        private bool ct = true;
        private bool cu = true;
        private DataRow cy;

        /// <summary>
        /// upper-cased property keys mapped to their position in the property switches
        /// </summary>
        private static Dictionary<string, int> propertyIndexes;

		/// <summary>
		/// table constructor
		/// </summary>
        public ADOTable(DataRow ConnectionItem)
        {
            // The row may be null. Every Connection* getter then falls back to an empty string,
            // false or 0.
            cy = ConnectionItem;
        }

        public string ViewLinkTable
        {
            get { return cz; }
            set { cz = value;}
        }

        public string ListLinksTo
        {
            get { return da; }
            set { da = value;}
        }
        private string cz;

        /// <summary>
        /// owner/schema of table
        /// </summary>
        public string Schema
        {
            get
            {
                return cn;
            }
            set
            {
                cn = value;
            }
        }
        private string da;

        /// <summary>
        /// name of table
        /// </summary>
        public string TableName
        {
            get
            {
                return cv;
            }
            set
            {
                cv = value;
            }
        }

        /// <summary>
        /// get or set if we are updatable
        /// </summary>
        public bool IsUpdatable
        {
            get
            {
                return cx;
            }
            set
            {
                cx = value;
            }
        }
        private bool cx = true;

		/// <summary>
		/// Checks parameter placed on table name dialog for excluded tables.
		/// </summary>
        public bool IsExcluded { get { return ParamCache.GlobalWizardParams.FindExcludedTable(cv); } }

		/// <summary>
		/// name of table w/ schema, each part wrapped in the connection's delimiters
		/// </summary>
        public string SqlEncodedFullTableName
        {
            get
            {
                // The table name is always wrapped in the connection's delimiters. The schema is
                // prefixed, also wrapped, only when it is non-empty. If no connection row was
                // supplied, both delimiters are empty strings, so the name comes out unwrapped.
                string cno = ConnectionDelimiterStartChar + cv + ConnectionDelimiterEndChar;
                // This compares against "" only. A null Schema passes this check and yields an
                // empty delimited schema part.
                if (cn != "")
                {
                    cno = ConnectionDelimiterStartChar + cn + ConnectionDelimiterEndChar + StringTable.ReadStringAt272Len2() + cno;
                }
                return cno;
            }
        }

		/// <summary>
		/// Same as SqlEncodedFullTableName but escaped for cs
		/// </summary>
        public string SqlEncodedFullTableNameEscapedCS
        {
            get
            {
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
                string cno;
                cno = cv;
                // A null Schema is not equal to "", so it still produces the separator with
                // nothing before it.
                if (cn != "")
                {
                    cno = cn + StringTable.ReadStringAt272Len2() + cv;
                }
                return cno;
            }
        }

        /// <summary>
        /// name of table w/o schema, enclosed in delimiters.
        /// </summary>
        public string EncodeSqlTableName
        {
            get
            {
                // The delimiters here are fixed strings, not the connection's start and end
                // characters, so the result can differ from SqlEncodedFullTableName on connections
                // with other delimiters.
                return StringTable.ReadStringAt2406Len2() + cv + StringTable.ReadStringAt2438Len2();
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
                return TextManipulator.SafeName(cv);
            }
        }

		/// <summary>
		/// get the camel-cased version of the pascal-cased table name
		/// </summary>
        public string CamelCaseName
        {
            get
            {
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
                // A custom parameter stored under the pascal-case key overrides the computed name,
                // and CamelCaseName derives from this value. FindCustomParamWithDefault first asks
                // PropertyExists for this key; if that key is itself registered as a property, the
                // lookup resolves back through PascalCaseName.
                return FindCustomParamWithDefault(StringTable.PascalCaseNameKey(), TextManipulator.PascalCaseName(cv));
            }
        }

		/// <summary>
		/// Returns the value if the table should use a webservice.
		/// </summary>
        public bool UseWebService
        {
            get
            {
                return cs;
            }
            set
            {
                cs = value;
            }
        }

		/// <summary>
		/// Returns if we are creating an edit form for this table
		/// </summary>
        public bool EditForm
        {
            get
            {
                return co;
            }
            set
            {
                co = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a view form for this table
		/// </summary>
        public bool ViewForm
        {
            get
            {
                return cp;
            }
            set
            {
                cp = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a list form for this table
		/// </summary>
        public bool ListForm
        {
            get
            {
                return cq;
            }
            set
            {
                cq = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a web service for this table
		/// </summary>
        public bool WebService
        {
            get
            {
                return cr;
            }
            set
            {
                cr = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a business layer for this table
		/// </summary>
        public bool BusinessLayer
        {
            get
            {
                return ct;
            }
            set
            {
                ct = value;
            }
        }

		/// <summary>
		/// Returns if we are creating a data layer for this table
		/// </summary>
        public bool DataLayer
        {
            get
            {
                return cu;
            }
            set
            {
                cu = value;
            }
        }

		/// <summary>
		/// returns true if there's an autonumber column
		/// </summary>
        public bool HasIdentityColumn
        {
            get
            {
                bool cno = false;
                // The loop does not stop at the first match, so it always walks every column. It
                // throws if Columns has not been loaded.
                foreach (ADOColumn cnp in Columns)
                {
                    if (cnp.IsAutoIncrement)
                    {
                        cno = true;
                    }
                }
                return cno;
            }
        }

		///<summary>Type of Table: BASE TABLE, VIEW, STORED PROCEDURE</summary>
        public string TableType
        {
            get { return cw;}
            set { cw = value;}
        }

        /// <summary>
        /// A new timestamp is passed on every read, so repeated reads are not guaranteed to agree.
        /// </summary>
        internal string QueueHash
        {
            get
            {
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
                string cno = "";
                if (cy != null)
                {
                    // Every connection getter returns an empty string when the table was built
                    // without a connection row. ConnectionName also forms part of every
                    // custom-parameter and schema-cache key, so a null row files all such entries
                    // under an empty connection name.
                    cno = cy[StringTable.ReadStringAt5338Len28()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// type of workspace
        /// </summary>
        public string ConnectionType
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionTypeColumn()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// is this workspace the one marked first
        /// </summary>
        public bool ConnectionIsFirstConnection
        {
            get
            {
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        // If the connection field is missing, DBNull or not a bool, the cast fails
                        // and the property reports false instead of throwing.
                        cno = (bool)cy[StringTable.ConnectionIsFirstConnectionColumn()];
                    } catch {}
                }
                return cno;
            }
        }

        /// <summary>
        /// name of workspace as defined by the admin of the applic
        /// </summary>
        public string ConnectionNameDefault
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ReadStringAt27532Len42()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// number of possible workspace connection strings
        /// </summary>
        public long ConnectionNumberOfConnectionStrings
        {
            get
            {
                long cno = 0;
                if (cy != null)
                {
                    // Unlike the boolean settings, this cast is not guarded. A DBNull or a
                    // non-Int64 value in the connection row throws to the caller, including
                    // through PropertyToParameter.
                    cno = (long)cy[StringTable.ConnectionNumberOfConnectionStringsColumn()];
                }
                return cno;
            }
        }

        /// <summary>
        /// defined as the standard connection string to access db
        /// </summary>
        public string ConnectionString1
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ReadStringAt36442Len34()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString2
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionString2Column()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString3
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionString3Column()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString4
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionString4Column()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// optional secondary connection string to the db
        /// </summary>
        public string ConnectionString5
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionString5Column()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// infer schema setting of this workspace
        /// </summary>
        public bool ConnectionInferSchema
        {
            get
            {
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionInferSchemaColumn()];
                    } catch {}
                }
                return cno;
            }
        }

        /// <summary>
        /// type of database
        /// </summary>
        public string ConnectionDatabaseType
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionDatabaseTypeColumn()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// left delimiter characters [, `, ", etc...
        /// </summary>
        public string ConnectionDelimiterStartChar
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionDelimiterStartCharColumn()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// right delimiter characters [, `, ", etc...
        /// </summary>
        public string ConnectionDelimiterEndChar
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionDelimiterEndCharColumn()].ToString();
                }
                return cno;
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
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionStoredProcedureStartCharColumn()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// What value defines true, "1", "-1", etc...
        /// </summary>
        public string ConnectionBooleanTrueValue
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionBooleanTrueValueColumn()].ToString();
                }
                return cno;
            }
        }

        /// <summary>
        /// What value defines false, "0", "false", etc...
        /// </summary>
        public string ConnectionBooleanFalseValue
        {
            get
            {
                string cno = "";
                if (cy != null)
                {
                    cno = cy[StringTable.ConnectionBooleanFalseValueColumn()].ToString();
                }
                return cno;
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
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionSupportsStoredProceduresColumn()];
                    } catch {}
                }
                return cno;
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
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionSupportsSequencesColumn()];
                    } catch {}
                }
                return cno;
            }
        }

        /// <summary>
        /// Does this database support identity (autoincrement) columns
        /// </summary>
        public bool ConnectionSupportsAutonumber
        {
            get
            {
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionSupportsAutonumberColumn()];
                    } catch {}
                }
                return cno;
            }
        }

        /// <summary>
        /// Can this database return boolean values
        /// </summary>
        public bool ConnectionSupportsBooleanFields
        {
            get
            {
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionSupportsBooleanFieldsColumn()];
                    } catch {}
                }
                return cno;
            }
        }

        /// <summary>
        /// Can the server support multiple connections to the database
        /// </summary>
        public bool ConnectionSupportsMultipleConnections
        {
            get
            {
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionSupportsMultipleConnectionsColumn()];
                    } catch {}
                }
                return cno;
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
                bool cno = false;
                if (cy != null)
                {
                    try
                    {
                        cno = (bool)cy[StringTable.ConnectionSupportsAutoCommandBuilderColumn()];
                    } catch {}
                }
                return cno;
            }
        }

		/// <summary>
		/// Store a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public void AddCustomParam(string ParamKey, string ParamValue)
        {
            try
            {
                // Custom parameters are keyed by connection name, schema and table name. Changing
                // Schema or TableName after storing a parameter makes it unreachable through this
                // instance. Failures are logged, not thrown.
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, cn, cv, ParamKey, ParamValue);
            }
            catch (Exception wce)
            {
                ExceptionLogger.PublishCATException(wce);
            }
        }

		/// <summary>
		/// Store a custom parameter in the filecache w/ the same CS and table name
		/// </summary>
        public void AddCustomParam(string ParamKey, object ParamValue)
        {
            try
            {
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, cn, cv, ParamKey, ParamValue);
            }
            catch (Exception wce)
            {
                ExceptionLogger.PublishCATException(wce);
            }
        }

		/// <summary>
		/// Retrieve a custom parameter in the filecache w/ the same CS/table names
		/// </summary>
        public string FindCustomParam(string ParamKey)
        {
            try
            {
                // Lookup failures in the cache yield an empty string. Outer failures are logged
                // and also yield an empty string.
                string cno = "";
                if (PropertyExists(ParamKey))
                {
                    cno = PropertyToParameter(ParamKey);
                }
                else
                {
                    try
                    {
                        cno = ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, cn, cv, ParamKey);
                    } catch {
                        cno = "";
                    }
                }
                return cno;
            } catch (Exception wce) {
                ExceptionLogger.PublishCATException(wce);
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
                // The default applies only when the key is not a table property. A property key
                // returns the property's value even when that value is empty.
                string cno = DefaultValue;
                if (PropertyExists(ParamKey))
                {
                    cno = PropertyToParameter(ParamKey);
                }
                else
                {
                    try
                    {
                        cno = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConnectionName, cn, cv, ParamKey, DefaultValue);
                    } catch {
                        cno = DefaultValue;
                    }
                }
                return cno;
            } catch (Exception wce) {
                ExceptionLogger.PublishCATException(wce);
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
                // A normal miss returns null, but an outer failure returns an empty string, so
                // callers may receive either for "no value".
                object cno = null;
                if (PropertyExists(ParamKey))
                {
                    cno = PropertyToParameter(ParamKey);
                }
                else
                {
                    try
                    {
                        cno = ParamCache.GlobalWizardParams.FindCustomParamObject(ConnectionName, cn, cv, ParamKey);
                    } catch {
                        cno = null;
                    }
                }
                return cno;
            } catch (Exception wce) {
                ExceptionLogger.PublishCATException(wce);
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
                bool cno = false;
                if (PropertyExists(ParamKey))
                {
                    // Only a value that matches the stored true text after upper-casing counts as
                    // true. Any other text, including bool.ToString() output if it differs from
                    // that text, yields false.
                    if (PropertyToParameter(ParamKey).ToUpper() == StringTable.ReadStringAt18106Len8()) {cno = true;}
                }
                else
                {
                    try
                    {
                        cno = ParamCache.GlobalWizardParams.FindCustomParamBoolean(ConnectionName, cn, cv, ParamKey);
                    } catch {
                        cno = false;
                    }
                }
                return cno;
            } catch (Exception wce) {
                ExceptionLogger.PublishCATException(wce);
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
                bool cno = DefaultValue;
                if (PropertyExists(ParamKey))
                {
                    // A value matching the true text sets true and a value matching the false text
                    // sets false. Any other value keeps DefaultValue. On an outer failure the
                    // result is false, not DefaultValue.
                    if (PropertyToParameter(ParamKey).ToUpper() == StringTable.ReadStringAt18106Len8())
                    {
                        cno = true;
                    } else if (PropertyToParameter(ParamKey).ToUpper() == StringTable.ReadText30242Len10()) {cno = false;}
                }
                else
                {
                    try
                    {
                        cno = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConnectionName, cn, cv, ParamKey, DefaultValue);
                    } catch {
                        cno = DefaultValue;
                    }
                }
                return cno;
            } catch (Exception wce) {
                ExceptionLogger.PublishCATException(wce);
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
                bool cno = false;
                // Property keys always count as existing even if their value is empty.
                if (PropertyExists(ParamKey))
                {
                    cno = true;
                }
                else
                {
                    try
                    {
                        cno = ParamCache.GlobalWizardParams.CustomParamExists(ConnectionName, cn, cv, ParamKey);
                    } catch {
                        cno = false;
                    }
                }
                return cno;
            } catch (Exception wce) {
                ExceptionLogger.PublishCATException(wce);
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
                // The dictionary is built lazily and then shared by all instances. Dictionary.Add
                // throws on a duplicate key, so two table entries that upper-case to the same text
                // would make the first call fail. The unlocked null check means concurrent first
                // calls may each build a dictionary; the last assignment wins and the contents are
                // identical.
                if (propertyIndexes == null)
                {
                    // The capacity of 44 matches the number of entries below. The integer values
                    // are the case labels used in PropertyToParameter and PropertyExists, so
                    // renumbering here must be mirrored in both switches.
                    Dictionary<string, int> indexes = new Dictionary<string, int>(44);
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
            // Resolution rule for every FindCustomParam* method: a key that names one of the 44
            // table properties is answered from the property itself, and only other keys reach the
            // parameter cache. Keys are matched case-insensitively because the name is upper-cased
            // before lookup, so the dictionary keys are assumed to be stored upper-case. An
            // unknown key returns an empty string here rather than null.
            string cno = "";
            int index;
            if (PropertyIndexes.TryGetValue(PropertyName.ToUpper(), out index))
            {
                switch (index)
                {
                    case 0:
                        {
                            cno = this.ViewLinkTable;
                            break;
                        }

                    case 1:
                        {
                            cno = this.ListLinksTo;
                            break;
                        }

                    case 2:
                        {
                            cno = this.Schema;
                            break;
                        }

                    case 3:
                        {
                            cno = this.TableName;
                            break;
                        }

                    case 4:
                        {
                            cno = this.SqlEncodedFullTableName;
                            break;
                        }

                    case 5:
                        {
                            cno = this.SqlEncodedFullTableNameEscapedCS;
                            break;
                        }

                    case 6:
                        {
                            cno = this.SqlEncodedFullTableNameEscapedVB;
                            break;
                        }

                    case 7:
                        {
                            cno = this.FullTableName;
                            break;
                        }

                    case 8:
                        {
                            cno = this.EncodeSqlTableName;
                            break;
                        }

                    case 9:
                        {
                            cno = this.SafeTableName;
                            break;
                        }

                    case 10:
                        {
                            cno = this.CamelCaseName;
                            break;
                        }

                    case 11:
                        {
                            cno = this.PascalCaseName;
                            break;
                        }

                    case 12:
                        {
                            // Boolean properties are rendered by bool.ToString(), which gives
                            // "True" or "False". FindCustomParamBoolean compares these upper-cased
                            // against its stored true text.
                            bool cnp = this.UseWebService;
                            cno = cnp.ToString();
                            break;
                        }

                    case 13:
                        {
                            bool cnq = this.EditForm;
                            cno = cnq.ToString();
                            break;
                        }

                    case 14:
                        {
                            bool cnr = this.ViewForm;
                            cno = cnr.ToString();
                            break;
                        }

                    case 15:
                        {
                            bool cns = this.ListForm;
                            cno = cns.ToString();
                            break;
                        }

                    case 16:
                        {
                            bool cnt = this.WebService;
                            cno = cnt.ToString();
                            break;
                        }

                    case 17:
                        {
                            bool cnu = this.BusinessLayer;
                            cno = cnu.ToString();
                            break;
                        }

                    case 18:
                        {
                            bool cnv = this.DataLayer;
                            cno = cnv.ToString();
                            break;
                        }

                    case 19:
                        {
                            // This path walks Columns, so it throws if LoadChildren has not set
                            // them.
                            bool cnw = this.HasIdentityColumn;
                            cno = cnw.ToString();
                            break;
                        }

                    case 20:
                        {
                            cno = this.TableType;
                            break;
                        }

                    case 21:
                        {
                            cno = this.ConnectionName;
                            break;
                        }

                    case 22:
                        {
                            cno = this.ConnectionType;
                            break;
                        }

                    case 23:
                        {
                            bool cnx = this.ConnectionIsFirstConnection;
                            cno = cnx.ToString();
                            break;
                        }

                    case 24:
                        {
                            cno = this.ConnectionNameDefault;
                            break;
                        }

                    case 25:
                        {
                            // This can throw through the unguarded long cast in
                            // ConnectionNumberOfConnectionStrings.
                            cno = this.ConnectionNumberOfConnectionStrings.ToString();
                            break;
                        }

                    case 26:
                        {
                            cno = this.ConnectionString1;
                            break;
                        }

                    case 27:
                        {
                            cno = this.ConnectionString2;
                            break;
                        }

                    case 28:
                        {
                            cno = this.ConnectionString3;
                            break;
                        }

                    case 29:
                        {
                            cno = this.ConnectionString4;
                            break;
                        }

                    case 30:
                        {
                            cno = this.ConnectionString5;
                            break;
                        }

                    case 31:
                        {
                            bool cny = this.ConnectionInferSchema;
                            cno = cny.ToString();
                            break;
                        }

                    case 32:
                        {
                            cno = this.ConnectionDatabaseType;
                            break;
                        }

                    case 33:
                        {
                            cno = this.ConnectionDelimiterStartChar;
                            break;
                        }

                    case 34:
                        {
                            cno = this.ConnectionDelimiterEndChar;
                            break;
                        }

                    case 35:
                        {
                            cno = this.ConnectionStoredProcedureStartChar;
                            break;
                        }

                    case 36:
                        {
                            cno = this.ConnectionBooleanTrueValue;
                            break;
                        }

                    case 37:
                        {
                            cno = this.ConnectionBooleanFalseValue;
                            break;
                        }

                    case 38:
                        {
                            bool cnz = this.ConnectionSupportsStoredProcedures;
                            cno = cnz.ToString();
                            break;
                        }

                    case 39:
                        {
                            bool coa = this.ConnectionSupportsSequences;
                            cno = coa.ToString();
                            break;
                        }

                    case 40:
                        {
                            bool cob = this.ConnectionSupportsAutonumber;
                            cno = cob.ToString();
                            break;
                        }

                    case 41:
                        {
                            bool coc = this.ConnectionSupportsBooleanFields;
                            cno = coc.ToString();
                            break;
                        }

                    case 42:
                        {
                            bool cod = this.ConnectionSupportsMultipleConnections;
                            cno = cod.ToString();
                            break;
                        }

                    case 43:
                        {
                            bool coe = this.ConnectionSupportsAutoCommandBuilder;
                            cno = coe.ToString();
                            break;
                        }

                }
            }
            return cno;
        }

		/// <summary>
		/// Checks if a property exists
		/// </summary>
        public bool PropertyExists(string PropertyName)
        {
            bool cno = false;
            int index;
            // This must stay in step with PropertyToParameter: every index registered in
            // PropertyIndexes returns true, so a key counts as a property exactly when it is
            // present in the dictionary. Adding a dictionary entry without a matching case in
            // PropertyToParameter would make the key report as existing while resolving to an
            // empty string.
            if (PropertyIndexes.TryGetValue(PropertyName.ToUpper(), out index))
            {
                switch (index)
                {
                    case 0:
                        {
                            cno = true;
                            break;
                        }

                    case 1:
                        {
                            cno = true;
                            break;
                        }

                    case 2:
                        {
                            cno = true;
                            break;
                        }

                    case 3:
                        {
                            cno = true;
                            break;
                        }

                    case 4:
                        {
                            cno = true;
                            break;
                        }

                    case 5:
                        {
                            cno = true;
                            break;
                        }

                    case 6:
                        {
                            cno = true;
                            break;
                        }

                    case 7:
                        {
                            cno = true;
                            break;
                        }

                    case 8:
                        {
                            cno = true;
                            break;
                        }

                    case 9:
                        {
                            cno = true;
                            break;
                        }

                    case 10:
                        {
                            cno = true;
                            break;
                        }

                    case 11:
                        {
                            cno = true;
                            break;
                        }

                    case 12:
                        {
                            cno = true;
                            break;
                        }

                    case 13:
                        {
                            cno = true;
                            break;
                        }

                    case 14:
                        {
                            cno = true;
                            break;
                        }

                    case 15:
                        {
                            cno = true;
                            break;
                        }

                    case 16:
                        {
                            cno = true;
                            break;
                        }

                    case 17:
                        {
                            cno = true;
                            break;
                        }

                    case 18:
                        {
                            cno = true;
                            break;
                        }

                    case 19:
                        {
                            cno = true;
                            break;
                        }

                    case 20:
                        {
                            cno = true;
                            break;
                        }

                    case 21:
                        {
                            cno = true;
                            break;
                        }

                    case 22:
                        {
                            cno = true;
                            break;
                        }

                    case 23:
                        {
                            cno = true;
                            break;
                        }

                    case 24:
                        {
                            cno = true;
                            break;
                        }

                    case 25:
                        {
                            cno = true;
                            break;
                        }

                    case 26:
                        {
                            cno = true;
                            break;
                        }

                    case 27:
                        {
                            cno = true;
                            break;
                        }

                    case 28:
                        {
                            cno = true;
                            break;
                        }

                    case 29:
                        {
                            cno = true;
                            break;
                        }

                    case 30:
                        {
                            cno = true;
                            break;
                        }

                    case 31:
                        {
                            cno = true;
                            break;
                        }

                    case 32:
                        {
                            cno = true;
                            break;
                        }

                    case 33:
                        {
                            cno = true;
                            break;
                        }

                    case 34:
                        {
                            cno = true;
                            break;
                        }

                    case 35:
                        {
                            cno = true;
                            break;
                        }

                    case 36:
                        {
                            cno = true;
                            break;
                        }

                    case 37:
                        {
                            cno = true;
                            break;
                        }

                    case 38:
                        {
                            cno = true;
                            break;
                        }

                    case 39:
                        {
                            cno = true;
                            break;
                        }

                    case 40:
                        {
                            cno = true;
                            break;
                        }

                    case 41:
                        {
                            cno = true;
                            break;
                        }

                    case 42:
                        {
                            cno = true;
                            break;
                        }

                    case 43:
                        {
                            cno = true;
                            break;
                        }

                }
            }
            return cno;
        }

		/// <summary>
		/// load columns and relationships
		/// </summary>
        public void LoadChildren(OleDbConnection conn, bool LoadRelationships)
        {
            try
            {
                // Cached columns are used as they are. The primary-key flags are only computed on
                // the uncached path below, so whatever builds the cache entry must already have
                // set them.
                if (SchemaCache.HasKeyCacheColumns(ConnectionName, cn, cv))
                {
                    Columns = SchemaCache.GetCacheColumns(ConnectionName, cn, cv);
                    PKColumns = SchemaCache.GetCachePKColumns(ConnectionName, cn, cv);
                }
                else
                {
                    // Freshly loaded columns are not written back to SchemaCache here, unlike the
                    // relationships below. A later table for the same connection, schema and name
                    // will therefore reload them unless other code fills the cache.
                    Columns = new ADOColumns(cy, conn, cn, cv, true);
                    PKColumns = new ADOColumns(cy, conn, cn, cv, true, true);
                    // The nested loop flags each column whose name equals a primary-key column
                    // name. The comparison is exact and case-sensitive, and it costs PK count
                    // times column count. For example, 2 key columns against 10 columns make 20
                    // comparisons.
                    foreach (ADOColumn AdoPKColumn in PKColumns)
                    {
                        string cno = AdoPKColumn.ColumnName;
                        foreach (ADOColumn AdoColumn in Columns)
                        {
                            string cnp = AdoColumn.ColumnName;
                            if (cno == cnp)
                            {
                                AdoColumn.IsPrimaryKeyColumn = true;
                            }
                        }
                    }
                }

                // When LoadRelationships is false, ChildRelationships and ParentRelationships keep
                // their previous values, which may be null.
                if (LoadRelationships)
                {
                    if (SchemaCache.HasKeyCacheChildRelationships(ConnectionName, cn, cv))
                    {
                        ChildRelationships = SchemaCache.GetCacheChildRelationships(ConnectionName, cn, cv);
                    }
                    else
                    {
                        // The fifth and sixth constructor arguments select child (false) versus
                        // parent (true) relationships. They are cached under separate keys so each
                        // kind can be reused independently.
                        ChildRelationships = new ADORelationships(cy, conn, cn, cv, true, false);            
                        // The cache is checked again after loading, so an entry added meanwhile is
                        // not added a second time.
                        if (!SchemaCache.HasKeyCacheChildRelationships(ConnectionName, cn, cv))
                        {
                            SchemaCache.AddCacheChildRelationships(ConnectionName, cn, cv, ChildRelationships);
                        }
                    }

                    if (SchemaCache.HasKeyCacheParentRelationships(ConnectionName, cn, cv))
                    {
                        ParentRelationships = SchemaCache.GetCacheParentRelationships(ConnectionName, cn, cv);
                    }
                    else
                    {
                        ParentRelationships = new ADORelationships(cy, conn, cn, cv, true, true);
                        if (!SchemaCache.HasKeyCacheParentRelationships(ConnectionName, cn, cv))
                        {
                            SchemaCache.AddCacheParentRelationships(ConnectionName, cn, cv, ParentRelationships);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

		///<summary>This function returns a ADO.Net dataset</summary>
        public DataSet GetDataSet()
        {
            return GetDataSet(-1);
        }

		///<summary>This function returns a ADO.Net dataset</summary>
        public DataSet GetDataSet(int NumberOfRecords)
        {
            // This stays null if OleDbHelper returns null or throws. The table is renamed only
            // when at least one table came back.
            DataSet cno = null;
            try
            {
                string cnp = StringTable.ReadText7710Len14();
                // A negative count (the overload passes -1) means no row limit. Zero or more
                // inserts a limiting clause with the number. The surrounding fragments are
                // connection-independent text, so the resulting syntax is fixed regardless of
                // ConnectionDatabaseType.
                if (NumberOfRecords > -1)
                {
                    cnp = cnp + StringTable.ReadText8206Len8() + NumberOfRecords.ToString() + StringTable.ReadStringAt70Len2();
                }
                cnp = cnp + StringTable.ReadText8078Len14() + this.SqlEncodedFullTableName;
                // Only ConnectionString1 is used for the query. The alternative connection strings
                // are never consulted here.
                cno = OleDbHelper.ExecuteDataset(this.ConnectionString1, CommandType.Text, cnp);
                if (cno != null)
                {
                    if (cno.Tables.Count > 0)
                    {
                        string cnq = cv;
                        // The schema is prefixed to the result table's name unless it is empty or
                        // matches one specific name, compared lower-cased. Otherwise the table is
                        // named with the bare table name.
                        if (cn.Length > 0 && cn.ToLower() != StringTable.ReadText20184Len6())
                        {
                            cnq = cn + StringTable.ReadText1384Len2() + cnq;
                        }
                        cno.Tables[0].TableName = cnq;
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
            return cno;
        }

        internal DataSet BuildColumnsDataSet()
        {
            DataSet cnp = new DataSet();
            DataTable cnq = new DataTable();
            // The column order here defines the schema of the returned table. The same field names
            // must be used when filling each row below, or the indexer throws for an unknown
            // column. All columns are untyped and default to string, so the values assigned below
            // are stored as their string forms.
            cnq.Columns.Add(StringTable.SchemaField());
            cnq.Columns.Add(StringTable.ReadStringAt1986Len18());
            cnq.Columns.Add(StringTable.Text21752L30());
            cnq.Columns.Add(StringTable.ColumnNameField());
            cnq.Columns.Add(StringTable.DataTypeField());
            cnq.Columns.Add(StringTable.IsFixedField());
            cnq.Columns.Add(StringTable.AllowDBNullField());
            cnq.Columns.Add(StringTable.ColumnSizeField());
            cnq.Columns.Add(StringTable.IsLongField());
            cnq.Columns.Add(StringTable.IsReadOnlyField());
            cnq.Columns.Add(StringTable.IsRowVersionField());
            cnq.Columns.Add(StringTable.IsUniqueField());
            cnq.Columns.Add(StringTable.IsKeyField());
            cnq.Columns.Add(StringTable.IsAutoIncrementField());
            cnq.Columns.Add(StringTable.IsPrimaryKeyColumnField());
            cnq.Columns.Add(StringTable.CharacterMaximumLengthField());
            cnq.Columns.Add(StringTable.NumericScaleField());
            cnq.Columns.Add(StringTable.NumericPrecisionField());
            cnq.Columns.Add(StringTable.CLRDataTypeField());
            cnq.Columns.Add(StringTable.CLRFullDataTypeField());
            cnq.Columns.Add(StringTable.EncodeSqlColumnNameField());
            cnq.Columns.Add(StringTable.SqlEncodedColumnNameEscapedCSField());
            cnq.Columns.Add(StringTable.SqlEncodedColumnNameEscapedVBField());
            cnq.Columns.Add(StringTable.ColumnNameEscapedCSField());
            cnq.Columns.Add(StringTable.ColumnNameEscapedVBField());
            cnq.Columns.Add(StringTable.SQLColumnTypeField());
            cnq.Columns.Add(StringTable.SQLColumnFullNameField());
            cnq.Columns.Add(StringTable.SafeColumnNameField());
            cnq.Columns.Add(StringTable.CamelCaseNameField());
            cnq.Columns.Add(StringTable.PascalCaseNameField());
            cnq.Columns.Add(StringTable.IsDecimalField());
            cnq.Columns.Add(StringTable.UpdatableField());
            cnq.Columns.Add(StringTable.IsNumericField());
            cnq.Columns.Add(StringTable.CLRVariableTypeField());
            cnq.Columns.Add(StringTable.CLRNullableVariableTypeField());
            cnq.Columns.Add(StringTable.IsDecimalColumnField());
            cnq.Columns.Add(StringTable.IsIdentityColumnField());
            cnq.Columns.Add(StringTable.Text6976L24());
            cnq.Columns.Add(StringTable.CLRConvertTypeField());
            cnq.Columns.Add(StringTable.DefaultDisplayLengthField());
            cnq.Columns.Add(StringTable.SqlDbTypeField());
            cnq.Columns.Add(StringTable.OleDbTypeField());
            cnq.Columns.Add(StringTable.SQLFullDataTypeField());
            cnq.Columns.Add(StringTable.ReadText40302Len40());
            cnq.Columns.Add(StringTable.ReadText27150Len44());
            cnq.Columns.Add(StringTable.ReadText39090Len36());
            cnq.Columns.Add(StringTable.ReadText38536Len36());
            // One row per loaded column, in Columns order. This throws if Columns is null, for
            // example when LoadChildren was not called or failed.
            foreach (ADOColumn cnr in Columns)
            {
                DataRow cns;
                cns = cnq.NewRow();
                cns[StringTable.SchemaField()] = cnr.Schema;
                cns[StringTable.ReadStringAt1986Len18()] = cnr.TableName;
                cns[StringTable.Text21752L30()] = cnr.OrdinalPosition;
                cns[StringTable.ColumnNameField()] = cnr.ColumnName;
                cns[StringTable.DataTypeField()] = cnr.DataType;
                cns[StringTable.IsFixedField()] = cnr.IsFixed;
                cns[StringTable.AllowDBNullField()] = cnr.AllowDBNull;
                cns[StringTable.ColumnSizeField()] = cnr.ColumnSize;
                cns[StringTable.IsLongField()] = cnr.IsLong;
                cns[StringTable.IsReadOnlyField()] = cnr.IsReadOnly;
                cns[StringTable.IsRowVersionField()] = cnr.IsRowVersion;
                cns[StringTable.IsUniqueField()] = cnr.IsUnique;
                cns[StringTable.IsKeyField()] = cnr.IsKey;
                cns[StringTable.IsAutoIncrementField()] = cnr.IsAutoIncrement;
                cns[StringTable.IsPrimaryKeyColumnField()] = cnr.IsPrimaryKeyColumn;
                cns[StringTable.CharacterMaximumLengthField()] = cnr.CharacterMaximumLength;
                cns[StringTable.NumericScaleField()] = cnr.NumericScale;
                cns[StringTable.NumericPrecisionField()] = cnr.NumericPrecision;
                cns[StringTable.CLRDataTypeField()] = cnr.CLRDataType;
                cns[StringTable.CLRFullDataTypeField()] = cnr.CLRFullDataType;
                cns[StringTable.EncodeSqlColumnNameField()] = cnr.EncodeSqlColumnName;
                cns[StringTable.SqlEncodedColumnNameEscapedCSField()] = cnr.SqlEncodedColumnNameEscapedCS;
                cns[StringTable.SqlEncodedColumnNameEscapedVBField()] = cnr.SqlEncodedColumnNameEscapedVB;
                cns[StringTable.ColumnNameEscapedCSField()] = cnr.ColumnNameEscapedCS;
                cns[StringTable.ColumnNameEscapedVBField()] = cnr.ColumnNameEscapedVB;
                cns[StringTable.SQLColumnTypeField()] = cnr.SQLColumnType;
                cns[StringTable.SQLColumnFullNameField()] = cnr.SQLColumnFullName;
                cns[StringTable.SafeColumnNameField()] = cnr.SafeColumnName;
                cns[StringTable.CamelCaseNameField()] = cnr.CamelCaseName;
                cns[StringTable.PascalCaseNameField()] = cnr.PascalCaseName;
                cns[StringTable.IsDecimalField()] = cnr.IsDecimal;
                cns[StringTable.UpdatableField()] = cnr.Updatable;
                cns[StringTable.IsNumericField()] = cnr.IsNumeric;
                cns[StringTable.CLRVariableTypeField()] = cnr.CLRVariableType;
                cns[StringTable.CLRNullableVariableTypeField()] = cnr.CLRNullableVariableType;
                cns[StringTable.IsDecimalColumnField()] = cnr.IsDecimalColumn;
                cns[StringTable.IsIdentityColumnField()] = cnr.IsIdentityColumn;
                cns[StringTable.Text6976L24()] = cnr.DefaultValue;
                cns[StringTable.CLRConvertTypeField()] = cnr.CLRConvertType;
                cns[StringTable.DefaultDisplayLengthField()] = cnr.DefaultDisplayLength;
                cns[StringTable.SqlDbTypeField()] = cnr.SqlDbType;
                cns[StringTable.OleDbTypeField()] = cnr.OleDbType;
                cns[StringTable.SQLFullDataTypeField()] = cnr.SQLFullDataType;
                cns[StringTable.ReadText40302Len40()] = cnr.SQLParameterDataType;
                cns[StringTable.ReadText27150Len44()] = cnr.OleDbParameterDataType;
                cns[StringTable.ReadText39090Len36()] = cnr.DefaultControlType;
                cns[StringTable.ReadText38536Len36()] = cnr.WinFormControlType;
                cnq.Rows.Add(cns);
            }
            // The single table is added without a name, so it keeps DataTable's default naming.
            cnp.Tables.Add(cnq);
            return cnp;
        }
    }
	#endregion
}
