/*
 * Creates and fills a set of catalog tables by building text SQL and running it through
 * OleDbHelper: menu entries, page groups and tabs with their link table, per-person display
 * settings, document storage, and table and column metadata. Each public Create entry reads
 * ConnectionString and DatabaseType from a DataRow, scans the OLE DB schema for lower-cased table
 * names, and creates only the tables that are missing, adjusting text types for Access or Oracle.
 * The Add and AddOrUpdate methods first look for an existing row by a natural key, then return its
 * id, update it, or insert a new row. Literals pass through SqlString or SqlInteger before they
 * are concatenated into statements. Most methods log a failure through ExceptionLogger and rethrow
 * it, while the probe methods turn a failure into false.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.Text;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.TextManipulation;
using PelnoBex.BaseServices.SQLRepository;
using PelnoBex.BaseServices.Parameters;

namespace PelnoBex.BaseServices.MetaData
{
	/// <summary>
	/// Holds no state: every member is static and works only through the connection string or
	/// OleDbConnection it is given. The table-creation methods have to run before the record
	/// methods read or write those tables, because nothing here creates a table on demand.
	/// </summary>
	public class MetaDataHelper
	{
		/// <summary>
		/// The constructor is private, so the class cannot be instantiated and all members are
		/// called statically.
		/// </summary>
		private MetaDataHelper() { }

		public static string AddMenuRecord(string ConnectionString, string ConnectionName, string ParentMenuId, string Label, string Icon, string ProjectName, bool Display, string MenuType, string LinkURL, string RequiredFields, string Roles)
		{
			//1 displays/enables the menu item, 0 doesn't
			string result = "";
			// Display is kept as the text "1" or "0"; SqlString quotes it later, so the insert
			// writes '1' or '0' into the DISPLAY column.
			string DisplayDesc = "";
			if (Display)
			{
                DisplayDesc = "1";
			}
			else
			{
                DisplayDesc = "0";
			}
			
			int dupCount = 0;

			string strsql = "";
            // MENUIDSTR is filled with the label exactly as given, so an entry labelled Orders
            // stores Orders in both LABEL and MENUIDSTR.
            string MenuIdStr = Label;
            // An empty ParentMenuId selects the top-level path. Any other value has to parse as an
            // integer, or SqlInteger throws before any query is sent.
            if (ParentMenuId != "")
            {
                // SqlInteger returns a plain invariant-culture integer, so " +15 " becomes "15"
                // and can be placed unquoted in the SQL. Non-numeric text throws FormatException,
                // and values beyond Int32 throw OverflowException.
                ParentMenuId = SqlInteger(ParentMenuId);
                // The duplicate count is scoped to project, connection, parent and label.
                // SqlString doubles single quotes, so a label such as O'Neil is sent as 'O''Neil'.
                strsql = "SELECT COUNT(MENUID) FROM CATMENU WHERE PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + " AND PARENTMENUID = " + ParentMenuId + " AND LABEL = " + SqlString(Label);
                // An empty link has to be tested with IS NULL. SqlString turns "" into the keyword
                // NULL, and LINKURL = NULL is never true in SQL, so an equality test would never
                // find the existing row.
                if (LinkURL != "")
				{
					strsql = strsql + " AND LINKURL = " + SqlString(LinkURL);
				}
                else
				{
					strsql += " AND LINKURL IS NULL";
				}
                // The unboxing cast succeeds only when the scalar is a boxed Int32. This query
                // runs before the try block, so a failure here reaches the caller without being
                // logged by this method.
                dupCount = (int)(OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql));
                if (dupCount > 0) //duplicated label found
                {
					// Uses the same filter as the count but selects MENUID, so the id returned
					// belongs to a row that passed the duplicate test.
					strsql = "SELECT MENUID FROM CATMENU WHERE PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + " AND PARENTMENUID = " + ParentMenuId + " AND LABEL = " + SqlString(Label);
					if (LinkURL != "")
					{
						strsql = strsql + " AND LINKURL = " + SqlString(LinkURL);
					}
					else
					{
						strsql += " AND LINKURL IS NULL";
					}
					// ToString turns the id into its decimal text. An empty result does not return
					// here; it falls through to the insert path.
					result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql).ToString();
                    if (result != "") //since duplicated Label, just return the existing Id
                    {
                        return result;
                    }
                }
            }
            else
            {
                // Top-level path: this filter leaves PARENTMENUID out, so a row with the same
                // project, connection, label and link under any parent counts as a match, and its
                // id is returned.
                strsql = "SELECT COUNT(MENUID) FROM CATMENU WHERE PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + " AND LABEL = " + SqlString(Label);
				if (LinkURL != "")
				{
					strsql = strsql + " AND LINKURL = " + SqlString(LinkURL);
				}
				else
				{
					strsql += " AND LINKURL IS NULL";
				}
				// Follows the same unboxing rule as the child path, and this count also runs
				// outside the try block.
				dupCount = (int)(OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql));
                if (dupCount > 0) //duplicated label found
                {
					// Repeats the top-level filter, including the link test, to fetch the matching
					// MENUID.
					strsql = "SELECT MENUID FROM CATMENU WHERE PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + " AND LABEL = " + SqlString(Label);
					if (LinkURL != "")
					{
						strsql = strsql + " AND LINKURL = " + SqlString(LinkURL);
					}
					else
					{
						strsql += " AND LINKURL IS NULL";
					}
					result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql).ToString();
                    if (result != "") //since duplicated Label, just return the existing Id
                    {
                        return result;
                    }
                }
            }

			
			//since dont have duplicated Label, do insert
            try
			{
				// MAX over an empty set gives NULL, so the first CATMENU row of the project gets 1.
				// Its value goes into ENTITYID, while LISTSEQ is computed separately in the SQL
				// batch below.
				int MenuSeq = GetNextMenuSeq(ConnectionString, ProjectName); //get next available sequence for the project
                // A single batch declares @ListSeq, computes it, inserts the row and selects
                // @@IDENTITY, so LISTSEQ and the new id come from one ExecuteScalar round trip.
                StringBuilder sqlOut = new StringBuilder();
                // ISNULL(MAX(LISTSEQ), 0) + 1 numbers siblings from 1. With no siblings @ListSeq
                // is 1; with siblings at 1, 2 and 5 it is 6, so gaps are not refilled.
                sqlOut.Append("DECLARE @ListSeq INT; SELECT @ListSeq = ISNULL(MAX(LISTSEQ), 0) + 1 FROM ");
                sqlOut.Append("CATMENU WHERE PROJECTNAME = " + SqlString(ProjectName));
                // The LISTSEQ sibling scope depends on the parent: a child entry counts only rows
                // under the same PARENTMENUID, and a top-level entry counts only rows whose
                // PARENTMENUID is NULL. The connection name is not part of either scope.
                if (ParentMenuId != "")
                {
                    sqlOut.Append(" AND PARENTMENUID = " + ParentMenuId + "; ");
                    StringBuilder sbrRoles = new StringBuilder();
                    // Reads the parent's MENUID back from CATMENU. That value feeds
                    // GetCatalogObjectRole when no roles were supplied.
                    sbrRoles.Append("SELECT MENUID FROM catmenu WHERE MENUID = " + ParentMenuId);
                    try
                    {
                        // int.Parse of the scalar's text throws unless the lookup produces a
                        // parseable id. The inner catch logs that exception and rethrows it, so
                        // the insert never runs.
                        int intCMenuid = int.Parse(OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, sbrRoles.ToString()).ToString());
                        if (Roles.Length == 0) //roles are empty, use parents roles
                        {
                            // Roles has to be non-null because its Length is read. An empty string
                            // is replaced by the list GetCatalogObjectRole derives from the parent
                            // id, which is itself "" for ids that method has no case for.
                            Roles = GetCatalogObjectRole(intCMenuid);
                        }
                        //always allow login link
                        if (LinkURL.ToLower().IndexOf("wtlogin.aspx") != -1)
                        {
                            // This assignment overrides both a supplied and an inherited role
                            // list. It applies only to child entries, because this block runs only
                            // when a parent is given. ToLower makes the link match
                            // case-insensitive.
                            Roles = "4,5";
                        }
                    }
                    catch (Exception exInner)
                    {
                        // The exception is logged here, then caught by the outer handler, which
                        // logs it again before rethrowing it to the caller.
                        ExceptionLogger.PublishCATException(exInner);
                        throw exInner;
                    }
                }
                else
                {
                    // Top-level entries close the LISTSEQ scope with IS NULL for the same reason
                    // as the duplicate check: a comparison with = NULL matches nothing.
                    sqlOut.Append(" AND PARENTMENUID IS NULL; ");
                    // From here on ParentMenuId holds the SQL keyword NULL instead of an id, so
                    // the unquoted append in the VALUES list writes NULL into PARENTMENUID.
                    ParentMenuId = "NULL";
                }
                sqlOut.Append("INSERT INTO CATMENU (  ");
                sqlOut.Append(" LABEL, ");
                sqlOut.Append(" ICON, ");
                sqlOut.Append(" PROJECTNAME, ");
                sqlOut.Append(" CONNECTIONNAME, ");
                sqlOut.Append(" LINKURL, ");
                sqlOut.Append(" DISPLAY, ");
				sqlOut.Append(" TYPE, ");
				sqlOut.Append(" REQUIREDFIELDS, ");
				sqlOut.Append(" PARENTMENUID, ");
				sqlOut.Append(" ROLE, ");
                sqlOut.Append(" MENUIDSTR, ");
				sqlOut.Append(" LISTSEQ, ");
				sqlOut.Append(" ENTITYID ");
				sqlOut.Append(") VALUES (");
				// The VALUES list has to follow the thirteen-column list above in order.
				// ParentMenuId, @ListSeq and MenuSeq are the only values written unquoted.
				sqlOut.Append(SqlString(Label) + ", ");
				sqlOut.Append(SqlString(Icon) + ", ");
				sqlOut.Append(SqlString(ProjectName) + ", ");
                sqlOut.Append(SqlString(ConnectionName) + ", ");
				sqlOut.Append(SqlString(LinkURL) + ", ");
				sqlOut.Append(SqlString(DisplayDesc) + ", ");
				sqlOut.Append(SqlString(MenuType) + ", ");
				sqlOut.Append(SqlString(RequiredFields) + ", ");
				// This is either an integer normalised by SqlInteger or the literal NULL set
				// above, so it needs no quoting.
				sqlOut.Append(ParentMenuId + ", ");
				sqlOut.Append(SqlString(Roles) + ", ");
                sqlOut.Append(SqlString(MenuIdStr) + ", ");
                sqlOut.Append("@ListSeq, ");
                // MenuSeq is the project-wide next value from GetNextMenuSeq and goes into
                // ENTITYID. It differs from @ListSeq, which counts only siblings. For example, if
                // the project's rows hold LISTSEQ values up to 4 under various parents, MenuSeq is
                // 5, while a parent's first new child still gets @ListSeq 1.
                sqlOut.Append(MenuSeq.ToString());
                // In SQL Server, @@IDENTITY returns the last identity value generated on the
                // session. Its text becomes the method's result.
                sqlOut.Append("); SELECT @@IDENTITY;");
                result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, sqlOut.ToString()).ToString();
            }
			catch (Exception exOuter)
			{
                // Failures in the insert batch or the parent lookup end up here; they are logged
                // and then rethrown to the caller.
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}

			return result;
		}
		//
		private static int GetNextMenuSeq(string ConnectionString, string ProjectName)
		{
            // Returns one more than the largest LISTSEQ across the whole project, regardless of
            // parent or connection. AddMenuRecord stores the result in ENTITYID.
            int NextMenuSeq = 0;
            try
            {
                StringBuilder sqlOut = new StringBuilder();
                // The CAST to int makes MAX compare numerically, so stored values 9 and 10 give 10
                // + 1 = 11.
                sqlOut.Append("SELECT MAX(CAST(LISTSEQ AS int)) + 1 FROM CATMENU WHERE PROJECTNAME = " + SqlString(ProjectName));
                // MAX over no rows gives NULL; the project's first row then starts at 1.
                object MaxMenuSeq = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, sqlOut.ToString());
                // A non-null scalar is unboxed directly, so it has to arrive as a boxed Int32; any
                // other type raises InvalidCastException, which is logged and rethrown below.
                NextMenuSeq = (MaxMenuSeq == DBNull.Value) ? 1 : (int)MaxMenuSeq;
            }
            catch (Exception exInner)
            {
                ExceptionLogger.PublishCATException(exInner);
                throw exInner;
            }
            return NextMenuSeq;
		}
		
		
		//
		public static string AddCatPageTabRecord(string ConnectionString, string ConnectionName, string Label, string ProjectName, bool Display, string LinkURL, string RequiredFields, string CatPageGroupId)
		{
			//1 displays/enables the tab, 0 doesn't
			string result = "";
			// Display is converted to "1" or "0" in the same way as in AddMenuRecord, and quoted
			// by SqlString at insert time.
			string DisplayDesc = "";
			if (Display)
			{
				DisplayDesc = "1";
			}
			else
			{
				DisplayDesc = "0";
			}
			
			int dupCount = 0;
			string strsql = "";
			
			// Returns the TabId of a CATPAGETAB row matching group, project, connection, label and
			// link, and inserts a row when none matches. CatPageGroupId must be an integer string;
			// SqlInteger throws on anything else before any query runs.
			CatPageGroupId = SqlInteger(CatPageGroupId);
			// The duplicate key covers group, project, connection, label and link, so one label
			// can appear once for each distinct link within a group.
			strsql = "SELECT COUNT(TabId) FROM CATPAGETAB WHERE PAGEGROUPID = " + CatPageGroupId + " AND PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + " AND LABEL = " + SqlString(Label);
			strsql = strsql + " AND LINKURL = " + SqlString(LinkURL);
			// As in AddMenuRecord, the count runs outside the try block and is unboxed as Int32.
			dupCount = (int)(OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql));
			if (dupCount > 0) //duplicated label found
			{
				// Uses the same five-part filter as the count but selects TabId, so the returned
				// id belongs to the matching tab.
				strsql = "SELECT TabId FROM CATPAGETAB WHERE PAGEGROUPID = " + CatPageGroupId + " AND PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + " AND LABEL = " + SqlString(Label);
				strsql = strsql + " AND LINKURL = " + SqlString(LinkURL);
				result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql).ToString();
				if (result != "") //since duplicated Label, just return the existing Id
				{
					return result;
				}
			}
			//since dont have duplicated Label, do insert
			try
			{
				StringBuilder sqlOut = new StringBuilder();
				// The tab batch numbers LISTSEQ within one page group, project and connection. A
				// group whose tabs hold 1 and 3 gives the new tab 4.
				sqlOut.Append("DECLARE @ListSeq INT; SELECT @ListSeq = ISNULL(MAX(LISTSEQ), 0) + 1 FROM ");
				sqlOut.Append("CATPAGETAB");
				sqlOut.Append(" WHERE PAGEGROUPID = " + CatPageGroupId + " AND PROJECTNAME = " + SqlString(ProjectName) + " AND CONNECTIONNAME = " + SqlString(ConnectionName) + "; ");
				sqlOut.Append("INSERT INTO CATPAGETAB (  ");
				sqlOut.Append(" PAGEGROUPID, ");
				sqlOut.Append(" LABEL, ");
				sqlOut.Append(" PROJECTNAME, ");
				sqlOut.Append(" CONNECTIONNAME, ");
				sqlOut.Append(" LINKURL, ");
				sqlOut.Append(" DISPLAY, ");
				sqlOut.Append(" REQUIREDFIELDS, ");
				sqlOut.Append(" LISTSEQ ");
				sqlOut.Append(") VALUES (");
				// The group id goes in unquoted because SqlInteger has already reduced it to
				// digits with an optional minus sign.
				sqlOut.Append(CatPageGroupId + ", ");
				sqlOut.Append(SqlString(Label) + ", ");
				sqlOut.Append(SqlString(ProjectName) + ", ");
				sqlOut.Append(SqlString(ConnectionName) + ", ");
				sqlOut.Append(SqlString(LinkURL) + ", ");
				sqlOut.Append(SqlString(DisplayDesc) + ", ");
				sqlOut.Append(SqlString(RequiredFields) + ", ");
				sqlOut.Append("@ListSeq");
				// Returns the new TabId as text, using the same @@IDENTITY batch pattern as the
				// menu insert.
				sqlOut.Append("); SELECT @@IDENTITY;");
				result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, sqlOut.ToString()).ToString();
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
			
			return result;
		}
		//
		public static string AddCatPageGroupRecord(string ConnectionString, string GroupName, string ParentIdField, string ProjectName, string ConnectionName)
		{
			// Returns the CatPageGroupId for a group name within a project and inserts a row when
			// none exists. The connection name is stored on insert but is not part of the
			// duplicate key.
			string result = "";
			int dupCount = 0;
			// The match uses only GroupName and PROJECTNAME, so the same group name under two
			// connections of one project resolves to the same id.
			string strsql = "SELECT COUNT(CatPageGroupId) FROM CatPageGroup WHERE GroupName = " + SqlString(GroupName) + " AND PROJECTNAME = " + SqlString(ProjectName);
			dupCount = (int)(OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql));
			if (dupCount > 0) //duplicated GroupName found
			{
				strsql = "SELECT CatPageGroupId FROM CatPageGroup WHERE GroupName = " + SqlString(GroupName) + " AND PROJECTNAME = " + SqlString(ProjectName);
				// The existing id is returned as text, which callers then pass to SqlInteger as
				// CatPageGroupId.
				result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql).ToString();
				if (result != "") //since duplicated GroupName, just return the existing Id
				{
					return result;
				}
			}
			//since dont have duplicated GroupName, do insert
			try
			{
				// Groups keep no LISTSEQ. The insert writes four text columns and reads the new
				// identity back in the same batch.
				StringBuilder sqlOut = new StringBuilder();
				sqlOut.Append("INSERT INTO CatPageGroup (  ");
				sqlOut.Append(" GroupName, ");
				sqlOut.Append(" ParentIdField, ");
				sqlOut.Append(" ProjectName, ");
				sqlOut.Append(" ConnectionName ");
				sqlOut.Append(") VALUES (");
				sqlOut.Append(SqlString(GroupName) + ", ");
				sqlOut.Append(SqlString(ParentIdField) + ", ");
				sqlOut.Append(SqlString(ProjectName) + ", ");
				sqlOut.Append(SqlString(ConnectionName));
				sqlOut.Append("); SELECT @@IDENTITY;");
				result = OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, sqlOut.ToString()).ToString();
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
			return result;
		}
		//
		public static void AddCatPageGroupCatPageTabRecord(string ConnectionString, string CatPageGroupId, string TabId, string FKField, string ProjectName, string ConnectionName)
		{
			// Links a tab to a group once per project. A repeat call returns without writing
			// anything and without signalling that the link already existed.
			int dupCount = 0;
			string strsql;
			// Both ids are normalised to invariant integers first, so a non-numeric id throws
			// before any query is sent.
			CatPageGroupId = SqlInteger(CatPageGroupId);
			TabId = SqlInteger(TabId);
			// The duplicate key is group, tab and project. Connection and FKField are not part of
			// it, so a second call with a different FKField leaves the first link row unchanged.
			strsql = "SELECT COUNT(CatPageGroupId) FROM CATPAGEGROUPCATPAGETAB WHERE CatPageGroupId = " + CatPageGroupId + " AND TABID = " + TabId + " AND PROJECTNAME = " + SqlString(ProjectName);
			dupCount = (int)(OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, strsql));
			if (dupCount > 0) //duplicated found, do nothing
			{
				return;
			}
			//since dont have duplicated, do insert
			try
			{
				StringBuilder sqlOut = new StringBuilder();
				// LISTSEQ counts links within one group and project. Each new link gets one more
				// than the group's highest value, starting from 1.
				sqlOut.Append("DECLARE @ListSeq INT; SELECT @ListSeq = ISNULL(MAX(LISTSEQ), 0) + 1 FROM ");
				sqlOut.Append("CATPAGEGROUPCATPAGETAB WHERE CatPageGroupId = " + CatPageGroupId + " AND PROJECTNAME = " + SqlString(ProjectName));
				sqlOut.Append("; INSERT INTO CATPAGEGROUPCATPAGETAB (  ");
				sqlOut.Append(" CatPageGroupId, ");
				sqlOut.Append(" TABId, ");
				sqlOut.Append(" FKField, ");
				sqlOut.Append(" PROJECTNAME, ");
				sqlOut.Append(" CONNECTIONNAME, ");
				sqlOut.Append(" LISTSEQ ");
				sqlOut.Append(") VALUES (");
				// SqlString wraps the normalised ids in quotes, for example '12', even though the
				// created schema declares these columns INT, so the database has to convert the
				// text.
				sqlOut.Append(SqlString(CatPageGroupId) + ", ");
				sqlOut.Append(SqlString(TabId) + ", ");
				sqlOut.Append(SqlString(FKField) + ", ");
				sqlOut.Append(SqlString(ProjectName) + ", ");
				sqlOut.Append(SqlString(ConnectionName) + ", ");
				sqlOut.Append("@ListSeq");
				sqlOut.Append(")");
				// No identity is read back, because the link table's key is the id pair itself.
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
		}
		//
		public static void CreatePageGroupTables(DataRow drConnectionItem)
		{
			// The DataRow must have ConnectionString and DatabaseType columns. A missing column
			// makes the DataRow indexer throw before any connection is opened.
			string ConnectionString = drConnectionItem["ConnectionString"].ToString();
			string DatabaseType = drConnectionItem["DatabaseType"].ToString();
			CreatePageGroupTables(ConnectionString, DatabaseType);
		}
		//
		private static void CreatePageGroupTables(string ConnectionString, string DatabaseType)
		{
			try
			{
				// The three flags record which page-group tables the provider's schema already
				// lists; only the missing tables are created afterwards.
				bool CatPageGroupCatPageTabExists = false;
				bool CATPageGroupExists = false;
				bool CATPageTabExists = false;
                DataTable SchemaTables = null;
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    // Four null restrictions ask for every catalog, schema, name and table type,
                    // so views and tables in other schemas are part of the name scan.
                    SchemaTables = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] { null, null, null, null });
                    foreach (DataRow dr in SchemaTables.Rows)
                    {
                        // Lower-casing makes the comparison case-insensitive: CatPageGroup,
                        // CATPAGEGROUP and catpagegroup all set the flag. A table with the same
                        // name in any schema counts as well.
                        string strTableName = dr["TABLE_NAME"].ToString().ToLower();
                        if (strTableName == "catpagegroup")
                        {
                            CATPageGroupExists = true;
                        }
                        if (strTableName == "catpagetab")
                        {
                            CATPageTabExists = true;
                        }
                        if (strTableName == "catpagegroupcatpagetab")
                        {
                            CatPageGroupCatPageTabExists = true;
                        }
                    }
                }
				// The order matters. The link table created last declares foreign keys to
				// CatPageGroup and CatPageTab, so both tables must exist before its constraints
				// are added.
				if (!CATPageGroupExists)
				{
					CreateCATPageGroupTable(ConnectionString, DatabaseType);
				}
				if (!CATPageTabExists)
				{
					CreateCATPageTabTable(ConnectionString, DatabaseType);
				}
				if (!CatPageGroupCatPageTabExists)
				{
					CreateCatPageGroupCatPageTabTable(ConnectionString, DatabaseType);
				}
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
		}
		//
		private static void CreateCATPageGroupTable(string ConnectionString, string DatabaseType)
		{
			try
			{		
				// Every Create…Table method follows the same pattern: choose the table name and
				// text type for DatabaseType, run CREATE TABLE, then add the primary key in a
				// separate ALTER TABLE.
				string tableName = "CatPageGroup";
				string cmdTextType = "VARCHAR";
				// For "Access" the name is prefixed with Tables\ and text columns become TEXT; for
				// "Oracle" they become VARCHAR2. Any other value, including "", keeps VARCHAR and
				// the bare name. The comparison is case-sensitive, so "access" falls to the
				// default.
				if (DatabaseType == "Access")
				{
					tableName = "Tables\\" + tableName;
					cmdTextType = "TEXT";
				}
				if (DatabaseType == "Oracle")
				{
					cmdTextType = "VARCHAR2";
				}
				StringBuilder sqlOut = new StringBuilder();
				sqlOut.Append("CREATE TABLE " + tableName + " (");
				// IDENTITY(1,1) numbers groups from 1 in steps of 1, and AddCatPageGroupRecord
				// reads that number back with @@IDENTITY.
				sqlOut.Append("CatPageGroupId INT IDENTITY(1,1) NOT NULL, ");
				sqlOut.Append("GroupName " + cmdTextType + "(50), ");
				sqlOut.Append("ParentIdField " + cmdTextType + "(50), ");
				sqlOut.Append("ProjectName " + cmdTextType + "(50), ");
				sqlOut.Append("ConnectionName " + cmdTextType + "(150)");
				sqlOut.Append(")");
				// The table exists from this point on. If the following ALTER fails, the table
				// remains without a primary key, and later schema scans find it and do not create
				// it again.
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
				sqlOut = new StringBuilder();
				sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
				// The constraint name is fixed, so it must not already be in use in the database
				// when this runs.
				sqlOut.Append("CONSTRAINT pk_CatPageGroup PRIMARY KEY");
				sqlOut.Append(" (");
				sqlOut.Append("CatPageGroupId");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
		}
		//
		private static void CreateCATPageTabTable(string ConnectionString, string DatabaseType)
		{
			try
			{
				string tableName = "CatPageTab";
				string cmdTextType = "VARCHAR";
				if (DatabaseType == "Access")
				{
					tableName = "Tables\\" + tableName;
					cmdTextType = "TEXT";
				}
				if (DatabaseType == "Oracle")
				{
					cmdTextType = "VARCHAR2";
				}
				StringBuilder sqlOut = new StringBuilder();
				sqlOut.Append("CREATE TABLE " + tableName + " (");
				// PageGroupId is a plain INT here with no constraint. The foreign keys between
				// groups and tabs are declared only on the link table.
				sqlOut.Append("PageGroupId INT, ");
				// TabId is the identity key. AddCatPageTabRecord returns it, and
				// AddCatPageGroupCatPageTabRecord stores it in the link table.
				sqlOut.Append("TabId INT IDENTITY(1,1) NOT NULL, ");
				sqlOut.Append("ProjectName " + cmdTextType + "(50), ");
				sqlOut.Append("ConnectionName " + cmdTextType + "(150), ");
				sqlOut.Append("Label " + cmdTextType + "(50), ");
				sqlOut.Append("LinkURL " + cmdTextType + "(255), ");
				// Display is an INT column, while AddCatPageTabRecord writes quoted '1' or '0',
				// leaving the conversion to the database.
				sqlOut.Append("Display INT, ");
				sqlOut.Append("RequiredFields " + cmdTextType + "(255), ");
				// ListSeq receives the per-group sequence computed in the AddCatPageTabRecord
				// batch.
				sqlOut.Append("ListSeq INT");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
				sqlOut = new StringBuilder();
				sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
				sqlOut.Append("CONSTRAINT pk_CatPageTab PRIMARY KEY");
				sqlOut.Append(" (");
				sqlOut.Append("TabId");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
		}
		//
		private static void CreateCatPageGroupCatPageTabTable(string ConnectionString, string DatabaseType)
		{
			try
			{
				string tableName = "CATPageGroupCATPageTab";
				string cmdTextType = "VARCHAR";
				if (DatabaseType == "Access")
				{
					tableName = "Tables\\" + tableName;
					cmdTextType = "TEXT";
				}
				if (DatabaseType == "Oracle")
				{
					cmdTextType = "VARCHAR2";
				}
				StringBuilder sqlOut = new StringBuilder();
				sqlOut.Append("CREATE TABLE " + tableName + " (");
				// Both id columns are NOT NULL because they form the composite primary key added
				// below.
				sqlOut.Append("CatPageGroupId INT NOT NULL, ");
				sqlOut.Append("TabId INT NOT NULL, ");
				sqlOut.Append("FKField " + cmdTextType + "(50), ");
				sqlOut.Append("ProjectName " + cmdTextType + "(50), ");
				sqlOut.Append("ConnectionName " + cmdTextType + "(150), ");
				sqlOut.Append("ListSeq INT");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
				sqlOut = new StringBuilder();
				sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
				// The primary key (TabId, CatPageGroupId) lets a tab belong to many groups, but
				// only once per group.
				sqlOut.Append("CONSTRAINT pk_CatPageGroupCatPageTab PRIMARY KEY");
				sqlOut.Append(" (");
				sqlOut.Append("TabId, ");
				sqlOut.Append("CatPageGroupId");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
				sqlOut = new StringBuilder();
				sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
				sqlOut.Append("CONSTRAINT fk_CatPageGroupCatPageTab_Group FOREIGN KEY");
				sqlOut.Append(" (");
				sqlOut.Append("CatPageGroupId");
				sqlOut.Append(")");
				// The REFERENCES clauses use the bare names CatPageGroup and CatPageTab, even when
				// the Access prefix was added to the created table's name.
				sqlOut.Append(" REFERENCES CatPageGroup");
				sqlOut.Append(" (");
				sqlOut.Append("CatPageGroupId");
				sqlOut.Append(")");
				// Each foreign key is a separate statement. If the referenced table does not
				// exist, this call fails after the table and its primary key have already been
				// created.
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
				sqlOut = new StringBuilder();
				sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
				sqlOut.Append("CONSTRAINT fk_CatPageGroupCatPageTab_Tab FOREIGN KEY");
				sqlOut.Append(" (");
				sqlOut.Append("TabId");
				sqlOut.Append(")");
				sqlOut.Append(" REFERENCES CatPageTab");
				sqlOut.Append(" (");
				sqlOut.Append("TabId");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
			}
			catch (Exception exOuter)
			{
				ExceptionLogger.PublishCATException(exOuter);
				throw exOuter;
			}
		}

        //
        public static void CreateMenuTable(DataRow drConnectionItem, bool FrameworkSecurity)
        {
            // Reads the two connection values and hands them, with FrameworkSecurity, to the
            // private overload that checks the schema.
            string ConnectionString = drConnectionItem["ConnectionString"].ToString();
            string DatabaseType = drConnectionItem["DatabaseType"].ToString();
            //make sure 'CATMenu' tables exists
            CreateMenuTable(ConnectionString, DatabaseType, FrameworkSecurity);
        }
        //
        private static void CreateMenuTable(string ConnectionString, string DatabaseType, bool FrameworkSecurity)
        {
            try
            {
                // Runs the same schema scan as for the page-group tables, looking only for
                // catmenu.
                bool CATMenuExists = false;
                DataTable SchemaTables = null;
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    SchemaTables = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] { null, null, null, null });
                    foreach (DataRow dr in SchemaTables.Rows)
                    {
                        string strTableName = dr["TABLE_NAME"].ToString().ToLower();
                        if (strTableName == "catmenu")
                        {
                            CATMenuExists = true;
                        }
                    }
                }
                if (!CATMenuExists)
                {
                    // FrameworkSecurity is passed through to the table builder unchanged.
                    CreateCATMenuTable(ConnectionString, DatabaseType, FrameworkSecurity);
                }
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        public static void CreateSettingsTable(DataRow drConnectionItem)
        {
            // Only ConnectionString is read up front; the schema check needs nothing else.
            string ConnectionString = drConnectionItem["ConnectionString"].ToString();
            //make sure 'CATSettings' tables exists
            try
            {
                // Uses the same schema scan and lower-case comparison as the other Create methods,
                // looking for catsettings.
                bool CATSettingsExists = false;
                DataTable SchemaTables = null;
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    SchemaTables = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] { null, null, null, null });
                    foreach (DataRow dr in SchemaTables.Rows)
                    {
                        string strTableName = dr["TABLE_NAME"].ToString().ToLower();
                        if (strTableName == "catsettings")
                        {
                            CATSettingsExists = true;
                        }
                    }
                }
                if (!CATSettingsExists)
                {
                    // DatabaseType is read only when the table is missing, so a row without that
                    // column works as long as CATSettings already exists.
                    string DatabaseType = drConnectionItem["DatabaseType"].ToString();
                    CreateCATSettingsTable(ConnectionString, DatabaseType);
                }
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void CreateCATSettingsTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                string tableName = "CatSettings";
                string cmdTextType = "VARCHAR";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                    cmdTextType = "TEXT";
                }
                if (DatabaseType == "Oracle")
                {
                    cmdTextType = "VARCHAR2";
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("PersonId INT NOT NULL, ");
                // PersonId and ProjectName are NOT NULL because they form the primary key.
                // CatSettingsRecordExists and UpdateCatSettings look rows up by exactly this pair.
                sqlOut.Append("ProjectName " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("UseGlobalStyle INT, ");
                sqlOut.Append("GlobalStyle INT, ");
                sqlOut.Append("GlobalColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("GlobalFontStyle " + cmdTextType + "(50), ");
                sqlOut.Append("HeaderStyle INT, ");
                sqlOut.Append("ItemsPerPage INT, ");
                sqlOut.Append("HeaderColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("HeaderFontStyle " + cmdTextType + "(50), ");
                sqlOut.Append("HeaderTitle " + cmdTextType + "(50), ");
                sqlOut.Append("NavBarStyle INT, ");
                sqlOut.Append("NavBarColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("NavBarFontStyle " + cmdTextType + "(50), ");
                sqlOut.Append("TabStyle INT, ");
                sqlOut.Append("TabColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("TabFontStyle " + cmdTextType + "(50), ");
                sqlOut.Append("TabFontColor " + cmdTextType + "(50), ");
                sqlOut.Append("RolloverTabColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("SelectedTabColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("FooterStyle INT, ");
                sqlOut.Append("FooterColorScheme " + cmdTextType + "(50), ");
                sqlOut.Append("FooterFontStyle " + cmdTextType + "(50), ");
                sqlOut.Append("BodyColor " + cmdTextType + "(50), ");
                sqlOut.Append("RowNumber INT, ");
                sqlOut.Append("YearRange INT, ");
                sqlOut.Append("DateFormat " + cmdTextType + "(50), ");
                sqlOut.Append("ImageDir " + cmdTextType + "(50), ");
                sqlOut.Append("TimeInterval INT, ");
                sqlOut.Append("TruncateLimit INT, ");
                sqlOut.Append("MenuTruncateLimit INT, ");
                sqlOut.Append("TabNumberPerRow INT, ");
                // SingleTabRow is an INT column and receives the bare 1 or 0 produced by
                // ConvertBoolToString.
                sqlOut.Append("SingleTabRow INT, ");
                sqlOut.Append("MenuStyle " + cmdTextType + "(50)");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                // The two-column key allows one settings row per person per project.
                sqlOut.Append("CONSTRAINT pk_CatSettings PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("PersonId, ");
                sqlOut.Append("ProjectName");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
		private static void CreateCATMenuTable(string ConnectionString, string DatabaseType, bool FrameworkSecurity)
        {
            try
            {
                string tableName = "CatMenu";
                string cmdTextType = "VARCHAR";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                    cmdTextType = "TEXT";
                }
                if (DatabaseType == "Oracle")
                {
                    cmdTextType = "VARCHAR2";
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                // MenuId is the identity that AddMenuRecord and AddCatMenu return. ParentMenuId
                // holds another row's MenuId, but no foreign key enforces the link.
                sqlOut.Append("MenuId INT IDENTITY(1,1) NOT NULL, ");
				sqlOut.Append("ProjectName " + cmdTextType + "(50), ");
                sqlOut.Append("ConnectionName " + cmdTextType + "(150), ");
                sqlOut.Append("Label " + cmdTextType + "(50), ");
				sqlOut.Append("Icon " + cmdTextType + "(255), ");
                sqlOut.Append("LinkURL " + cmdTextType + "(255), ");
				sqlOut.Append("Display INT, ");
				sqlOut.Append("Type " + cmdTextType + "(50), ");
				sqlOut.Append("RequiredFields " + cmdTextType + "(255), ");
				sqlOut.Append("ParentMenuId INT, ");
				sqlOut.Append("Role " + cmdTextType + "(255), ");
				// MenuIdStr receives the label at insert time, and UpdateCatMenu never changes it,
				// so it keeps the original label after a rename.
				sqlOut.Append("MenuIdStr " + cmdTextType + "(255), ");
                sqlOut.Append("ListSeq INT, ");
                // EntityId defaults to 0. AddOrUpdateCatMenu uses it together with project and
                // type as the key for finding an existing row.
                sqlOut.Append("EntityId INT DEFAULT 0");
				sqlOut.Append(")");
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                sqlOut.Append("CONSTRAINT pk_CatMenu PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("MenuId");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
		}

        //
        public static void CreateImageUploadTable(DataRow drConnectionItem)
        {
            // Reads the same two DataRow columns as the other entry points before checking the
            // schema.
            string ConnectionString = drConnectionItem["ConnectionString"].ToString();
            string DatabaseType = drConnectionItem["DatabaseType"].ToString();
            //make sure 'CATDocument' tables exists
            CreateImageUploadTable(ConnectionString, DatabaseType);
        }
        //
        private static void CreateImageUploadTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                // One flag, set when the schema scan finds catdocument in any case.
                bool CATDocumentExists = false;
                DataTable SchemaTables = null;
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    SchemaTables = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] { null, null, null, null });
                    foreach (DataRow dr in SchemaTables.Rows)
                    {
                        string strTableName = dr["TABLE_NAME"].ToString().ToLower();
                        if (strTableName == "catdocument")
                        {
                            CATDocumentExists = true;
                        }
                    }
                }
                if (!CATDocumentExists)
                {
                    CreateCATDocumentTable(ConnectionString, DatabaseType);
                }
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void CreateCATDocumentTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                // Only the table name depends on DatabaseType. The column types here are fixed to
                // VARCHAR and IMAGE for every provider.
                string tableName = "CatDocument";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("DocumentId INT IDENTITY(1,1) NOT NULL, ");
                // FileBinary holds the file content, and ContentLength, ContentType, FileName and
                // FilePath describe it.
                sqlOut.Append("ContentLength INT, ContentType VARCHAR(255), FileName VARCHAR(255), FilePath VARCHAR(255), FileBinary IMAGE");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                sqlOut.Append("CONSTRAINT pk_CatDocument PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("DocumentId");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                // The index and the view use the bare name CatDocument, because only CREATE TABLE
                // uses the prefixed name.
                sqlOut.Append("CREATE INDEX ix_CatDocumentFileName ");
                sqlOut.Append("ON CatDocument (FileName)");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                // CatDocumentList exposes every column except FileBinary, so reading the list does
                // not fetch the binary data.
                sqlOut.Append("CREATE VIEW CatDocumentList AS ");
                sqlOut.Append("SELECT DocumentId, ");
                sqlOut.Append("ContentLength, ");
                sqlOut.Append("ContentType, ");
                sqlOut.Append("FileName, ");
                sqlOut.Append("FilePath ");
                sqlOut.Append("FROM CatDocument");
                // The four statements run one at a time. If one fails midway, the earlier objects
                // stay in place, and later runs skip creation because the schema scan already
                // finds catdocument.
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }

        //
        public static bool UserHasTableCreationRights(DataRow drConnectionItem)
        {
            string ConnectionString = drConnectionItem["ConnectionString"].ToString();
            string DatabaseType = drConnectionItem["DatabaseType"].ToString();
            return UserHasTableCreationRights(ConnectionString, DatabaseType);
        }
        //
        private static bool UserHasTableCreationRights(string ConnectionString, string DatabaseType)
        {
            // Tests permission by trying it: create a throwaway table, drop it, and report true
            // only if both statements succeed. Any exception along the way gives false without
            // logging.
            bool ReturnValue = true;
            try
            {
                string tableName = Path.GetTempFileName(); //gives a full path; only the random file name is used as table name
                // GetTempFileName also creates an empty file on disk, so that file is deleted at
                // once; only the generated name is needed.
                File.Delete(tableName);
                int inx = tableName.LastIndexOf("\\");
                // inx > 0 requires a backslash after the first character; without one, the whole
                // returned string is kept as the name.
                if (inx > 0)
                {
                    // For example, a temp path ending in \tmp4F2A.tmp leaves tmp4F2A as the table
                    // name.
                    tableName = tableName.Substring(inx + 1).Replace(".tmp","");
                }

                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                }

                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("TableId INT, ");
                sqlOut.Append("ContentLength INT");
                sqlOut.Append(")");
                // A failure here, such as a permission error, goes to the catch and the method
                // returns false.
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());

                sqlOut = new StringBuilder();
                // DROP uses the name without the Access prefix. On Oracle, PURGE follows in the
                // same batch.
                sqlOut.Append("DROP TABLE " + tableName.Replace("Tables\\", "") + ";");
                if (DatabaseType == "Oracle")
                {
                    sqlOut.Append("PURGE TABLE " + tableName + ";");
                }
                // The DROP and, for Oracle, the PURGE are sent together as one command text.
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception)
            {
                // A failure of the DROP also arrives here, so false can also mean the table was
                // created but not removed.
                ReturnValue = false;
            }
            return ReturnValue;
        }
        //
        public static void CreateMetaDataTables(DataRow drConnectionItem)
        {
            // The DataRow has to carry both ConnectionString and DatabaseType; the indexer throws
            // for a missing column.
            string ConnectionString = drConnectionItem["ConnectionString"].ToString();
            string DatabaseType = drConnectionItem["DatabaseType"].ToString();
            //make sure the metadata tables exist
            CreateMetaDataTables(ConnectionString, DatabaseType);
        }
        //
        private static void CreateMetaDataTables(string ConnectionString, string DatabaseType)
        {
            try
            {
                // One flag per metadata table. These tables declare no foreign keys on each other,
                // so the creation order below carries no dependency.
                bool CATMetadataTableExists = false;
                bool CATMetadataAttributeExists = false;
                bool CATMetadataColumnExists = false;
                bool CATMetadataTableListExists = false;

                DataTable SchemaTables = null;
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                {
                    conn.Open();
                    // Uses the same schema query as the other scans, with every restriction left
                    // null.
                    SchemaTables = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] { null, null, null, null });
                    foreach (DataRow dr in SchemaTables.Rows)
                    {
                        string strTableName = dr["TABLE_NAME"].ToString().ToLower();
                        if (strTableName == "catmetadataattribute")
                        {
                            CATMetadataAttributeExists = true;
                        }
                        if (strTableName == "catmetadatatable")
                        {
                            CATMetadataTableExists = true;
                        }
                        if (strTableName == "catmetadatacolumn")
                        {
                            CATMetadataColumnExists = true;
                        }
                        if (strTableName == "catmetadatatablelist")
                        {
                            CATMetadataTableListExists = true;
                        }
                    }
                }
                if (!CATMetadataAttributeExists)
                {
                    CreateCATMetadataAttributeTable(ConnectionString, DatabaseType);
                }
                if (!CATMetadataColumnExists)
                {
                    CreateCATMetadataColumnTable(ConnectionString, DatabaseType);
                }
                if (!CATMetadataTableExists)
                {
                    CreateCATMetadataTableTable(ConnectionString, DatabaseType);
                }
                if (!CATMetadataTableListExists)
                {
                    CreateCATMetadataTableListTable(ConnectionString, DatabaseType);
                }
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void CreateCATMetadataAttributeTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                string tableName = "CatMetadataAttribute";
                string cmdTextType = "VARCHAR";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                    cmdTextType = "TEXT";
                }
                if (DatabaseType == "Oracle")
                {
                    cmdTextType = "VARCHAR2";
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("AttributeScope " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("AttributeName " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("AttributeType " + cmdTextType + "(50), ");
                sqlOut.Append("ListItems " + cmdTextType + "(255), ");
                sqlOut.Append("DefaultValue " + cmdTextType + "(255), ");
                sqlOut.Append("InheritFrom " + cmdTextType + "(50), ");
                // AttributeSequence is a plain INT that the caller fills; nothing in this class
                // assigns it automatically.
                sqlOut.Append("AttributeSequence INT");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                // The key (AttributeScope, AttributeName) is exactly the pair that
                // CATMetadataAttributeExists and UpdateCATMetadataAttribute match on.
                sqlOut.Append("CONSTRAINT pk_CATMetadataAttribute PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("AttributeScope, ");
                sqlOut.Append("AttributeName");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void CreateCATMetadataTableTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                string tableName = "CatMetadataTable";
                string cmdTextType = "VARCHAR";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                    cmdTextType = "TEXT";
                }
                if (DatabaseType == "Oracle")
                {
                    cmdTextType = "VARCHAR2";
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("ProjectName " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("ConnectionName " + cmdTextType + "(150) NOT NULL, ");
                sqlOut.Append("TableName " + cmdTextType + "(255) NOT NULL, ");
                sqlOut.Append("AttributeName " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("AttributeValue " + cmdTextType + "(255), ");
                sqlOut.Append("AttributeType " + cmdTextType + "(50), ");
                sqlOut.Append("ListItems " + cmdTextType + "(255), ");
                sqlOut.Append("DefaultValue " + cmdTextType + "(255)");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                // Four-part key of project, connection, table and attribute, so each table holds
                // one value per attribute name. CATMetadataTableRecordExists checks the same four
                // values.
                sqlOut.Append("CONSTRAINT pk_CATMetadataTable PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("ProjectName, ");
                sqlOut.Append("ConnectionName, ");
                sqlOut.Append("TableName, ");
                sqlOut.Append("AttributeName");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void CreateCATMetadataColumnTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                string tableName = "CatMetadataColumn";
                string cmdTextType = "VARCHAR";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                    cmdTextType = "TEXT";
                }
                if (DatabaseType == "Oracle")
                {
                    cmdTextType = "VARCHAR2";
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("ProjectName " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("ConnectionName " + cmdTextType + "(150) NOT NULL, ");
                sqlOut.Append("TableName " + cmdTextType + "(255) NOT NULL, " );
                sqlOut.Append("ColumnName " + cmdTextType + "(255) NOT NULL, " );
                sqlOut.Append("AttributeName " + cmdTextType + "(50) NOT NULL, ");
                // OrdinalPosition is stored from the long passed to AddCATMetadataColumn and
                // UpdateCATMetadataColumn.
                sqlOut.Append("OrdinalPosition INT, ");
                sqlOut.Append("ColumnType " + cmdTextType + "(255), ");
                sqlOut.Append("AttributeValue " + cmdTextType + "(255), ");
                sqlOut.Append("AttributeType " + cmdTextType + "(50), ");
                sqlOut.Append("ListItems " + cmdTextType + "(255), ");
                sqlOut.Append("DefaultValue " + cmdTextType + "(255)");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                // The five-part key adds the column name, so each column of a table can hold one
                // row per attribute. CATMetadataColumnExists checks the same five values.
                sqlOut.Append("CONSTRAINT pk_CATMetadataColumn PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("ProjectName, ");
                sqlOut.Append("ConnectionName, ");
                sqlOut.Append("TableName, ");
                sqlOut.Append("ColumnName, ");
                sqlOut.Append("AttributeName");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void CreateCATMetadataTableListTable(string ConnectionString, string DatabaseType)
        {
            try
            {
                string tableName = "CatMetadataTableList";
                string cmdTextType = "VARCHAR";
                if (DatabaseType == "Access")
                {
                    tableName = "Tables\\" + tableName;
                    cmdTextType = "TEXT";
                }
                if (DatabaseType == "Oracle")
                {
                    cmdTextType = "VARCHAR2";
                }
                StringBuilder sqlOut = new StringBuilder();
                sqlOut.Append("CREATE TABLE " + tableName + " (");
                sqlOut.Append("ProjectName " + cmdTextType + "(50) NOT NULL, ");
                sqlOut.Append("ConnectionName " + cmdTextType + "(150) NOT NULL, ");
                sqlOut.Append("TableType " + cmdTextType + "(50) NOT NULL, " );
                sqlOut.Append("TableName " + cmdTextType + "(255) NOT NULL");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
                sqlOut = new StringBuilder();
                sqlOut.Append("ALTER TABLE " + tableName + " ADD ");
                // TableType is part of the key, so one table name can be listed once for each
                // distinct TableType under the same project and connection.
                sqlOut.Append("CONSTRAINT pk_CATMetadataTableList PRIMARY KEY");
                sqlOut.Append(" (");
                sqlOut.Append("ProjectName, ");
                sqlOut.Append("ConnectionName, ");
                sqlOut.Append("TableType, ");
                sqlOut.Append("TableName");
                sqlOut.Append(")");
                OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sqlOut.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
		/// <summary>
		/// Maps true to "1" and false to "0". Callers either quote the result (CATMENU DISPLAY) or
		/// append it bare (CATSETTINGS SINGLETABROW).
		/// </summary>
		private static string ConvertBoolToString(bool convertme)
		{
			string returnvalue = "";
			if (convertme) 
			{
                returnvalue = "1";
			}
			else
			{
                returnvalue = "0";
			}
			return returnvalue;
		}
        /// <summary>
        /// Produces the same output as SqlString: null or "" becomes the keyword NULL, and anything
        /// else becomes a quoted literal with each single quote doubled.
        /// </summary>
        private static string QuoteString(string strInput)
        {
            string strOutput = "";
            if (strInput == null || strInput == "")
            {
                strOutput = "NULL";
            }
            else
            {
                strOutput = "'" + ReplaceInvalidCharacter(strInput) + "'";
            }
            return strOutput;
        }
        /// <summary>
        /// Turns text into an SQL literal. Null and "" both become the unquoted keyword NULL, so an
        /// empty string is stored as NULL rather than ''. O'Neil becomes 'O''Neil'. The text values
        /// in this class's statements are built through this method.
        /// </summary>
        private static string SqlString(string strInput)
        {
            string strOutput = "";
            if (strInput == null || strInput == "")
            {
                strOutput = "NULL";
            }
            else
            {
                strOutput = "'" + ReplaceInvalidCharacter(strInput) + "'";
            }
            return strOutput;
        }
		/// <summary>
		/// The object overload converts the argument with ToString first and then doubles single
		/// quotes; a null argument throws NullReferenceException.
		/// </summary>
		private static string ReplaceInvalidCharacter(object aField)
		{
            string returnValue = aField.ToString();
			return returnValue.Replace("'", "''");
		}
        /// <summary>
        /// Overload resolution picks this version for string arguments. Doubling ' to '' is how SQL
        /// text literals escape a quote.
        /// </summary>
        private static string ReplaceInvalidCharacter(string aField)
        {
            return aField.Replace("'", "''");
        }
        /// <summary>
        /// Parses with NumberStyles.Integer (optional surrounding whitespace and a leading sign)
        /// under the invariant culture and prints the number back, so "-05" becomes "-5". Null
        /// throws ArgumentNullException, text throws FormatException, and out-of-range values throw
        /// OverflowException.
        /// </summary>
        private static string SqlInteger(string strInput)
        {
            return int.Parse(strInput, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
        }
        private static string GetStringDate(System.DateTime aDate)
        {
            // The pattern gives a four-digit year, two-digit month and day, 24-hour time and three
            // millisecond digits after a colon. In .NET custom formats the ':' characters are the
            // current culture's time separator.
            return aDate.ToString("yyyy-MM-dd HH:mm:ss:fff");
        }
        private static string FormatJSDate(System.DateTime aDate)
        {
            // M/d/yyyy drops leading zeros on month and day; '/' is replaced by the current
            // culture's date separator.
            return aDate.ToString("M/d/yyyy");
        }
        private static string FormatJSString(string cellvalue)
        {
            try 
            {
                // The null provider means the current culture applies. In .NET, ddd is the
                // abbreviated weekday name, so the exact pattern expects four year digits, that
                // name, a space and six time digits.
                return FormatJSDate(System.DateTime.ParseExact(cellvalue, "yyyyddd HHmmss", null));
            }
            catch
            {
                // The fallback parse uses the current culture. Text that neither parse accepts
                // throws FormatException out of this method, because this second call is not
                // guarded.
                return FormatJSDate(System.DateTime.Parse(cellvalue));
            }
        }
        private static string GetJSDate(System.DateTime aDate)
        {
            // Produces the same M/d/yyyy text as FormatJSDate.
            return aDate.ToString("M/d/yyyy");
        }

        #region CATMenu
        /// <summary>
        /// check if the table exists
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <returns>true if CATMenu table exists, false if the CATMenu table doesn't exist</returns>
        public static bool CatMenuExists(OleDbConnection conn)
        {
            try
            {
                // Checks that the table exists by running a count against CATMENU. Success means
                // the table can be read; any exception, such as a missing table or a broken
                // connection, returns false.
                string tableExist = "SELECT COUNT(MENUID) FROM CATMENU";
                OleDbCommand dbcmdTableExist = new OleDbCommand(tableExist, conn);
                OleDbDataAdapter tableDa = new OleDbDataAdapter(dbcmdTableExist);
                DataSet tableDs = new DataSet();
                // DataAdapter.Fill opens a closed connection for the call and closes it again, and
                // leaves an already open connection open; the filled DataSet is discarded.
                tableDa.Fill(tableDs, "exists");
                return true;
            }
            catch
            {
                return false;
            }
        }
       
        /// <summary>
        /// Delete all the records of the project in the CATMenu table 
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        public static void DeleteAllCatMenu(OleDbConnection conn, string ProjectName)
        {
            try
            {
                string strSql = "DELETE FROM CatMenu";
                // Removes every CATMENU row of the project, across all connections and parents.
                strSql = strSql + " WHERE PROJECTNAME = " + SqlString(ProjectName);
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, strSql);
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        
        /// <summary>
        /// Get all the records of the project in the CATMenu table 
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        /// <returns>return the DataSet object that contains all the records in the CATMenu table</returns>
        public static DataSet LoadAllCatMenu(OleDbConnection conn, string ProjectName)
        {
            try
            {
                string strSql = "SELECT * FROM CatMenu";
                // Returns all columns of the project's menu rows as a DataSet, across all
                // connections.
                strSql = strSql + " WHERE PROJECTNAME = " + SqlString(ProjectName);
                return OleDbHelper.ExecuteDataset(conn, CommandType.Text, strSql);
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }

        /// <summary>
        /// Add a new record in the CATMenu table, or update the record that has the same project, type and entity
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="MenuId">The menu ID value</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="ConnectionName">The database connection name</param>
        /// <param name="Label">The label value</param>
        /// <param name="Icon">The icon value</param>
        /// <param name="LinkURL">The link URL</param>
        /// <param name="Display">Valid value are True OR False. If it's true, display the menu on the left-hand menu bar. Otherwise, don't display it</param>
        /// <param name="Type">The menu type</param>
        /// <param name="RequiredFields">The required fields</param>
        /// <param name="ParentMenuId">The parent menu ID</param> 
        /// <param name="Seq">The sequence value</param>
        /// <param name="Roles">The security roles</param>
        /// <param name="EntityId">The entity ID</param>
        /// <returns>return the ID number of the record</returns>
        public static int AddOrUpdateCatMenu(OleDbConnection conn, int MenuId, string ProjectName, string ConnectionName, string Label, string Icon, string LinkURL, bool Display, string Type, string RequiredFields, int ParentMenuId, int Seq, string Roles, int EntityId)
        {
            try
            {
                //try to retrieve menu id
                MenuId = GetCatMenuRecordMenuId(conn, ProjectName, Type, EntityId);
                // The incoming MenuId has been replaced by the lookup result, so the
                // update-or-insert choice depends only on project, type and entity id; 0 means no
                // row was found.
                if (MenuId != 0)
                {
                    // The update targets the MENUID found by the lookup and rewrites the other
                    // columns from the arguments.
                    UpdateCatMenu(conn, MenuId, ProjectName, ConnectionName, Label, Icon, LinkURL, Display, Type, RequiredFields, ParentMenuId, Seq, Roles, EntityId);
                }
                else
                {
                    // AddCatMenu receives the 0 found above and returns the new identity, which
                    // becomes this method's result.
                    MenuId = AddCatMenu(conn, MenuId, ProjectName, ConnectionName, Label, Icon, LinkURL, Display, Type, RequiredFields, ParentMenuId, Seq, Roles, EntityId);
                }
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
            return MenuId;
        }
        /// <summary>
        /// Add a new record to the CATMenu table 
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="MenuId">The menu ID value</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="ConnectionName">The database connection name</param>
        /// <param name="Label">The label value</param>
        /// <param name="Icon">The icon value</param>
        /// <param name="LinkURL">The link URL</param>
        /// <param name="Display">Valid value are True OR False. If it's true, display the menu on the left-hand menu bar. Otherwise, don't display it</param>
        /// <param name="Type">The menu type</param>
        /// <param name="RequiredFields">The required fields</param>
        /// <param name="ParentMenuId">The parent menu ID</param> 
        /// <param name="Seq">The sequence value</param>
        /// <param name="Roles">The security roles</param>
        /// <param name="EntityId">The entity ID</param>
        /// <returns>return the ID number of the new record</returns>
        private static int AddCatMenu(OleDbConnection conn, int MenuId, string ProjectName, string ConnectionName, string Label, string Icon, string LinkURL, bool Display, string Type, string RequiredFields, int ParentMenuId, int Seq, string Roles, int EntityId)
        {
            int returnValue = 0;
            // MENUIDSTR gets the label, as in AddMenuRecord.
            string MenuIdStr = Label;

            #region find Roles based on ParentMenuId
            //only check for parent menu which, usually, is where action (table/page/view) menu item is controlled by user
            if (ParentMenuId != 0)
            {
                // Looks the parent up by its id. int.Parse of the result requires a parseable id;
                // otherwise the exception is logged and rethrown before the insert.
                string cmdSql = "SELECT MENUID FROM catmenu WHERE MENUID = ";
                StringBuilder sbrRoles = new StringBuilder();
                sbrRoles.Append(cmdSql + ParentMenuId);
                try
                {
                    int intCMenuid = int.Parse(OleDbHelper.ExecuteScalar(conn, CommandType.Text, sbrRoles.ToString()).ToString());
                    if (Roles.Length == 0) //roles are empty, use parents roles
                    {
                        // An empty Roles string is replaced only by the parent-derived list. This
                        // path has no login-link override, unlike AddMenuRecord.
                        Roles = GetCatalogObjectRole(intCMenuid);
                    }
                }
                catch (Exception exOuter)
                {
                    ExceptionLogger.PublishCATException(exOuter);
                    throw exOuter;
                }
            }
                
            #endregion
            try
            {
                StringBuilder sbrSelect = new StringBuilder();
                sbrSelect.Append("INSERT INTO CATMENU (");
                sbrSelect.Append("PROJECTNAME, ");
                sbrSelect.Append("CONNECTIONNAME, ");
                sbrSelect.Append("LABEL, ");
                sbrSelect.Append("ICON, ");
                sbrSelect.Append("LINKURL, ");
                sbrSelect.Append("DISPLAY, ");
                sbrSelect.Append("TYPE, ");
                sbrSelect.Append("REQUIREDFIELDS, ");
                sbrSelect.Append("PARENTMENUID, ");
                sbrSelect.Append("LISTSEQ, ");
                sbrSelect.Append("ENTITYID, ");
                sbrSelect.Append("ROLE, ");
                sbrSelect.Append("MENUIDSTR");
                sbrSelect.Append(") VALUES (");
                sbrSelect.Append(SqlString(ProjectName) + ", ");
                sbrSelect.Append(SqlString(ConnectionName) + ", ");
                sbrSelect.Append(SqlString(Label) + ", ");
                sbrSelect.Append(SqlString(Icon) + ", ");
                sbrSelect.Append(SqlString(LinkURL) + ", ");
                // DISPLAY, PARENTMENUID, LISTSEQ and ENTITYID are written as quoted numbers such
                // as '1' or '7', leaving the database to convert them into the INT columns.
                sbrSelect.Append("'" + ConvertBoolToString(Display) + "', ");
                sbrSelect.Append(SqlString(Type) + ", ");
                sbrSelect.Append(SqlString(RequiredFields) + ", ");
                // A ParentMenuId of 0 marks a top-level entry and writes NULL.
                if (ParentMenuId != 0)
                {
                    sbrSelect.Append("'" + ParentMenuId.ToString() + "', ");
                }
                else
                {
                    sbrSelect.Append("NULL, ");
                }
                // LISTSEQ comes straight from Seq rather than from a count of siblings, so the
                // caller sets the ordering.
                sbrSelect.Append("'" + Seq.ToString() + "', ");
                sbrSelect.Append("'" + EntityId.ToString() + "', ");
                sbrSelect.Append(SqlString(Roles) + ", ");
                sbrSelect.Append(SqlString(MenuIdStr));
                // The insert and the identity read share one command text; int.Parse turns the
                // returned text into the new MenuId.
                sbrSelect.Append(") SELECT @@IDENTITY;");
                string newId = OleDbHelper.ExecuteScalar(conn, CommandType.Text, sbrSelect.ToString()).ToString();
                returnValue = int.Parse(newId);
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
            return returnValue;
        }
        /// <summary>
        /// Update a record to the CATMenu table 
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="MenuId">The menu ID value</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="ConnectionName">The database connection name</param>
        /// <param name="Label">The label value</param>
        /// <param name="Icon">The icon value</param>
        /// <param name="LinkURL">The link URL</param>
        /// <param name="Display">Valid value are True OR False. If it's true, display the menu on the left-hand menu bar. Otherwise, don't display it.</param>
        /// <param name="Type">The menu type</param>
        /// <param name="RequiredFields">The required fields</param>
        /// <param name="ParentMenuId">The parent menu ID</param> 
        /// <param name="Seq">The sequence value</param>
        /// <param name="Roles">The security roles</param>
        /// <param name="EntityId">The entity ID</param>
        private static void UpdateCatMenu(OleDbConnection conn, int MenuId, string ProjectName, string ConnectionName, string Label, string Icon, string LinkURL, bool Display, string Type, string RequiredFields, int ParentMenuId, int Seq, string Roles, int EntityId)
        {
            try
            {
                StringBuilder sbrSelect = new StringBuilder();
                // Overwrites every listed column of the row whose MENUID equals MenuId. MENUIDSTR
                // is not in the SET list and keeps its inserted value.
                sbrSelect.Append("UPDATE CATMENU SET ");
                sbrSelect.Append("PROJECTNAME = " + SqlString(ProjectName) + ", ");
                sbrSelect.Append("CONNECTIONNAME = " + SqlString(ConnectionName) + ", ");
                sbrSelect.Append("LABEL = " + SqlString(Label) + ", ");
                sbrSelect.Append("ICON = " + SqlString(Icon) + ", ");
                sbrSelect.Append("LINKURL = " + SqlString(LinkURL) + ", ");
                sbrSelect.Append("DISPLAY = '" + ConvertBoolToString(Display) + "', ");
                sbrSelect.Append("TYPE = " + SqlString(Type) + ", ");
                sbrSelect.Append("REQUIREDFIELDS = " + SqlString(RequiredFields) + ", ");
                // Uses the same rule as AddCatMenu: a ParentMenuId of 0 writes NULL, and any other
                // id is written quoted.
                sbrSelect.Append("PARENTMENUID = " + (ParentMenuId != 0 ? "'" + ParentMenuId.ToString() + "'" : "NULL") + ", ");
                sbrSelect.Append("LISTSEQ = '" + Seq.ToString() + "', ");
                sbrSelect.Append("ROLE = " + SqlString(Roles) + ", ");
                sbrSelect.Append("ENTITYID = '" + EntityId.ToString() + "'");
                sbrSelect.Append(" WHERE MENUID = " + MenuId.ToString());
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }

        /// <summary>
        /// check if the records already exist
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="MenuId">The menu ID value</param>
        /// <returns>true if the record is found. Otherwise, return false if record doesn't exist.</returns>
        private static bool CatMenuRecordExists(OleDbConnection conn, int MenuId)
        {
            // True when the first Read finds any row with this MENUID; the reader is closed before
            // the value is returned.
            bool returnValue = false;
            try
            {
                StringBuilder sbrSql = new StringBuilder();
                sbrSql.Append("SELECT * FROM CATMENU ");
                sbrSql.Append("WHERE MENUID = " + MenuId.ToString());
                OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
                if (dTemp.Read())
                {
                    returnValue = true;
                }
                dTemp.Close();
            }
            catch (Exception exOuter)
            {
				ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
            return returnValue;
        }

        /// <summary>
        /// Get a menu ID based on the information provided
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="Type">The menu type</param>
        /// <param name="EntityId">The entity ID</param>
        /// <returns>return the menu ID</returns>
        public static int GetCatMenuRecordMenuId(OleDbConnection conn, string ProjectName, string Type, int EntityId)
        {
            // Returns the MENUID of the first row read for project, type and entity id, or 0 when
            // there is none. With several matches, only the first row the reader yields is used.
            int returnValue = 0;
            try
            {
                StringBuilder sbrSql = new StringBuilder();
                sbrSql.Append("SELECT MENUID FROM CATMENU");
                sbrSql.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
                sbrSql.Append(" AND TYPE = " + SqlString(Type));
                sbrSql.Append(" AND ENTITYID = " + EntityId.ToString());
                OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
                if (dTemp.Read())
                {
                    // The id is read as text and converted by TextManipulator.ParseInteger.
                    returnValue = TextManipulator.ParseInteger(dTemp["MENUID"].ToString());
                }
                dTemp.Close();
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
            return returnValue;
        }

        /// <summary>
        /// Get a entity ID based on the information provided
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="MenuId">The menu ID</param>
        /// <returns>return the entity ID</returns>
        public static int CatMenuRecordEntityId(OleDbConnection conn, int MenuId)
        {
            // Returns the ENTITYID of the given menu, or 0 when no row has that MENUID. Because 0
            // is also the column's default, a zero result does not prove that the row is missing.
            int returnValue = 0;
            try
            {
                StringBuilder sbrSql = new StringBuilder();
                sbrSql.Append("SELECT * FROM CATMENU ");
                sbrSql.Append("WHERE MENUID = " + MenuId.ToString());
                OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
                if (dTemp.Read())
                {
                    returnValue = TextManipulator.ParseInteger(dTemp["ENTITYID"].ToString());
                }
                dTemp.Close();
            }
            catch (Exception exOuter)
            {
				ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
            return returnValue;
        }

        /// <summary>
        /// Get the roles for a menu item based on its ancestor menu
        /// </summary>
        /// <param name="intAnchestorMenuId">The ancestor menu ID</param>
        /// <returns>Return the comma separated role IDs</returns>
        private static string GetCatalogObjectRole(int intAnchestorMenuId)
        {
            // Returns a role list chosen by a fixed table of parent ids. Ids without a case give
            // "", which SqlString later writes as NULL in the ROLE column.
            string returnValue = "";

            // Both custom parameters come from the global wizard parameter cache with "" as
            // default, and semicolons become commas, so "a;b" yields "a,b".
            string objectRoles = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault("CATALOG_OBJECT_ROLE_TITLE", "").Replace(";", ",");
            string userRoles = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault("CATALOG_USER_TITLE", "").Replace(";", ",");

            // Ids 1 and 101 share the fixed list "1,2,3"; 102 and 104 both take the user-role
            // parameter; 103 takes the object-role parameter. Only the id passed in is checked,
            // not any ancestor above it.
            switch (intAnchestorMenuId)
            {
                case 1:
                case 101:
                    returnValue = "1,2,3";
                    break;
                case 102:
                    returnValue = userRoles;
                    break;
                case 103:
                    returnValue = objectRoles;
                    break;
                case 104:
                    returnValue = userRoles;
                    break;
            }
            return returnValue;
        }
        #endregion
        //
        #region CATSettings
        /// <summary>
        /// check if the table exists
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <returns>true if CATSettings table exists, false if the CATSettings table doesn't exist</returns>
        public static bool CatSettingsExists(OleDbConnection conn)
        {
            try
            {
                // Uses the same probe pattern as CatMenuExists, counting PERSONID in CATSETTINGS;
                // any failure returns false.
                string tableExist = "SELECT COUNT(PERSONID) FROM CATSETTINGS";
                OleDbCommand dbcmdTableExist = new OleDbCommand(tableExist, conn);
                OleDbDataAdapter tableDa = new OleDbDataAdapter(dbcmdTableExist);
                DataSet tableDs = new DataSet();
                tableDa.Fill(tableDs, "exists");
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Get all the records of the project in the CATSettings table 
        /// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        /// <returns>return the DataSet object that contains all the records in the CATSettings table</returns>
        public static DataSet LoadAllCatSettings(OleDbConnection conn, string ProjectName)
        {
            try
            {
                string strSql = "SELECT * FROM CATSETTINGS";
                // WHERE 1 = 1 is always true and lets the project filter be appended with AND.
                strSql += " WHERE 1 = 1";
                strSql = strSql + " AND PROJECTNAME = " + SqlString(ProjectName);
                return OleDbHelper.ExecuteDataset(conn, CommandType.Text, strSql);
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }

        /// <summary>
        /// Add a new record in the CATSettings table, or update the record of the person for the project
        /// </summary>
        public static void AddOrUpdateCatSettings(OleDbConnection conn, int PersonId, string ProjectName, int UseGlobalStyle, int GlobalStyle, string GlobalColorScheme, string GlobalFontStyle, int HeaderStyle, int ItemsPerPage, string HeaderColorScheme, string HeaderFontStyle, string HeaderTitle, int NavBarStyle, string NavBarColorScheme, string NavBarFontStyle, int TabStyle, string TabColorScheme, string TabFontStyle, string TabFontColor, string RolloverTabColorScheme, string SelectedTabColorScheme, int FooterStyle, string FooterColorScheme, string FooterFontStyle, string BodyColor, int RowNumber, int YearRange, string DateFormat, string ImageDir, int TimeInterval, int TruncateLimit, int MenuTruncateLimit, int TabNumberPerRow, bool SingleTabRow, string MenuStyle)
        {
            try
            {
                // The existence check and the write are separate statements on the same
                // connection. The key is the (PersonId, ProjectName) pair of the table's primary
                // key.
                if (CatSettingsRecordExists(conn, PersonId, ProjectName))
                {
                    UpdateCatSettings(conn, PersonId, ProjectName, UseGlobalStyle, GlobalStyle, GlobalColorScheme, GlobalFontStyle, HeaderStyle, ItemsPerPage, HeaderColorScheme, HeaderFontStyle, HeaderTitle, NavBarStyle, NavBarColorScheme, NavBarFontStyle, TabStyle, TabColorScheme, TabFontStyle, TabFontColor, RolloverTabColorScheme, SelectedTabColorScheme, FooterStyle, FooterColorScheme, FooterFontStyle, BodyColor, RowNumber, YearRange, DateFormat, ImageDir, TimeInterval, TruncateLimit, MenuTruncateLimit, TabNumberPerRow, SingleTabRow, MenuStyle);
                }
                else
                {
                    AddCatSettings(conn, PersonId, ProjectName, UseGlobalStyle, GlobalStyle, GlobalColorScheme, GlobalFontStyle, HeaderStyle, ItemsPerPage, HeaderColorScheme, HeaderFontStyle, HeaderTitle, NavBarStyle, NavBarColorScheme, NavBarFontStyle, TabStyle, TabColorScheme, TabFontStyle, TabFontColor, RolloverTabColorScheme, SelectedTabColorScheme, FooterStyle, FooterColorScheme, FooterFontStyle, BodyColor, RowNumber, YearRange, DateFormat, ImageDir, TimeInterval, TruncateLimit, MenuTruncateLimit, TabNumberPerRow, SingleTabRow, MenuStyle);
                }
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void AddCatSettings(OleDbConnection conn, int PersonId, string ProjectName, int UseGlobalStyle, int GlobalStyle, string GlobalColorScheme, string GlobalFontStyle, int HeaderStyle, int ItemsPerPage, string HeaderColorScheme, string HeaderFontStyle, string HeaderTitle, int NavBarStyle, string NavBarColorScheme, string NavBarFontStyle, int TabStyle, string TabColorScheme, string TabFontStyle, string TabFontColor, string RolloverTabColorScheme, string SelectedTabColorScheme, int FooterStyle, string FooterColorScheme, string FooterFontStyle, string BodyColor, int RowNumber, int YearRange, string DateFormat, string ImageDir, int TimeInterval, int TruncateLimit, int MenuTruncateLimit, int TabNumberPerRow, bool SingleTabRow, string MenuStyle)
        {
            try
            {
                StringBuilder sbrSelect = new StringBuilder();
                sbrSelect.Append("INSERT INTO CATSETTINGS (");
                sbrSelect.Append("PERSONID, ");
                sbrSelect.Append("PROJECTNAME, ");
                sbrSelect.Append("USEGLOBALSTYLE, ");
                sbrSelect.Append("GLOBALSTYLE, ");
                sbrSelect.Append("GLOBALCOLORSCHEME, ");
                sbrSelect.Append("GLOBALFONTSTYLE, ");
                sbrSelect.Append("HEADERSTYLE, ");
                sbrSelect.Append("ITEMSPERPAGE, ");
                sbrSelect.Append("HEADERCOLORSCHEME, ");
                sbrSelect.Append("HEADERFONTSTYLE, ");
                sbrSelect.Append("HEADERTITLE, ");
                sbrSelect.Append("NAVBARSTYLE, ");
                sbrSelect.Append("NAVBARCOLORSCHEME, ");
                sbrSelect.Append("NAVBARFONTSTYLE, ");
                sbrSelect.Append("TABSTYLE, ");
                sbrSelect.Append("TABCOLORSCHEME, ");
                sbrSelect.Append("TABFONTSTYLE, ");
                sbrSelect.Append("TABFONTCOLOR, ");
                sbrSelect.Append("ROLLOVERTABCOLORSCHEME, ");
                sbrSelect.Append("SELECTEDTABCOLORSCHEME, ");
                sbrSelect.Append("FOOTERSTYLE, ");
                sbrSelect.Append("FOOTERCOLORSCHEME, ");
                sbrSelect.Append("FOOTERFONTSTYLE, ");
                sbrSelect.Append("BODYCOLOR, ");
                sbrSelect.Append("ROWNUMBER, ");
                sbrSelect.Append("YEARRANGE, ");
                sbrSelect.Append("DATEFORMAT, ");
                sbrSelect.Append("IMAGEDIR, ");
                sbrSelect.Append("TIMEINTERVAL, ");
                sbrSelect.Append("TRUNCATELIMIT, ");
                sbrSelect.Append("MENUTRUNCATELIMIT, ");
                sbrSelect.Append("TABNUMBERPERROW, ");
                sbrSelect.Append("SINGLETABROW, ");
                sbrSelect.Append("MENUSTYLE ");
                sbrSelect.Append(") VALUES (");
                // The value list has to stay aligned with the 34 columns above. Integer settings
                // are appended bare and text settings go through SqlString, so an empty colour or
                // font string is stored as NULL.
                sbrSelect.Append("" + PersonId.ToString() + ", ");
                sbrSelect.Append(SqlString(ProjectName) + ", ");
                sbrSelect.Append("" + UseGlobalStyle.ToString() + ", ");
                sbrSelect.Append("" + GlobalStyle.ToString() + ", ");
                sbrSelect.Append(SqlString(GlobalColorScheme) + ", ");
                sbrSelect.Append(SqlString(GlobalFontStyle) + ", ");
                sbrSelect.Append("" + HeaderStyle.ToString() + ", ");
                sbrSelect.Append("" + ItemsPerPage.ToString() + ", ");
                sbrSelect.Append(SqlString(HeaderColorScheme) + ", ");
                sbrSelect.Append(SqlString(HeaderFontStyle) + ", ");
                sbrSelect.Append(SqlString(HeaderTitle) + ", ");
                sbrSelect.Append("" + NavBarStyle.ToString() + ", ");
                sbrSelect.Append(SqlString(NavBarColorScheme) + ", ");
                sbrSelect.Append(SqlString(NavBarFontStyle) + ", ");
                sbrSelect.Append("" + TabStyle.ToString() + ", ");
                sbrSelect.Append(SqlString(TabColorScheme) + ", ");
                sbrSelect.Append(SqlString(TabFontStyle) + ", ");
                sbrSelect.Append(SqlString(TabFontColor) + ", ");
                sbrSelect.Append(SqlString(RolloverTabColorScheme) + ", ");
                sbrSelect.Append(SqlString(SelectedTabColorScheme) + ", ");
                sbrSelect.Append("" + FooterStyle.ToString() + ", ");
                sbrSelect.Append(SqlString(FooterColorScheme) + ", ");
                sbrSelect.Append(SqlString(FooterFontStyle) + ", ");
                sbrSelect.Append(SqlString(BodyColor) + ", ");
                sbrSelect.Append("" + RowNumber.ToString() + ", ");
                sbrSelect.Append("" + YearRange.ToString() + ", ");
                sbrSelect.Append(SqlString(DateFormat) + ", ");
                sbrSelect.Append(SqlString(ImageDir) + ", ");
                sbrSelect.Append("" + TimeInterval.ToString() + ", ");
                sbrSelect.Append("" + TruncateLimit.ToString() + ", ");
                sbrSelect.Append("" + MenuTruncateLimit.ToString() + ", ");
                sbrSelect.Append("" + TabNumberPerRow.ToString() + ", ");
                // SingleTabRow goes in as a bare 1 or 0 for the INT column.
                sbrSelect.Append(ConvertBoolToString(SingleTabRow) + ", ");
                sbrSelect.Append(SqlString(MenuStyle));
                sbrSelect.Append(")");
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static void UpdateCatSettings(OleDbConnection conn, int PersonId, string ProjectName, int UseGlobalStyle, int GlobalStyle, string GlobalColorScheme, string GlobalFontStyle, int HeaderStyle, int ItemsPerPage, string HeaderColorScheme, string HeaderFontStyle, string HeaderTitle, int NavBarStyle, string NavBarColorScheme, string NavBarFontStyle, int TabStyle, string TabColorScheme, string TabFontStyle, string TabFontColor, string RolloverTabColorScheme, string SelectedTabColorScheme, int FooterStyle, string FooterColorScheme, string FooterFontStyle, string BodyColor, int RowNumber, int YearRange, string DateFormat, string ImageDir, int TimeInterval, int TruncateLimit, int MenuTruncateLimit, int TabNumberPerRow, bool SingleTabRow, string MenuStyle)
        {
            try
            {
                StringBuilder sbrSelect = new StringBuilder();
                sbrSelect.Append("UPDATE CATSETTINGS SET ");
                // The SET list rewrites PERSONID and PROJECTNAME with the same values the WHERE
                // clause matches, so the key stays as it was and only the other columns take new
                // values.
                sbrSelect.Append("PERSONID = " + PersonId.ToString() + ", ");
                sbrSelect.Append("PROJECTNAME = " + SqlString(ProjectName) + ", ");
                sbrSelect.Append("USEGLOBALSTYLE = " + UseGlobalStyle.ToString() + ", ");
                sbrSelect.Append("GLOBALSTYLE = " + GlobalStyle.ToString() + ", ");
                sbrSelect.Append("GLOBALCOLORSCHEME = " + SqlString(GlobalColorScheme) + ", ");
                sbrSelect.Append("GLOBALFONTSTYLE = " + SqlString(GlobalFontStyle) + ", ");
                sbrSelect.Append("HEADERSTYLE = " + HeaderStyle.ToString() + ", ");
                sbrSelect.Append("ITEMSPERPAGE = " + ItemsPerPage.ToString() + ", ");
                sbrSelect.Append("HEADERCOLORSCHEME = " + SqlString(HeaderColorScheme) + ", ");
                sbrSelect.Append("HEADERFONTSTYLE = " + SqlString(HeaderFontStyle) + ", ");
                sbrSelect.Append("HEADERTITLE = " + SqlString(HeaderTitle) + ", ");
                sbrSelect.Append("NAVBARSTYLE = " + NavBarStyle.ToString() + ", ");
                sbrSelect.Append("NAVBARCOLORSCHEME = " + SqlString(NavBarColorScheme) + ", ");
                sbrSelect.Append("NAVBARFONTSTYLE = " + SqlString(NavBarFontStyle) + ", ");
                sbrSelect.Append("TABSTYLE = " + TabStyle.ToString() + ", ");
                sbrSelect.Append("TABCOLORSCHEME = " + SqlString(TabColorScheme) + ", ");
                sbrSelect.Append("TABFONTSTYLE = " + SqlString(TabFontStyle) + ", ");
                sbrSelect.Append("TABFONTCOLOR = " + SqlString(TabFontColor) + ", ");
                sbrSelect.Append("ROLLOVERTABCOLORSCHEME = " + SqlString(RolloverTabColorScheme) + ", ");
                sbrSelect.Append("SELECTEDTABCOLORSCHEME = " + SqlString(SelectedTabColorScheme) + ", ");
                sbrSelect.Append("FOOTERSTYLE = " + FooterStyle.ToString() + ", ");
                sbrSelect.Append("FOOTERCOLORSCHEME = " + SqlString(FooterColorScheme) + ", ");
                sbrSelect.Append("FOOTERFONTSTYLE = " + SqlString(FooterFontStyle) + ", ");
                sbrSelect.Append("BODYCOLOR = " + SqlString(BodyColor) + ", ");
                sbrSelect.Append("ROWNUMBER = " + RowNumber.ToString() + ", ");
                sbrSelect.Append("YEARRANGE = " + YearRange.ToString() + ", ");
                sbrSelect.Append("DATEFORMAT = " + SqlString(DateFormat) + ", ");
                sbrSelect.Append("IMAGEDIR = " + SqlString(ImageDir) + ", ");
                sbrSelect.Append("TIMEINTERVAL = " + TimeInterval.ToString() + ", ");
                sbrSelect.Append("TRUNCATELIMIT = " + TruncateLimit.ToString() + ", ");
                sbrSelect.Append("MENUTRUNCATELIMIT = " + MenuTruncateLimit.ToString() + ", ");
                sbrSelect.Append("TABNUMBERPERROW = " + TabNumberPerRow.ToString() + ", ");
                sbrSelect.Append("SINGLETABROW = " + ConvertBoolToString(SingleTabRow) + ", ");
                sbrSelect.Append("MENUSTYLE = " + SqlString(MenuStyle));
                sbrSelect.Append(" WHERE PERSONID = " + PersonId.ToString());
                sbrSelect.Append(" AND PROJECTNAME = " + SqlString(ProjectName));
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
        }
        //
        private static bool CatSettingsRecordExists(OleDbConnection conn, int PersonId, string ProjectName)
        {
            // Returns true when at least one settings row exists for this person and project; only
            // the first Read is consulted.
            bool returnValue = false;
            try
            {
                StringBuilder sbrSql = new StringBuilder();
                sbrSql.Append("SELECT * FROM CATSETTINGS");
                sbrSql.Append(" WHERE PERSONID = " + PersonId.ToString() + "");
                sbrSql.Append(" AND PROJECTNAME = " + SqlString(ProjectName));
                OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
                if (dTemp.Read())
                {
                    returnValue = true;
                }
                dTemp.Close();
            }
            catch (Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
            }
            return returnValue;
        }
        #endregion
		//
		#region MetaData
		/// <summary>
		/// Get all the records in the CATMetadataAttribute table 
		/// </summary>
		/// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
		/// <returns>return the DataSet object that contains all the records in the CATMetadataAttribute table</returns>
		public static DataSet LoadAllCATMetadataAttribute(OleDbConnection conn, string ProjectName)
		{
			try
			{
				string strSql = "SELECT * FROM CATMETADATAATTRIBUTE";
                strSql = strSql + " WHERE PROJECTNAME = " + SqlString(ProjectName);
				return PelnoBex.BaseServices.SQLRepository.OleDbHelper.ExecuteDataset(conn, CommandType.Text, strSql);
			}
			catch (Exception exOuter)
			{
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		/// <summary>
		/// Add a new record in the CATMetadataAttribute table, or update the existing one
		/// </summary>
		/// <param name="conn">The OleDbConnection name</param>
		/// <param name="AttributeScope">Valid values are DateTime, Number, TextArea, etc.</param>
		/// <param name="AttributeName">Valid values: Description, DisplayFormat, URL, MaximumLength, Currency, etc.</param>
		/// <param name="AttributeType">Valid values: DateTime, Numeric, Memo, Text, etc.</param>
		/// <param name="ListItems">If the AttributeName is a column name, the value is the list items that populate the drop down list. If the AttributeName is a table name, the value is the form name if it's applicable.</param>
		/// <param name="DefaultValue">The default value of the column</param>
        /// <param name="InheritFrom">The inherit table name that the table attribute(s) wants to inherit from</param>
        /// <param name="AttributeSequence">The attribute sequence</param>
		public static void AddOrUpdateCATMetadataAttribute(OleDbConnection conn, string AttributeScope, string AttributeName, string AttributeType, string ListItems, string DefaultValue, string InheritFrom, int AttributeSequence)
		{
			try 
			{
				// Upsert keyed on scope and name. The probe and the update's WHERE clause use the
				// same pair, matching the table's primary key.
				if (CATMetadataAttributeExists(conn, AttributeScope, AttributeName))
				{
					UpdateCATMetadataAttribute(conn, AttributeScope, AttributeName, AttributeType, ListItems, DefaultValue, InheritFrom, AttributeSequence);
				}
				else
				{
					AddCATMetadataAttribute(conn, AttributeScope, AttributeName, AttributeType, ListItems, DefaultValue, InheritFrom, AttributeSequence);
				}
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void AddCATMetadataAttribute(OleDbConnection conn, string AttributeScope, string AttributeName, string AttributeType, string ListItems, string DefaultValue, string InheritFrom, int AttributeSequence)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("INSERT INTO CATMETADATAATTRIBUTE (");
				sbrSelect.Append("ATTRIBUTESCOPE, ");
				sbrSelect.Append("ATTRIBUTENAME, ");
				sbrSelect.Append("ATTRIBUTETYPE, ");
				sbrSelect.Append("LISTITEMS, ");
                sbrSelect.Append("DEFAULTVALUE, ");
                sbrSelect.Append("INHERITFROM, ");
                sbrSelect.Append("ATTRIBUTESEQUENCE ");
				sbrSelect.Append(") VALUES (");
				sbrSelect.Append(SqlString(AttributeScope) + ", ");
				sbrSelect.Append(SqlString(AttributeName) + ", ");
				sbrSelect.Append(SqlString(AttributeType) + ", ");
				sbrSelect.Append(SqlString(ListItems) + ", ");
                sbrSelect.Append(SqlString(DefaultValue) + ", ");
                sbrSelect.Append(SqlString(InheritFrom) + ", ");
                // AttributeSequence is the only value appended bare; the six text values go
                // through SqlString.
                sbrSelect.Append("" + AttributeSequence.ToString()  + "");
				sbrSelect.Append(")");
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void UpdateCATMetadataAttribute(OleDbConnection conn, string AttributeScope, string AttributeName, string AttributeType, string ListItems, string DefaultValue, string InheritFrom, int AttributeSequence)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("UPDATE CATMETADATAATTRIBUTE SET ");
				// Scope and name are set to the values they are matched on, so only type, list
				// items, default, inherit-from and sequence actually change.
				sbrSelect.Append("ATTRIBUTESCOPE = " + SqlString(AttributeScope) + ", ");
				sbrSelect.Append("ATTRIBUTENAME = " + SqlString(AttributeName) + ", ");
				sbrSelect.Append("ATTRIBUTETYPE = " + SqlString(AttributeType) + ", ");
                sbrSelect.Append("LISTITEMS = " + SqlString(ListItems) + ", ");
                sbrSelect.Append("DEFAULTVALUE = " + SqlString(DefaultValue) + ", ");
                sbrSelect.Append("INHERITFROM = " + SqlString(InheritFrom) + ", ");
                sbrSelect.Append("ATTRIBUTESEQUENCE = " + AttributeSequence.ToString()  + "");
                sbrSelect.Append(" WHERE ATTRIBUTESCOPE = " + SqlString(AttributeScope));
                sbrSelect.Append(" AND ATTRIBUTENAME = " + SqlString(AttributeName));
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static bool CATMetadataAttributeExists(OleDbConnection conn, string AttributeScope, string AttributeName)
		{
			// Returns true when the first Read finds a row for this scope and name.
			bool returnValue = false;
			try 
			{
				StringBuilder sbrSql = new StringBuilder();
				sbrSql.Append("SELECT * FROM CATMETADATAATTRIBUTE");
				sbrSql.Append(" WHERE ATTRIBUTESCOPE = " + SqlString(AttributeScope));
				sbrSql.Append(" AND ATTRIBUTENAME = " + SqlString(AttributeName));
				OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
				if (dTemp.Read())
				{
					returnValue = true;
				}
				dTemp.Close();
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
			return returnValue;
		}
		/// <summary>
		/// Get all the records in the CATMetadataColumn table 
		/// </summary>
		/// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
		/// <returns>return the DataSet object that contains all the records in the CATMetadataColumn table</returns>
		public static DataSet LoadAllCATMetadataColumn(OleDbConnection conn, string ProjectName)
		{
			try
			{
				// Returns all column-attribute rows of the project as a DataSet through
				// OleDbHelper.ExecuteDataset.
				string strSql = "SELECT * FROM CATMETADATACOLUMN";
				strSql = strSql + " WHERE PROJECTNAME = " + SqlString(ProjectName);
				return PelnoBex.BaseServices.SQLRepository.OleDbHelper.ExecuteDataset(conn, CommandType.Text, strSql);
			}
			catch (Exception exOuter)
			{
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		/// <summary>
		/// Add a new record in the CATMetadataColumn table, or update the existing one
		/// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="ConnectionName">The connection name</param>
		/// <param name="TableName">The name of the table</param>
		/// <param name="ColumnName">The name of the column</param>
		/// <param name="AttributeName">Name of the attribute. Valid values: Description, DisplayFormat, URL, MaximumLength, Currency, etc.</param>
        /// <param name="OrdinalPosition">The ordinal position of the column in the table</param>
        /// <param name="ColumnType">The type of the column in the database</param>
		/// <param name="AttributeValue">Value of the attribute. If AttributeType is ListItem, the value is the DISPLAYVALUE in the ListItem table</param>
		/// <param name="AttributeType">Valid values: DateTime, Number, TextArea, etc. If AttributeType is ListItem, the value is the foreign table name</param>
        /// <param name="ListItems">If the AttributeName is a column name, the value is the list items that populate the drop down list. If the AttributeName is a table name, the value is the form name if it's applicable.</param>
        /// <param name="DefaultValue">The default value of the column</param>
        public static void AddOrUpdateCATMetadataColumn(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string ColumnName, string AttributeName, long OrdinalPosition, string ColumnType, string AttributeValue, string AttributeType, string ListItems, string DefaultValue)
		{
			try 
			{
				// Uses the five-value key (project, connection, table, column, attribute) of the
				// table's primary key. An update rewrites ordinal position, column type, value,
				// type, list items and default.
				if (CATMetadataColumnExists(conn, ProjectName, ConnectionName, TableName, ColumnName, AttributeName))
				{
					UpdateCATMetadataColumn(conn, ProjectName, ConnectionName, TableName, ColumnName, AttributeName, OrdinalPosition, ColumnType, AttributeValue, AttributeType, ListItems, DefaultValue);
				}
				else
				{
					AddCATMetadataColumn(conn, ProjectName, ConnectionName, TableName, ColumnName, AttributeName, OrdinalPosition, ColumnType, AttributeValue, AttributeType, ListItems, DefaultValue);
				}
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		
		//
		private static void AddCATMetadataColumn(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string ColumnName, string AttributeName, long OrdinalPosition, string ColumnType, string AttributeValue, string AttributeType, string ListItems, string DefaultValue)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("INSERT INTO CATMETADATACOLUMN (");
				sbrSelect.Append("PROJECTNAME, ");
				sbrSelect.Append("CONNECTIONNAME, ");
				sbrSelect.Append("TABLENAME, ");
				sbrSelect.Append("COLUMNNAME, ");
				sbrSelect.Append("ATTRIBUTENAME, ");
                sbrSelect.Append("ORDINALPOSITION, ");
                sbrSelect.Append("COLUMNTYPE, ");
				sbrSelect.Append("ATTRIBUTEVALUE, ");
				sbrSelect.Append("ATTRIBUTETYPE, ");
				sbrSelect.Append("LISTITEMS, ");
                sbrSelect.Append("DEFAULTVALUE ");
				sbrSelect.Append(") VALUES (");
				sbrSelect.Append(SqlString(ProjectName) + ", ");
				sbrSelect.Append(SqlString(ConnectionName) + ", ");
				sbrSelect.Append(SqlString(TableName) + ", ");
				sbrSelect.Append(SqlString(ColumnName) + ", ");
				sbrSelect.Append(SqlString(AttributeName) + ", ");
                // OrdinalPosition is a long and is appended bare through ToString.
                sbrSelect.Append("" + OrdinalPosition.ToString()  + ", ");
                sbrSelect.Append(SqlString(ColumnType) + ", ");
				sbrSelect.Append(SqlString(AttributeValue) + ", ");
				sbrSelect.Append(SqlString(AttributeType) + ", ");
				sbrSelect.Append(SqlString(ListItems) + ", ");
                sbrSelect.Append(SqlString(DefaultValue));
				sbrSelect.Append(")");
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void UpdateCATMetadataColumn(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string ColumnName, string AttributeName, long OrdinalPosition, string ColumnType, string AttributeValue, string AttributeType, string ListItems, string DefaultValue)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("UPDATE CATMETADATACOLUMN SET ");
				// The five key columns are set to the values the WHERE clause matches, so only the
				// six remaining columns take new values.
				sbrSelect.Append("PROJECTNAME = " + SqlString(ProjectName) + ", ");
				sbrSelect.Append("CONNECTIONNAME = " + SqlString(ConnectionName) + ", ");
				sbrSelect.Append("TABLENAME = " + SqlString(TableName) + ", ");
				sbrSelect.Append("COLUMNNAME = " + SqlString(ColumnName) + ", ");
				sbrSelect.Append("ATTRIBUTENAME = " + SqlString(AttributeName) + ", ");
                sbrSelect.Append("ORDINALPOSITION = " + OrdinalPosition.ToString()  + ", ");
                sbrSelect.Append("COLUMNTYPE = " + SqlString(ColumnType) + ", ");
				sbrSelect.Append("ATTRIBUTEVALUE = " + SqlString(AttributeValue) + ", ");
				sbrSelect.Append("ATTRIBUTETYPE = " + SqlString(AttributeType) + ", ");
                sbrSelect.Append("LISTITEMS = " + SqlString(ListItems) + ", ");
                sbrSelect.Append("DEFAULTVALUE = " + SqlString(DefaultValue));
                sbrSelect.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
                sbrSelect.Append(" AND CONNECTIONNAME = " + SqlString(ConnectionName));
                sbrSelect.Append(" AND TABLENAME = " + SqlString(TableName));
                sbrSelect.Append(" AND COLUMNNAME = " + SqlString(ColumnName));
                sbrSelect.Append(" AND ATTRIBUTENAME = " + SqlString(AttributeName));
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static bool CATMetadataColumnExists(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string ColumnName, string AttributeName)
		{
			// Returns true when the first Read finds a row for all five key values.
			bool returnValue = false;
			try 
			{
				StringBuilder sbrSql = new StringBuilder();
				sbrSql.Append("SELECT * FROM CATMETADATACOLUMN");
                sbrSql.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
                sbrSql.Append(" AND CONNECTIONNAME = " + SqlString(ConnectionName));
                sbrSql.Append(" AND TABLENAME = " + SqlString(TableName));
                sbrSql.Append(" AND COLUMNNAME = " + SqlString(ColumnName));
				sbrSql.Append(" AND ATTRIBUTENAME = " + SqlString(AttributeName));
				OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
				if (dTemp.Read())
				{
					returnValue = true;
				}
				dTemp.Close();
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
			return returnValue;
		}
		/// <summary>
		/// check if the table exists
		/// </summary>
		/// <param name="conn">The OleDbConnection name</param>
		/// <returns>true if CATMetadataTable table exists, false if the CATMetadataTable table doesn't exist</returns>
		public static bool CATMetadataTableExists(OleDbConnection conn)
		{
			try
			{
				// Counts all rows, but only success or failure matters here: any exception returns
				// false and the count itself is discarded.
				string tableExist = "SELECT COUNT(*) FROM CATMETADATATABLE";
				OleDbCommand dbcmdTableExist = new OleDbCommand(tableExist, conn);
				OleDbDataAdapter tableDa = new OleDbDataAdapter(dbcmdTableExist);
				DataSet tableDs = new DataSet();
				tableDa.Fill(tableDs, "exists");
				return true;
			}
			catch
			{
                return false;
			}
		}
		/// <summary>
		/// Get all the records in the CATMetadataTable table 
		/// </summary>
		/// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
		/// <returns>return the DataSet object that contains all the records in the CATMetadataTable table</returns>
		public static DataSet LoadAllCATMetadataTable(OleDbConnection conn, string ProjectName)
		{
			try
			{
                string strSql = "SELECT * FROM CATMETADATATABLE";
				// Returns the project's table-level attribute rows across all connections.
				strSql = strSql + " WHERE PROJECTNAME = " + SqlString(ProjectName);
				return PelnoBex.BaseServices.SQLRepository.OleDbHelper.ExecuteDataset(conn, CommandType.Text, strSql);
			}
			catch (Exception exOuter)
			{
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		/// <summary>
		/// Add a new record in the CATMetadataTable table, or update the existing one
		/// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="ConnectionName">The connection name</param>
		/// <param name="TableName">The name of the table</param>
		/// <param name="AttributeName">Name of the attribute. Valid values: Description, DisplayFormat, URL, MaximumLength, Currency, etc.</param>
        /// <param name="AttributeValue">Value of the attribute. If AttributeType is ListItem, the value is the DISPLAYVALUE in the ListItem table</param>
		/// <param name="AttributeType">Valid values: DateTime, Number, TextArea, etc. If AttributeType is ListItem, the value is the foreign table name</param>
		/// <param name="ListItems">If the AttributeName is a column name, the value is the list items that populate the drop down list. If the AttributeName is a table name, the value is the form name if it's applicable.</param>
        /// <param name="DefaultValue">The default value of the column</param>
        public static void AddOrUpdateCATMetadataTable(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string AttributeName, string AttributeValue, string AttributeType, string ListItems, string DefaultValue)
		{
			try 
			{
				// Four-value key of project, connection, table and attribute. An update rewrites
				// the value, type, list items and default.
				if (CATMetadataTableRecordExists(conn, ProjectName, ConnectionName, TableName, AttributeName))
				{
					UpdateCATMetadataTableRecord(conn, ProjectName, ConnectionName, TableName, AttributeName, AttributeValue, AttributeType, ListItems, DefaultValue);
				}
				else
				{
					AddCATMetadataTableRecord(conn, ProjectName, ConnectionName, TableName, AttributeName, AttributeValue, AttributeType, ListItems, DefaultValue);
				}
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void AddCATMetadataTableRecord(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string AttributeName, string AttributeValue, string AttributeType, string ListItems, string DefaultValue)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("INSERT INTO CATMETADATATABLE (");
				sbrSelect.Append("PROJECTNAME, ");
				sbrSelect.Append("CONNECTIONNAME, ");
				sbrSelect.Append("TABLENAME, ");
				sbrSelect.Append("ATTRIBUTENAME, ");
				sbrSelect.Append("ATTRIBUTEVALUE, ");
				sbrSelect.Append("ATTRIBUTETYPE, ");
				sbrSelect.Append("LISTITEMS, ");
                sbrSelect.Append("DEFAULTVALUE ");
				sbrSelect.Append(") VALUES (");
				sbrSelect.Append(SqlString(ProjectName) + ", ");
				sbrSelect.Append(SqlString(ConnectionName) + ", ");
				sbrSelect.Append(SqlString(TableName) + ", ");
				sbrSelect.Append(SqlString(AttributeName) + ", ");
				sbrSelect.Append(SqlString(AttributeValue) + ", ");
				sbrSelect.Append(SqlString(AttributeType) + ", ");
				sbrSelect.Append(SqlString(ListItems) + ", ");
                sbrSelect.Append(SqlString(DefaultValue));
				sbrSelect.Append(")");
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void UpdateCATMetadataTableRecord(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string AttributeName, string AttributeValue, string AttributeType, string ListItems, string DefaultValue)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("UPDATE CATMETADATATABLE SET ");
				// The four key columns are set to the values the WHERE clause matches, so only
				// value, type, list items and default change.
				sbrSelect.Append("PROJECTNAME = " + SqlString(ProjectName) + ", ");
				sbrSelect.Append("CONNECTIONNAME = " + SqlString(ConnectionName) + ", ");
				sbrSelect.Append("TABLENAME = " + SqlString(TableName) + ", ");
				sbrSelect.Append("ATTRIBUTENAME = " + SqlString(AttributeName) + ", ");
				sbrSelect.Append("ATTRIBUTEVALUE = " + SqlString(AttributeValue) + ", ");
				sbrSelect.Append("ATTRIBUTETYPE = " + SqlString(AttributeType) + ", ");
                sbrSelect.Append("LISTITEMS = " + SqlString(ListItems) + ", ");
                sbrSelect.Append("DEFAULTVALUE = " + SqlString(DefaultValue));
                sbrSelect.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
                sbrSelect.Append(" AND CONNECTIONNAME = " + SqlString(ConnectionName));
                sbrSelect.Append(" AND TABLENAME = " + SqlString(TableName));
				sbrSelect.Append(" AND ATTRIBUTENAME = " + SqlString(AttributeName));
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static bool CATMetadataTableRecordExists(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName, string AttributeName)
		{
			// Returns true when the first Read finds a row for all four key values.
			bool returnValue = false;
			try 
			{
				StringBuilder sbrSql = new StringBuilder();
				sbrSql.Append("SELECT * FROM CATMETADATATABLE");
				sbrSql.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
				sbrSql.Append(" AND CONNECTIONNAME = " + SqlString(ConnectionName));
				sbrSql.Append(" AND TABLENAME = " + SqlString(TableName));
				sbrSql.Append(" AND ATTRIBUTENAME = " + SqlString(AttributeName));
				OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
				if (dTemp.Read())
				{
					returnValue = true;
				}
				dTemp.Close();
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
			return returnValue;
		}
		/// <summary>
		/// Get all the table info from CATMetadataTableList
		/// </summary>
		/// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
		/// <returns>return the DataSet object that contains all Tables in the CATMetadataTableList table</returns>
		public static DataSet LoadAllCATMetadataTableList(OleDbConnection conn, string ProjectName)
		{
			try
			{
				string strSql = "SELECT * FROM CATMETADATATABLELIST";
				// Returns every listed table of the project, of every type and connection.
				strSql = strSql + " WHERE PROJECTNAME = " + SqlString(ProjectName);
				return PelnoBex.BaseServices.SQLRepository.OleDbHelper.ExecuteDataset(conn, CommandType.Text, strSql);
			}
			catch (Exception exOuter)
			{
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		/// <summary>
		/// Add a table to the CATMetadataTableList table, or update it when it is already listed
		/// </summary>
        /// <param name="conn">The OleDbConnection name</param>
        /// <param name="ProjectName">The project name</param>
        /// <param name="ConnectionName">The connection name</param>
		/// <param name="TableType">the table type - user table or view</param>
		/// <param name="TableName">The name of the table</param>
		public static void AddOrUpdateCATMetadataTableList(OleDbConnection conn, string ProjectName, string ConnectionName, string TableType, string TableName)
		{
			// Passes false for ClearTableData, so this overload never deletes any metadata.
			AddOrUpdateCATMetadataTableList(conn, ProjectName, ConnectionName, TableType, TableName, false);
		}
		//
		public static void AddOrUpdateCATMetadataTableList(OleDbConnection conn, string ProjectName, string ConnectionName, string TableType, string TableName, bool ClearTableData)
		{
			try 
			{
				// The existence probe includes TableType, but the delete below does not, so a
				// clear removes rows of every type for that table name.
				if (CATMetadataTableListRecordExists(conn, ProjectName, ConnectionName, TableType, TableName))
				{
					// With ClearTableData, the table's column and table metadata are discarded and
					// the list row is written again. Without it, the existing row is kept by an
					// update whose values equal its key.
					if (ClearTableData)
					{
						DeleteCATMetadataTableListRecord(conn, ProjectName, ConnectionName, TableName);
						AddCATMetadataTableListRecord(conn, ProjectName, ConnectionName, TableType, TableName);
					}
					else
					{
						UpdateCATMetadataTableListRecord(conn, ProjectName, ConnectionName, TableType, TableName);
					}
				}
				else
				{
					AddCATMetadataTableListRecord(conn, ProjectName, ConnectionName, TableType, TableName);
				}
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void DeleteCATMetadataTableListRecord(OleDbConnection conn, string ProjectName, string ConnectionName, string TableName)
		{
			try 
			{
				string strSql = "";
				// One WHERE clause on project, connection and table name is reused for all three
				// deletes.
				string strWhere = " WHERE PROJECTNAME = " + SqlString(ProjectName);
				strWhere = strWhere + " AND CONNECTIONNAME = " + SqlString(ConnectionName);
                strWhere = strWhere + " AND TABLENAME = " + SqlString(TableName);
				// The three deletes run in sequence. The first failure is logged and rethrown, and
				// the remaining deletes do not run.
				strSql = "DELETE FROM CATMETADATATABLELIST" + strWhere;
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, strSql);
				strSql = "DELETE FROM CATMETADATACOLUMN" + strWhere;
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, strSql);
				strSql = "DELETE FROM CATMETADATATABLE" + strWhere;
                OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, strSql);
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void AddCATMetadataTableListRecord(OleDbConnection conn, string ProjectName, string ConnectionName, string TableType, string TableName)
		{
			try 
			{
				// Inserts the list row with its four text values; all four are part of the table's
				// primary key.
				StringBuilder sbrSelect = new StringBuilder();
				sbrSelect.Append("INSERT INTO CATMETADATATABLELIST (");
				sbrSelect.Append("PROJECTNAME, ");
				sbrSelect.Append("CONNECTIONNAME, ");
				sbrSelect.Append("TABLETYPE, ");
                sbrSelect.Append("TABLENAME ");
				sbrSelect.Append(") VALUES (");
				sbrSelect.Append(SqlString(ProjectName) + ", ");
				sbrSelect.Append(SqlString(ConnectionName) + ", ");
				sbrSelect.Append(SqlString(TableType) + ", ");
				sbrSelect.Append(SqlString(TableName));
				sbrSelect.Append(")");
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static void UpdateCATMetadataTableListRecord(OleDbConnection conn, string ProjectName, string ConnectionName, string TableType, string TableName)
		{
			try 
			{
				StringBuilder sbrSelect = new StringBuilder();
				// All four SET values equal the four WHERE values, so the statement leaves the
				// row's content unchanged.
				sbrSelect.Append("UPDATE CATMETADATATABLELIST SET ");
				sbrSelect.Append("PROJECTNAME = " + SqlString(ProjectName) + ", ");
				sbrSelect.Append("CONNECTIONNAME = " + SqlString(ConnectionName) + ", ");
				sbrSelect.Append("TABLETYPE = " + SqlString(TableType) + ", ");
				sbrSelect.Append("TABLENAME = " + SqlString(TableName));
                sbrSelect.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
                sbrSelect.Append(" AND CONNECTIONNAME = " + SqlString(ConnectionName));
                sbrSelect.Append(" AND TABLETYPE = " + SqlString(TableType));
                sbrSelect.Append(" AND TABLENAME = " + SqlString(TableName));
				OleDbHelper.ExecuteNonQuery(conn, CommandType.Text, sbrSelect.ToString());
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
		}
		//
		private static bool CATMetadataTableListRecordExists(OleDbConnection conn, string ProjectName, string ConnectionName, string TableType, string TableName)
		{
			// Returns true when the first Read finds a list row matching all four key values.
			bool returnValue = false;
			try 
			{
				StringBuilder sbrSql = new StringBuilder();
				sbrSql.Append("SELECT * FROM CATMETADATATABLELIST");
                sbrSql.Append(" WHERE PROJECTNAME = " + SqlString(ProjectName));
                sbrSql.Append(" AND CONNECTIONNAME = " + SqlString(ConnectionName));
                sbrSql.Append(" AND TABLETYPE = " + SqlString(TableType));
                sbrSql.Append(" AND TABLENAME = " + SqlString(TableName));
				OleDbDataReader dTemp = OleDbHelper.ExecuteReader(conn, CommandType.Text, sbrSql.ToString());
				if (dTemp.Read())
				{
					returnValue = true;
				}
				dTemp.Close();
			}
			catch(Exception exOuter)
            {
                ExceptionLogger.PublishCATException(exOuter);
                throw exOuter;
			}
			return returnValue;
		}
        
		#endregion
    }
}
