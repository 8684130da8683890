/*
 * Brings a database reached through OLE DB up to a fixed set of eighteen resource tables, creating
 * only those it does not find. CreateResourceTables takes the connection string and database type
 * from a connection row and passes them to VerifyIfResourceTables. That method reads the
 * provider's table list once, flags the names present and calls the creator of each absent table
 * in a fixed sequence. Each creator builds its statements from Constants fragments, varying
 * prefix, key, identity and date-type text by database type, and four of them also seed rows.
 * Every method logs a failure through ExceptionLogger and rethrows, so one failing statement stops
 * the run.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Text;

using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.SQLRepository;

namespace PelnoBex.BaseServices.Resources {
    /// <summary>
    /// Only a private constructor is declared, so no instance can be made from outside; every
    /// member is static, no fields are shared between calls, and each call carries its own
    /// connection string and database type as arguments.
    /// </summary>
    public class ResourcesHelper {
        // Create an empty constructor to avoid tool from creating one.
        private ResourcesHelper() {
        }

        /// <summary>
        /// Creates the resource tables that are not yet present in the database.
        /// </summary>
        public static void CreateResourceTables(DataRow drConnectionItem) {
            // The connection string is read straight from the row; a DBNull value turns into an
            // empty string through ToString, and a row without the column throws from the DataRow
            // indexer before any database work starts.
            string connectString = drConnectionItem[ConnectionTags.conString].ToString();
            // The type is later compared only with DatabaseTypes.msSQL and DatabaseTypes.oracle
            // using ordinal, case-sensitive equality, so any other text falls through to the
            // dtDateMsAccess date type with a bare name and no key or identity text. Example: a
            // DBNull type column becomes an empty string, and every missing table is built on that
            // default path.
            string databaseType = drConnectionItem[ConnectionTags.conDatabaseType].ToString();

            // All of the work, including the schema read, happens in the call below; this method
            // adds no logging of its own, so any error reaching the caller has already been
            // published by the lower methods.
            VerifyIfResourceTables(connectString, databaseType);
        }

        /// <summary>
        /// Checks which resource tables are already present and creates the missing ones.
        /// </summary>
        private static void VerifyIfResourceTables(string connectString, string databaseType) {
            try {
                // One flag per table, all starting false; a flag turns true only when the schema
                // holds a matching name, and each flag still false after the loop makes that
                // table's creator run.
                bool resourceTable01Exists = false;
                bool resourceTable02Exists = false;
                bool resourceTable03Exists = false;
                bool resourceTable04Exists = false;
                bool resourceTable05Exists = false;
                bool resourceTable06Exists = false;
                bool resourceTable07Exists = false;
                bool resourceTable08Exists = false;
                bool resourceTable09Exists = false;
                bool resourceTable10Exists = false;
                bool resourceTable11Exists = false;
                bool resourceTable12Exists = false;
                bool resourceTable13Exists = false;
                bool resourceTable14Exists = false;
                bool resourceTable15Exists = false;
                bool resourceTable16Exists = false;
                bool resourceTable17Exists = false;
                bool resourceTable18Exists = false;
                // The schema rows are needed only inside the loop below; once it finishes, the
                // eighteen flags carry everything the creation step uses.
                DataTable dtSchema = null;

                // This connection serves only the schema read and is disposed when the using block
                // ends, before any table is created; each creator later passes the same connection
                // string to OleDbHelper for its own statements.
                using (OleDbConnection oleDbSourceConnection = new OleDbConnection(connectString)) {
                    oleDbSourceConnection.Open();

                    // With all four restrictions null, the Tables rowset is not filtered by
                    // catalog, schema, name or type, so views or system entries the provider
                    // reports are matched too, and a same-named table in any schema counts as
                    // present.
                    dtSchema = oleDbSourceConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, null });

                    // Each row is tested against all eighteen names with separate if statements
                    // rather than else-if, so every row costs eighteen comparisons and the order
                    // of the tests has no effect on which flags end up set.
                    foreach (DataRow dr in dtSchema.Rows) {
                        // The name is lowercased with the current culture before comparison, so
                        // the match ignores case only as far as the ResourceTemplate *Lower
                        // constants are themselves written in lower case.
                        string tableName = dr[Constants.tableName].ToString().ToLower();
                        if (tableName == ResourceTemplate.ResourceTable01Lower) {
                            resourceTable01Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable17Lower) {
                            resourceTable17Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable15Lower) {
                            resourceTable15Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable11Lower) {
                            resourceTable11Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable14Lower) {
                            resourceTable14Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable18Lower) {
                            resourceTable18Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable13Lower) {
                            resourceTable13Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable12Lower) {
                            resourceTable12Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable07Lower) {
                            resourceTable07Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable10Lower) {
                            resourceTable10Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable09Lower) {
                            resourceTable09Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable08Lower) {
                            resourceTable08Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable02Lower) {
                            resourceTable02Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable16Lower) {
                            resourceTable16Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable06Lower) {
                            resourceTable06Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable05Lower) {
                            resourceTable05Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable04Lower) {
                            resourceTable04Exists = true;
                        }
                        if (tableName == ResourceTemplate.ResourceTable03Lower) {
                            // No row ever clears a flag, so duplicate names in the schema, such as
                            // the same table under two schemas, leave the outcome unchanged.
                            resourceTable03Exists = true;
                        }
                    }
                }

                //Create the missing tables with records.
                if (!resourceTable08Exists)
                    CreateResourceTable08(connectString, databaseType);
                // Creation runs in a fixed sequence, 08, then 11, 01, 17, 15, 14, 16, 18, 05, 13,
                // 12, 07, 10, 09, 04, 02, 06 and 03, which differs from both the numeric and the
                // detection order. Each creator sends its statements at once, so any statement
                // that refers to another resource table succeeds only if that table already
                // exists; check the statement constants before moving a call.
                if (!resourceTable11Exists)
                    CreateResourceTable11(connectString, databaseType);
                if (!resourceTable01Exists)
                    CreateResourceTable01(connectString, databaseType);
                if (!resourceTable17Exists)
                    CreateResourceTable17(connectString, databaseType);
                if (!resourceTable15Exists)
                    CreateResourceTable15(connectString, databaseType);
                if (!resourceTable14Exists)
                    CreateResourceTable14(connectString, databaseType);
                if (!resourceTable16Exists)
                    CreateResourceTable16(connectString, databaseType);
                if (!resourceTable18Exists)
                    CreateResourceTable18(connectString, databaseType);
                if (!resourceTable05Exists)
                    CreateResourceTable05(connectString, databaseType);
                if (!resourceTable13Exists)
                    CreateResourceTable13(connectString, databaseType);
                if (!resourceTable12Exists)
                    CreateResourceTable12(connectString, databaseType);
                if (!resourceTable07Exists)
                    CreateResourceTable07(connectString, databaseType);
                if (!resourceTable10Exists)
                    CreateResourceTable10(connectString, databaseType);
                if (!resourceTable09Exists)
                    CreateResourceTable09(connectString, databaseType);
                if (!resourceTable04Exists)
                    CreateResourceTable04(connectString, databaseType);
                if (!resourceTable02Exists)
                    CreateResourceTable02(connectString, databaseType);
                if (!resourceTable06Exists)
                    CreateResourceTable06(connectString, databaseType);
                // A creator that throws ends the sequence, so tables later in the list stay
                // missing until the next call, which re-reads the schema and tries only absent
                // ones; a table whose first statement succeeded but whose later statement failed
                // is then found present and skipped.
                if (!resourceTable03Exists)
                    CreateResourceTable03(connectString, databaseType);
            } catch (Exception oEx) {
                // The failure is published here even when a creator or insert helper already
                // published it, so one failed statement can be logged up to three times: in an
                // insert helper, in its creator and here.
                ExceptionLogger.PublishCATException(oEx);
                // After logging, the exception goes back to CreateResourceTables and on to its
                // caller, so the call never returns normally once any statement fails.
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 01 with its keys.
        /// </summary>
        private static void CreateResourceTable01(string connectString, string databaseType) {
            try {
                // Each creator starts from the bare template name with empty key and identity
                // text; only the msSQL branch fills them, so for the oracle type and any
                // unrecognised type the statements below are built with these pieces empty.
                string tableName = ResourceTemplate.ResourceTable01;
                string primaryKey = "";
                string identity = "";
                // The date column type defaults to dtDateMsAccess; the msSQL and oracle branches
                // each override it, and any other type keeps the default.
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    // On msSQL the name gets the Constants.strSqlDboDot prefix, and that prefixed
                    // name is used in all three statements; the oracle branch changes only the
                    // date type, so there the tables keep the bare name.
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                // The first statement is the table definition: strCreateTable, the name and an
                // opening bracket, then the column fragments in order, closed by sharedPart03. The
                // fragments are joined by plain concatenation, so a changed constant must carry
                // its own separators and brackets.
                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table01Part01);
                sbQuery.Append(Constants.sharedPart01);
                // Wherever tempDateType sits between two fragments, that column takes the platform
                // date type; table 01 does this in eight places, so all its date columns change
                // together with the database type.
                sbQuery.Append(Constants.table01Part02 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part03);
                sbQuery.Append(Constants.table01Part04);
                sbQuery.Append(Constants.table01Part05 + tempDateType + Constants.table01Part06);
                sbQuery.Append(Constants.table01Part07 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part08 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part09 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part10 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part11);
                sbQuery.Append(Constants.table01Part12 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part13);
                sbQuery.Append(Constants.table01Part14);
                sbQuery.Append(Constants.table01Part15 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table01Part16);
                sbQuery.Append(Constants.table01Part17);
                sbQuery.Append(Constants.table01Part18);
                sbQuery.Append(Constants.table01Part19);
                sbQuery.Append(Constants.sharedPart03);
                // Each statement goes by itself to OleDbHelper.ExecuteNonQuery with the connection
                // string, and no transaction groups the three here, so a failure after this call
                // leaves the table in place without the statements that follow.
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The second statement puts identity between strStatementGap and strStatementJoin
                // and primaryKey after table01Part20; both are empty outside msSQL, so elsewhere
                // the same fragments join with nothing in those slots. Example: for the oracle
                // type the head is strStatementStart + name + strStatementGap + strStatementJoin.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table01Part20 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table01Part21);
                sbQuery.Append(Constants.sharedPart04);
                sbQuery.Append(Constants.table01Part22);
                sbQuery.Append(Constants.table01Part23);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The third statement uses strStatementStart, the name and strStatementJoin with
                // no identity slot, so across platforms its text differs only in the name prefix.
                // table01Part25 and sharedPart06 each appear twice, wrapped around another
                // fragment, and that order has to be kept.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table01Part24);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table01Part25);
                sbQuery.Append(Constants.table01Part26);
                sbQuery.Append(Constants.table01Part25);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table01Part27);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart06);
                sbQuery.Append(Constants.sharedPart07);
                sbQuery.Append(Constants.sharedPart06);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                // A failure in any of the three statements is published here and rethrown to
                // VerifyIfResourceTables, which publishes it again.
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 02 with its keys.
        /// </summary>
        private static void CreateResourceTable02(string connectString, string databaseType) {
            try {
                // Table 02 has no date column, so only the name prefix, key and identity depend on
                // the database type; the oracle type and any other value produce identical
                // statements with the bare name.
                string tableName = ResourceTemplate.ResourceTable02;
                string primaryKey = "";
                string identity = "";
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                }

                StringBuilder sbQuery = new StringBuilder();
                // The definition is four fragments between the opening bracket and sharedPart03;
                // sharedPart08 and sharedPart09 are also used in other tables' definitions, so
                // editing them changes those tables too.
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart08);
                sbQuery.Append(Constants.table02Part01);
                sbQuery.Append(Constants.sharedPart09);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // Same head as in table 01: identity and primaryKey fill their slots only on msSQL
                // and are empty text otherwise.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table02Part02 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart12);
                sbQuery.Append(Constants.table02Part03);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // Like table 01's third statement, this one has two bracketed groups joined by
                // sharedPart05; its first group, sharedPart10 around sharedPart11, recurs
                // unchanged in tables 05 and 09.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table02Part04);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart11);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table02Part05);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table02Part06);
                sbQuery.Append(Constants.sharedPart11);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 03 with its keys.
        /// </summary>
        private static void CreateResourceTable03(string connectString, string databaseType) {
            try {
                // Table 03 takes the same prefix, key and identity choices as table 02 and has no
                // date type.
                string tableName = ResourceTemplate.ResourceTable03;
                string primaryKey = "";
                string identity = "";
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                }

                StringBuilder sbQuery = new StringBuilder();
                // The definition is built only from shared fragments, sharedPart01, sharedPart13
                // and the closing sharedPart14, so its columns follow any change to those
                // constants; table 05 uses sharedPart13 and sharedPart14 the same way.
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart01);
                sbQuery.Append(Constants.sharedPart13);
                sbQuery.Append(Constants.sharedPart14);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // sharedPart16 and sharedPart15 fill the bracket of the key statement; table 05
                // pairs sharedPart12 with the same sharedPart15.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table03Part01 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart16);
                sbQuery.Append(Constants.sharedPart15);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The second group, sharedPart06 around sharedPart07, is the same group that ends
                // the third statements of tables 01 and 04.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table03Part02);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart17);
                sbQuery.Append(Constants.sharedPart18);
                sbQuery.Append(Constants.sharedPart17);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table03Part03);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart06);
                sbQuery.Append(Constants.sharedPart07);
                sbQuery.Append(Constants.sharedPart06);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 04 with its keys.
        /// </summary>
        private static void CreateResourceTable04(string connectString, string databaseType) {
            try {
                // Table 04 has two date columns, so it takes the full handling: prefix, key and
                // identity on msSQL, plus a date type chosen for msSQL, oracle or the
                // dtDateMsAccess default.
                string tableName = ResourceTemplate.ResourceTable04;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart01);
                // sharedPart19 with sharedPart20 also wraps the date type in tables 09 and 10, and
                // sharedPart21 also appears in table 10, so a change to them moves date columns in
                // those tables as well.
                sbQuery.Append(Constants.sharedPart19 + tempDateType + Constants.sharedPart20);
                sbQuery.Append(Constants.sharedPart21 + tempDateType + Constants.sharedPart22);
                sbQuery.Append(Constants.sharedPart14);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table04Part01 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                // sharedPart23 here also forms the whole bracket content of table 10's key
                // statement.
                sbQuery.Append(Constants.sharedPart16);
                sbQuery.Append(Constants.sharedPart23);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The first group, sharedPart24 around sharedPart25, is the same group that closes
                // the third statement of table 09.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table04Part02);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart24);
                sbQuery.Append(Constants.sharedPart25);
                sbQuery.Append(Constants.sharedPart24);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table04Part03);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart06);
                sbQuery.Append(Constants.sharedPart07);
                sbQuery.Append(Constants.sharedPart06);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 05 with its keys.
        /// </summary>
        private static void CreateResourceTable05(string connectString, string databaseType) {
            try {
                // No date column here either; the oracle type and unrecognised types share the
                // bare-name statements.
                string tableName = ResourceTemplate.ResourceTable05;
                string primaryKey = "";
                string identity = "";
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart08);
                sbQuery.Append(Constants.sharedPart13);
                sbQuery.Append(Constants.sharedPart14);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table05Part01 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart12);
                sbQuery.Append(Constants.sharedPart15);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // Both bracketed groups come entirely from shared fragments: sharedPart10 around
                // sharedPart11, then sharedPart17 around sharedPart18, which also opens table 03's
                // third statement.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table05Part02);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart11);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table05Part03);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart17);
                sbQuery.Append(Constants.sharedPart18);
                sbQuery.Append(Constants.sharedPart17);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 06 with its key.
        /// </summary>
        private static void CreateResourceTable06(string connectString, string databaseType) {
            try {
                // Table 06 uses the full date handling; its definition has two date columns.
                string tableName = ResourceTemplate.ResourceTable06;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                // sharedPart26 is shared with table 16 and sharedPart27 with table 14, so their
                // column text must suit all of those definitions.
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table06Part01);
                sbQuery.Append(Constants.sharedPart08);
                sbQuery.Append(Constants.sharedPart26);
                sbQuery.Append(Constants.sharedPart27);
                sbQuery.Append(Constants.table06Part02 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table06Part03);
                sbQuery.Append(Constants.table06Part04);
                sbQuery.Append(Constants.table06Part05);
                sbQuery.Append(Constants.table06Part06);
                sbQuery.Append(Constants.table06Part07 + tempDateType + Constants.sharedPart22);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // Table 06 runs only two statements; the second carries both groups, table06Part09
                // and table06Part11, joined by sharedPart05 and ended by sharedPart28 instead of
                // strCloseBracket, the same ending used by table 14.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table06Part08 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table06Part09);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table06Part10);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table06Part11);
                sbQuery.Append(Constants.sharedPart28);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 07 with its keys.
        /// </summary>
        private static void CreateResourceTable07(string connectString, string databaseType) {
            try {
                // Table 07 has no date column, so its statements vary only by the msSQL prefix,
                // key and identity text.
                string tableName = ResourceTemplate.ResourceTable07;
                string primaryKey = "";
                string identity = "";
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table07Part01);
                sbQuery.Append(Constants.sharedPart08);
                sbQuery.Append(Constants.table07Part02);
                sbQuery.Append(Constants.sharedPart14);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The bracket of the key statement holds only table07Part04.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table07Part03 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table07Part04);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The final group places sharedPart29 between two sharedPart10 fragments; table 12
                // opens its third statement with the same group.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table07Part05);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart29);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 08 with its key and its default record.
        /// </summary>
        private static void CreateResourceTable08(string connectString, string databaseType) {
            try {
                // Table 08 comes first in the creation sequence and is the only creator that
                // inserts a row without counting existing ones first; its insert runs only right
                // after the table has been made, since the creator runs only when the table was
                // absent.
                string tableName = ResourceTemplate.ResourceTable08;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table08Part01);
                // The one date column sits between table08Part02 and table08Part03.
                sbQuery.Append(Constants.table08Part02 + tempDateType + Constants.table08Part03);
                sbQuery.Append(Constants.table08Part04);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table08Part05 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table08Part06);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                #region Insert records
                // The insert is built from table08Part07 and table08Part08 followed by the value
                // list; no name prefix is spliced in here, so on msSQL it does not carry the
                // strSqlDboDot prefix that the two statements above use.
                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.table08Part07);
                // SingleQuoteHandling wraps table08Part09 in Constants.strSq after doubling quotes
                // inside it, while the empty second value comes back as Constants.strNull rather
                // than a quoted empty text; sharedPart38 then closes the value list, as in the
                // insert helpers.
                sbQuery.Append(Constants.table08Part08 + SingleQuoteHandling(Constants.table08Part09) + Constants.strCommaSeparator + SingleQuoteHandling("") + Constants.sharedPart38);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
                #endregion
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 09 with its keys.
        /// </summary>
        private static void CreateResourceTable09(string connectString, string databaseType) {
            try {
                // Table 09 takes the full date handling and has two date columns.
                string tableName = ResourceTemplate.ResourceTable09;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table09Part01);
                sbQuery.Append(Constants.sharedPart08);
                // The two date columns come from sharedPart19 with sharedPart20, as in tables 04
                // and 10, and from table09Part02 with table09Part03.
                sbQuery.Append(Constants.sharedPart19 + tempDateType + Constants.sharedPart20);
                sbQuery.Append(Constants.table09Part02 + tempDateType + Constants.table09Part03);
                sbQuery.Append(Constants.sharedPart14);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table09Part04 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table09Part05);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The first group is sharedPart10 around sharedPart11 and the second is
                // sharedPart24 around sharedPart25, both groups shared with other tables, so
                // changing either fragment alters several keys at once.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table09Part06);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart11);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table09Part07);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart24);
                sbQuery.Append(Constants.sharedPart25);
                sbQuery.Append(Constants.sharedPart24);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 10 with its key.
        /// </summary>
        private static void CreateResourceTable10(string connectString, string databaseType) {
            try {
                // Table 10 has four date columns and runs only two statements, with no third
                // statement and no seed rows.
                string tableName = ResourceTemplate.ResourceTable10;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                // Two of the date pairs end in sharedPart30, which tables 11, 13, 14, 16, 17 and
                // 18 also use right after a date type.
                sbQuery.Append(Constants.sharedPart19 + tempDateType + Constants.sharedPart20);
                sbQuery.Append(Constants.table10Part01 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.table10Part02 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.sharedPart21 + tempDateType + Constants.table10Part03);
                sbQuery.Append(Constants.sharedPart09);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table10Part04 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart23);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 11 with its key.
        /// </summary>
        private static void CreateResourceTable11(string connectString, string databaseType) {
            try {
                // Table 11 is second in the creation sequence; it has one date column and, like
                // table 10, only two statements.
                string tableName = ResourceTemplate.ResourceTable11;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table11Part01);
                sbQuery.Append(Constants.table11Part02 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.table11Part03);
                sbQuery.Append(Constants.table11Part04);
                sbQuery.Append(Constants.table11Part05);
                sbQuery.Append(Constants.table11Part06);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table11Part07 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table11Part08);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 12 with its keys.
        /// </summary>
        private static void CreateResourceTable12(string connectString, string databaseType) {
            try {
                // Table 12 has no date column; its definition is eight fragments, one of them the
                // shared sharedPart08.
                string tableName = ResourceTemplate.ResourceTable12;
                string primaryKey = "";
                string identity = "";
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table12Part01);
                sbQuery.Append(Constants.sharedPart08);
                sbQuery.Append(Constants.table12Part02);
                sbQuery.Append(Constants.table12Part03);
                sbQuery.Append(Constants.table12Part04);
                sbQuery.Append(Constants.table12Part05);
                sbQuery.Append(Constants.table12Part06);
                sbQuery.Append(Constants.table12Part07);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The key statement joins its parts with sharedPart04, also used by tables 01 and
                // 14, and ends with table12Part10 rather than strCloseBracket.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table12Part08 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table12Part09);
                sbQuery.Append(Constants.sharedPart04);
                sbQuery.Append(Constants.table12Part10);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The first group, sharedPart10 around sharedPart29, is the same one that ends
                // table 07's third statement.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table12Part11);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart29);
                sbQuery.Append(Constants.sharedPart10);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table12Part12);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table12Part13);
                sbQuery.Append(Constants.table12Part14);
                sbQuery.Append(Constants.table12Part13);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 13 with its key and its default records.
        /// </summary>
        private static void CreateResourceTable13(string connectString, string databaseType) {
            try {
                // Table 13 has one date column and its definition ends with sharedPart31, the same
                // ending as table 18, instead of sharedPart03.
                string tableName = ResourceTemplate.ResourceTable13;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table13Part01);
                sbQuery.Append(Constants.table13Part02 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.table13Part03);
                sbQuery.Append(Constants.sharedPart31);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table13Part04 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table13Part05);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                // Once the table and its key exist, three starting rows with ids 1 to 3 are added,
                // each with an empty remark that the helper writes as Constants.strNull. The
                // helper counts a matching id and value first, so these calls add nothing when the
                // rows are already present.
                InsertResourceTable13Record(connectString, 1, Constants.table13Part06, "");
                InsertResourceTable13Record(connectString, 2, Constants.table13Part07, "");
                InsertResourceTable13Record(connectString, 3, Constants.table13Part08, "");
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 14 with its keys.
        /// </summary>
        private static void CreateResourceTable14(string connectString, string databaseType) {
            try {
                // Table 14 takes the full date handling and has two date columns.
                string tableName = ResourceTemplate.ResourceTable14;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                // sharedPart01 and sharedPart32 in this definition are shared with other tables;
                // sharedPart32 also opens table 15's definition.
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table14Part01);
                sbQuery.Append(Constants.sharedPart01);
                sbQuery.Append(Constants.table14Part02);
                sbQuery.Append(Constants.table14Part03 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.sharedPart32);
                sbQuery.Append(Constants.sharedPart27);
                sbQuery.Append(Constants.table14Part04 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.table14Part05);
                sbQuery.Append(Constants.sharedPart03);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The key statement brackets table14Part07 joined by sharedPart04 to
                // table14Part08, then table14Part10 and table14Part11 after table14Part09 and
                // another bracket, and ends with sharedPart28 like table 06.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table14Part06 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table14Part07);
                sbQuery.Append(Constants.sharedPart04);
                sbQuery.Append(Constants.table14Part08);
                sbQuery.Append(Constants.table14Part09);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table14Part10);
                sbQuery.Append(Constants.table14Part11);
                sbQuery.Append(Constants.sharedPart28);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // Here, as in table 16, the third statement also carries the identity slot, so on
                // msSQL it includes Constants.strIdentity a second time; on other platforms that
                // slot is empty.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                // The fragments repeat in a fixed pattern: table14Part13 appears three times and
                // table14Part16, table14Part18 and table14Part21 twice each, so any edit must keep
                // those repetitions consistent.
                sbQuery.Append(Constants.table14Part12);
                sbQuery.Append(Constants.table14Part13);
                sbQuery.Append(Constants.sharedPart35);
                sbQuery.Append(Constants.table14Part14);
                sbQuery.Append(Constants.table14Part15);
                sbQuery.Append(Constants.table14Part16);
                sbQuery.Append(Constants.table14Part17);
                sbQuery.Append(Constants.table14Part13);
                sbQuery.Append(Constants.table14Part18);
                sbQuery.Append(Constants.table14Part19);
                sbQuery.Append(Constants.table14Part18);
                sbQuery.Append(Constants.table14Part16);
                sbQuery.Append(Constants.table14Part20);
                sbQuery.Append(Constants.table14Part13);
                sbQuery.Append(Constants.table14Part21);
                sbQuery.Append(Constants.table14Part22);
                sbQuery.Append(Constants.table14Part21);
                // The statement ends with sharedPart36, the fragment that also ends table 17's
                // definition.
                sbQuery.Append(Constants.sharedPart36);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 15 with its key and its default records.
        /// </summary>
        private static void CreateResourceTable15(string connectString, string databaseType) {
            try {
                // Table 15 has one date column, closes its definition with sharedPart33 as table
                // 16 does, and then receives thirteen seed rows.
                string tableName = ResourceTemplate.ResourceTable15;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart32);
                sbQuery.Append(Constants.table15Part01 + tempDateType + Constants.sharedPart02);
                sbQuery.Append(Constants.sharedPart09);
                sbQuery.Append(Constants.sharedPart33);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                // The key statement ends in sharedPart34, which table 16's key statement also
                // uses.
                sbQuery.Append(Constants.table15Part02 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table15Part03);
                sbQuery.Append(Constants.sharedPart34);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                // Seed rows use ids 1 to 13 in order, each paired with its own constant and an
                // empty remark; each id is written as decimal text into both the count query and
                // the insert. Example: the fifth call sends id 5 with table15Part08.
                InsertResourceTable15Record(connectString, 1, Constants.table15Part04, "");
                InsertResourceTable15Record(connectString, 2, Constants.table15Part05, "");
                InsertResourceTable15Record(connectString, 3, Constants.table15Part06, "");
                InsertResourceTable15Record(connectString, 4, Constants.table15Part07, "");
                InsertResourceTable15Record(connectString, 5, Constants.table15Part08, "");
                InsertResourceTable15Record(connectString, 6, Constants.table15Part09, "");
                InsertResourceTable15Record(connectString, 7, Constants.table15Part10, "");
                InsertResourceTable15Record(connectString, 8, Constants.table15Part11, "");
                InsertResourceTable15Record(connectString, 9, Constants.table15Part12, "");
                InsertResourceTable15Record(connectString, 10, Constants.table15Part13, "");
                InsertResourceTable15Record(connectString, 11, Constants.table15Part14, "");
                InsertResourceTable15Record(connectString, 12, Constants.table15Part15, "");
                InsertResourceTable15Record(connectString, 13, Constants.table15Part16, "");
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 16 with its keys.
        /// </summary>
        private static void CreateResourceTable16(string connectString, string databaseType) {
            try {
                string tableName = ResourceTemplate.ResourceTable16;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table16Part01);
                sbQuery.Append(Constants.sharedPart26);
                sbQuery.Append(Constants.table16Part02 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.table16Part03 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.sharedPart09);
                sbQuery.Append(Constants.sharedPart33);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table16Part04 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table16Part05);
                sbQuery.Append(Constants.table16Part06);
                sbQuery.Append(Constants.sharedPart34);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                sbQuery.Append(Constants.table16Part07);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table16Part08);
                sbQuery.Append(Constants.table16Part09);
                sbQuery.Append(Constants.table16Part08);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 17 with its key and its default records.
        /// </summary>
        private static void CreateResourceTable17(string connectString, string databaseType) {
            try {
                // Table 17 has one date column and is fourth in the creation sequence.
                string tableName = ResourceTemplate.ResourceTable17;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table17Part01);
                sbQuery.Append(Constants.table17Part02 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.table17Part03);
                sbQuery.Append(Constants.sharedPart36);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                // The key statement's bracket holds sharedPart35, which also appears in table 14's
                // third statement.
                sbQuery.Append(Constants.table17Part04 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart35);
                sbQuery.Append(Constants.strCloseBracket);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                // Three seed rows, ids 1 to 3, go through InsertResourceTable17Record, which
                // builds its insert head from table17Part10 and table17Part11 rather than
                // sharedPart37.
                InsertResourceTable17Record(connectString, 1, Constants.table17Part05, "");
                InsertResourceTable17Record(connectString, 2, Constants.table17Part06, "");
                InsertResourceTable17Record(connectString, 3, Constants.table17Part07, "");
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// This method creates resource table 18 with its keys.
        /// </summary>
        private static void CreateResourceTable18(string connectString, string databaseType) {
            try {
                // Table 18 has one date column and, like table 13, ends its definition with
                // sharedPart31.
                string tableName = ResourceTemplate.ResourceTable18;
                string primaryKey = "";
                string identity = "";
                string tempDateType = Constants.dtDateMsAccess;
                if (databaseType == DatabaseTypes.msSQL) {
                    tableName = Constants.strSqlDboDot + tableName;
                    primaryKey = Constants.strPrimaryKey;
                    identity = Constants.strIdentity;
                    tempDateType = Constants.dtDateMsSqlServer;
                }
                if (databaseType == DatabaseTypes.oracle) {
                    tempDateType = Constants.dtDateOracle;
                }

                StringBuilder sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strCreateTable + tableName + Constants.strOBracket);
                sbQuery.Append(Constants.table18Part01);
                sbQuery.Append(Constants.table18Part02 + tempDateType + Constants.sharedPart30);
                sbQuery.Append(Constants.table18Part03);
                sbQuery.Append(Constants.table18Part04);
                sbQuery.Append(Constants.table18Part05);
                sbQuery.Append(Constants.sharedPart31);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementGap + identity + Constants.strStatementJoin);
                // The key statement has no strCloseBracket of its own; table18Part08 ends it,
                // after sharedPart15, sharedPart05 and table18Part07.
                sbQuery.Append(Constants.table18Part06 + primaryKey + Constants.strStatementGap);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.sharedPart15);
                sbQuery.Append(Constants.sharedPart05);
                sbQuery.Append(Constants.table18Part07);
                sbQuery.Append(Constants.table18Part08);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());

                sbQuery = new StringBuilder();
                // The third statement ends in table18Part12 and uses sharedPart17, the fragment
                // found in the third statements of tables 03 and 05.
                sbQuery.Append(Constants.strStatementStart + tableName + Constants.strStatementJoin);
                sbQuery.Append(Constants.table18Part09);
                sbQuery.Append(Constants.strOBracket);
                sbQuery.Append(Constants.table18Part10);
                sbQuery.Append(Constants.table18Part11);
                sbQuery.Append(Constants.sharedPart17);
                sbQuery.Append(Constants.table18Part12);
                OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbQuery.ToString());
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// Inserts a record into resource table 15 when it is not present yet.
        /// </summary>
        private static void InsertResourceTable15Record(string connectString, int recordId, string recordValue, string recordRemark) {
            try {
                // The record is counted before it is inserted, so repeated calls with the same id
                // and value add no duplicate row.
                int recordCount = 0;
                StringBuilder sbQuery = new StringBuilder();
                StringBuilder sbInsert = new StringBuilder();
                // The count query splices recordId as decimal text and recordValue after
                // ReplaceQuote, closed by Constants.strSq; a null value becomes an empty string
                // first so ReplaceQuote does not throw. Example: id 4 and value X give
                // table15Part17 + 4 + table15Part18 + X + strSq.
                sbQuery.Append(Constants.table15Part17 + recordId.ToString() + Constants.table15Part18 + ReplaceQuote(recordValue ?? "") + Constants.strSq);
                // The scalar is unboxed straight to int, so the query must return a boxed Int32; a
                // null result or another numeric type such as Int64 or Decimal makes the cast
                // throw, and that is logged and rethrown like any other failure.
                recordCount = (int)OleDbHelper.ExecuteScalar(connectString, CommandType.Text, sbQuery.ToString());
                // Only a count of exactly zero inserts; any positive count skips the insert
                // without notice.
                if (recordCount == 0) {
                    sbInsert.Append(Constants.table15Part19);
                    sbInsert.Append(Constants.table15Part20);
                    sbInsert.Append(Constants.table15Part21);
                    sbInsert.Append(Constants.table15Part22);
                    // The value list starts with sharedPart37 and the id, then the quoted value
                    // and remark separated by strCommaSeparator, and sharedPart38 closes it.
                    // Example: id 2 with an empty remark gives sharedPart37 2, the quoted value,
                    // Constants.strNull, then sharedPart38.
                    sbInsert.Append(Constants.sharedPart37 + recordId);
                    // The insert passes recordValue to SingleQuoteHandling without the ?? guard,
                    // since that method maps null or empty text to Constants.strNull on its own.
                    sbInsert.Append(Constants.strCommaSeparator + SingleQuoteHandling(recordValue));
                    sbInsert.Append(Constants.strCommaSeparator + SingleQuoteHandling(recordRemark));
                    sbInsert.Append(Constants.sharedPart38);
                    OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbInsert.ToString());
                }
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// Inserts a record into resource table 13 when it is not present yet.
        /// </summary>
        private static void InsertResourceTable13Record(string connectString, int recordId, string recordValue, string recordRemark) {
            try {
                int recordCount = 0;
                StringBuilder sbQuery = new StringBuilder();
                StringBuilder sbInsert = new StringBuilder();
                // Same count-then-insert steps as the table 15 helper, with the count query built
                // from table13Part09 and table13Part10 around the id.
                sbQuery.Append(Constants.table13Part09 + recordId.ToString() + Constants.table13Part10 + ReplaceQuote(recordValue ?? "") + Constants.strSq);
                recordCount = (int)OleDbHelper.ExecuteScalar(connectString, CommandType.Text, sbQuery.ToString());
                if (recordCount == 0) {
                    // The insert head here is the single fragment table13Part11, followed by the
                    // shared sharedPart37 id prefix used by the table 15 helper.
                    sbInsert.Append(Constants.table13Part11);
                    sbInsert.Append(Constants.sharedPart37 + recordId);
                    sbInsert.Append(Constants.strCommaSeparator + SingleQuoteHandling(recordValue));
                    sbInsert.Append(Constants.strCommaSeparator + SingleQuoteHandling(recordRemark));
                    sbInsert.Append(Constants.sharedPart38);
                    OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbInsert.ToString());
                }
            } catch (Exception oEx) {
                // A failure here is published three times in all: here, in CreateResourceTable13
                // and in VerifyIfResourceTables.
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        /// <summary>
        /// Inserts a record into resource table 17 when it is not present yet.
        /// </summary>
        private static void InsertResourceTable17Record(string connectString, int recordId, string recordValue, string recordRemark) {
            try {
                int recordCount = 0;
                StringBuilder sbQuery = new StringBuilder();
                StringBuilder sbInsert = new StringBuilder();
                // The count query is built from table17Part08 and table17Part09; otherwise the
                // check matches the other two helpers, including the boxed Int32 the cast
                // requires.
                sbQuery.Append(Constants.table17Part08 + recordId.ToString() + Constants.table17Part09 + ReplaceQuote(recordValue ?? "") + Constants.strSq);
                recordCount = (int)OleDbHelper.ExecuteScalar(connectString, CommandType.Text, sbQuery.ToString());
                if (recordCount == 0) {
                    sbInsert.Append(Constants.table17Part10);
                    // The id follows table17Part11, not sharedPart37, so this insert's column list
                    // and value prefix differ from those of tables 13 and 15.
                    sbInsert.Append(Constants.table17Part11 + recordId);
                    sbInsert.Append(Constants.strCommaSeparator + SingleQuoteHandling(recordValue));
                    sbInsert.Append(Constants.strCommaSeparator + SingleQuoteHandling(recordRemark));
                    sbInsert.Append(Constants.sharedPart38);
                    OleDbHelper.ExecuteNonQuery(connectString, CommandType.Text, sbInsert.ToString());
                }
            } catch (Exception oEx) {
                ExceptionLogger.PublishCATException(oEx);
                throw oEx;
            }
        }

        #region ExecuteQueries
        /// <summary>
        /// This method accepts a string
        /// And returns a string that handles single quotes.
        /// and single quotes are replaced with a double quotes.
        /// </summary>
        /// <param name="Value">The string which contains single quotes </param>
        /// <returns>String value by handling the single quotes.</returns>
        private static string SingleQuoteHandling(string Value) {
            string strValue = "";
            // Null and empty text are both written as Constants.strNull instead of a quoted value,
            // so an empty stored text cannot be produced through this method.
            if ((Value == null) || (Value == "")) {
                strValue = Constants.strNull;
            } else {
                // Any other value has its quotes doubled by ReplaceQuote first and is then wrapped
                // in Constants.strSq on both sides; whitespace-only text counts as a value and is
                // quoted.
                strValue = Constants.strSq + ReplaceQuote(Value) + Constants.strSq;
            }
            return strValue;
        }

        /// <summary>
        /// This method accepts an object 
        /// And returns a string that handles single quotes
        /// and single quotes are replaced with a double quotes.
        /// </summary>
        /// <param name="Value">The object which contains single quotes</param>
        /// <returns>String value by handling the single quotes.</returns>
        private static string ReplaceQuote(object Value) {
            // Value is turned to text with ToString, so null throws here; string arguments bind to
            // the string overload below, so this version serves only arguments whose static type
            // is not string.
            string strValue = Value.ToString();
            // Every occurrence of Constants.strSq is replaced, not only leading or trailing ones,
            // and the result is a new string.
            return strValue.Replace(Constants.strSq, Constants.doubleQuote);
        }

        /// <summary>
        /// This method accepts an string 
        /// And returns a string that handles single quotes
        /// and single quotes are replaced with a double quotes.
        /// </summary>
        /// <param name="Value">The string which contains single quotes</param>
        /// <returns>String value by handling the single quotes.</returns>
        private static string ReplaceQuote(string Value) {
            // String.Replace throws on a null Value, which the count queries avoid by applying ??
            // before calling; an empty string comes back unchanged.
            return Value.Replace(Constants.strSq, Constants.doubleQuote);
        }

        /// <summary>
        /// Formats a date with the general date format.
        /// </summary>
        /// <param name="dateTimeDate">The date to format</param>
        /// <returns>The formatted date string</returns>
        private static string MakeDateString(DateTime dateTimeDate) {
            // ToString with a format and no provider uses the current culture, so
            // culture-dependent parts of Constants.dateAllTimeFormat, such as separators, follow
            // the running thread's culture.
            return dateTimeDate.ToString(Constants.dateAllTimeFormat);
        }

        /// <summary>
        /// Formats a date as an Oracle type compatible date string.
        /// </summary>
        /// <param name="dateTimeDate">The date to format</param>
        /// <returns>a Oracle type compatible date string</returns>
        private static string MakeOracleDate(DateTime dateTimeDate) {
            // Formatted with Constants.oraDateAllTimeFormat under the current culture;
            // GetOracleDate produces the same text for the same date.
            return dateTimeDate.ToString(Constants.oraDateAllTimeFormat);
        }

        /// <summary>
        /// this method accepts a date as a string and returns an Oracle type compatible date string.
        /// The internal date format is tried first, otherwise the date is parsed with the current settings.
        /// </summary>
        /// <param name="stringDate">A string that contains a date</param>
        /// <returns>a Oracle type compatible date string</returns>
        private static string MakeOracleDate(string stringDate) {
            try {
                // The exact parse uses Constants.oraDateAllTimeFormatInternal with a null
                // provider, meaning the current culture; any exception from it, including one for
                // a null argument, sends control to the lenient parse below.
                return MakeOracleDate(DateTime.ParseExact(stringDate, Constants.oraDateAllTimeFormatInternal, null));
            } catch {
                // DateTime.Parse accepts whatever the current culture recognises; if it fails too,
                // its exception leaves the method uncaught. On success the parsed date is written
                // out again in Constants.oraDateAllTimeFormat.
                return MakeOracleDate(DateTime.Parse(stringDate));
            }
        }

        /// <summary>
        /// Formats a date as an Oracle type compatible date string.
        /// </summary>
        /// <param name="dateTimeDate">The date to format</param>
        /// <returns>a Oracle type compatible date string</returns>
        private static string GetOracleDate(DateTime dateTimeDate) {
            // Gives the same result as MakeOracleDate(DateTime), formatting with
            // Constants.oraDateAllTimeFormat under the current culture.
            return dateTimeDate.ToString(Constants.oraDateAllTimeFormat);
        }
        #endregion
    }
}
