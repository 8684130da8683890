/*
 * Creates and seeds the T_WIZARD_BCACHE table over OLE DB for a connection row supplied by the
 * caller. CreateSqlCacheTable reads the connection string and database type from the row.
 * CreateCacheTable then checks the schema for the table and runs the create scripts only when it
 * is absent. After that it inserts each seed row whose name is not yet present and sets DB_TYPE on
 * all rows. Each step builds its SQL as text and runs it through OleDbHelper, and each step logs
 * failures with ExceptionLogger and rethrows, so one error can be published at several levels.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Text;
using System.Xml;
using System.Xml.XPath;

using PelnoBex.BaseServices;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.SQLRepository;

namespace PelnoBex.BaseServices.SqlCache 
{ 
	/// <summary>
	/// Has only static members; the private constructor keeps it from being instantiated.
	/// </summary>
	public class SQLCacheHelper
	{
		private SQLCacheHelper()
		{
		}

		/// <summary>
		/// The row must have CONNECTION_STRING and DATABASE_TYPE columns; a DBNull value becomes an
		/// empty string.
		/// </summary>
		public static void CreateSqlCacheTable(DataRow drConnectionItem)
		{
			string ConnectionString = drConnectionItem["CONNECTION_STRING"].ToString();
			string DBType = drConnectionItem["DATABASE_TYPE"].ToString();
			CreateCacheTable(ConnectionString, DBType);
		}

		private static void CreateCacheTable(string ConnectionString, string DBType)
		{
			try 
			{
				bool TableExists = false;
				DataTable Tables = null;

				// Check for existing table
				using (OleDbConnection Conn = new OleDbConnection(ConnectionString)) 
				{
					Conn.Open();
					// Passing four null restrictions returns every table the provider reports;
					// names are lowered so the comparison ignores case.
					Tables = Conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] {null, null, null, null});
					foreach (DataRow row in Tables.Rows) 
					{
						string table_name = row["TABLE_NAME"].ToString().ToLower();
						if (table_name == "t_wizard_bcache") 
						{
							TableExists = true;
						}
					}
				}

				// Table creation runs only when the table is missing, but seeding and the DB_TYPE
				// update below run on every call.
				if (TableExists == false) 
				{
					LoadCreateTableScripts(ConnectionString, DBType);
				}
				
				LoadCreateInitialData(ConnectionString, DBType);
				// The SQL Server type constant is passed here instead of DBType, so every row's
				// DB_TYPE is set to that constant for any connection type.
				UpdateBCacheData(ConnectionString, MagicDB.MagicConstants.DATABASETYPE_SQLSERVER);
				
			}  
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
				throw e;
			}
		}
		
		//-----------------------------------
		// This function was changed to add in
		// TableType as a parameter so that it
		// can customize which SQL to use depending
		// on the table type - MSSQL or MS Access
		//-----------------------------------
		private static void LoadCreateTableScripts(string ConnectionString, string TableType)
		{
			try 
			{
				string tablename = "t_wizard_bcache";
				string dataType_FullString = "";
				string dataType_Real = "";
				// These defaults apply to every type other than MS Access; the Access branch
				// prefixes the table name with TX_ and picks Access types for the two columns
				// added later.
				string dbTypeReal = MagicDB.MagicConstants.PTYPE_MSSQL;
				
				if (TableType == MagicDB.MagicConstants.DATABASETYPE_MSACCESS) 
				{
					tablename = "TX_" + tablename;
					dataType_FullString = "OLE OBJECT";
					dataType_Real = "LONGBINARY";
					dbTypeReal = MagicDB.MagicConstants.DATABASETYPE_SQLSERVER;
				}
				
				// For Azure the default value of the DB_TYPE column becomes mssql.
				if (TableType == MagicDB.MagicConstants.PTYPE_AZURE) 
				{
					dbTypeReal = "mssql";
				}

				// The first statement creates the five base columns; the ALTER then adds
				// CONTENT_REAL and CONTENT and the primary key on UNIQUE_NAME.
				StringBuilder script = new StringBuilder();
				script.Append("CREATE TABLE " + tablename + " (");
				script.Append("UNIQUE_NAME VARCHAR(255) NOT NULL, DB_TYPE VARCHAR(25) DEFAULT '" + dbTypeReal + "', ");
				script.Append("CONTENT_VERSION INTEGER, ");
				script.Append("DB_TYPE_FULLSTRING VARCHAR(128), ");
				script.Append("TIMESTAMP DATETIME)");
				
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				
				// The seed inserts that give no column list depend on the resulting order:
				// UNIQUE_NAME, DB_TYPE, CONTENT_VERSION, DB_TYPE_FULLSTRING, TIMESTAMP,
				// CONTENT_REAL, CONTENT.
				script = new StringBuilder();
				script.Append("ALTER TABLE " + tablename + " ADD CONTENT_REAL " + dataType_Real + ", ");
				script.Append("CONTENT " + dataType_FullString + ", ");
				script.Append("CONSTRAINT PK_WIZARD_BCACHE ");
				script.Append("PRIMARY KEY ");
				script.Append("(");
				script.Append("UNIQUE_NAME");
				script.Append(")");

				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
			}  
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
				throw e;
			}
		}	
		
		private static void LoadCreateInitialData(string ConnectionString, string DBType)
		{
			try
			{
				// dbTypeReal becomes the suffix of the MAGIC_3_, MAGIC_4_ and MAGIC_5_ row names
				// and the TYPE values in the seeded XML; Azure uses mssql, otherwise it starts
				// from the SQL Server constant.
				string dbTypeReal = MagicDB.MagicConstants.DATABASETYPE_SQLSERVER;
				if (DBType == MagicDB.MagicConstants.DATABASETYPE_MSACCESS) 
				{
					dbTypeReal = dbTypeReal ?? "";
				}
				if (DBType == MagicDB.MagicConstants.PTYPE_AZURE) 
				{
					dbTypeReal = "mssql";
				}
				int CountRecords = 0;

				//---- Query for records in the next batch of queries
				StringBuilder script = new StringBuilder();
				script.Append("SELECT count(*) from T_WIZARD_BCACHE WHERE UNIQUE_NAME='MAGIC");
				script.Append("' ");
				// Each seed row is inserted only when its count finds no matching name, so a
				// repeated call leaves existing rows alone; the ExecuteScalar result is cast
				// straight to int.
				CountRecords = (int) OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, script.ToString());
				
				//---- Otherwise, load the next batch of queries
				if (CountRecords == 0)
				{
				script = new StringBuilder();
				script.Append("INSERT INTO T_WIZARD_BCACHE ");
				script.Append("(UNIQUE_NAME,CONTENT_VERSION,CONTENT_REAL) ");
				// This insert names its columns, so DB_TYPE gets its column default and the other
				// unnamed columns stay NULL.
				script.Append("VALUES ('MAGIC',2,NULL)");

				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				}

				script = new StringBuilder();
				script.Append("SELECT count(*) from T_WIZARD_BCACHE WHERE UNIQUE_NAME='MAGIC_2");
				script.Append("' ");
				CountRecords = (int) OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, script.ToString());
				
				if (CountRecords == 0)
				{
				script = new StringBuilder();
				// This insert is positional, so all seven columns must exist in the order created
				// above or the statement fails.
				script.Append("INSERT INTO T_WIZARD_BCACHE VALUES ('MAGIC_2'");
				script.Append(",NULL,NULL,");
				script.Append("NULL,NULL,NULL,NULL)");

				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				}
				
				script = new StringBuilder();
				// The pattern matches any name starting with this prefix, so a row made earlier
				// with a different dbTypeReal suffix also prevents this insert.
				script.Append("SELECT count(*) from T_WIZARD_BCACHE WHERE UNIQUE_NAME LIKE 'MAGIC_3_%");
				script.Append("' ");
				CountRecords = (int) OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, script.ToString());
				
				if (CountRecords == 0)
				{
				script = new StringBuilder();
				script.Append("INSERT INTO T_WIZARD_BCACHE VALUES ('MAGIC_3_" + dbTypeReal + "'");
				// Sets CONTENT_VERSION to 2 and DB_TYPE_FULLSTRING to XMLASCII and puts the XML in
				// CONTENT; the {#MAGICDIR#} markers are stored as literal text.
				script.Append(",NULL,2,'XMLASCII',");
				script.Append("NULL,NULL,");
				script.Append("'<?xml version=\"1.0\" encoding=\"utf-8\" ?><MAGIC_PROJECTS><DATABASE TYPE=\"" + dbTypeReal + "\" />");
				script.Append("<MAGIC_PROJECT NAME=\"Default\" TYPE=\"" + dbTypeReal + "\">");
				script.Append("<CONNECTION_TYPE VALUE=\"" + dbTypeReal + "\" />");
				script.Append("<PREVIEW_TYPE VALUE=\"" + dbTypeReal + "\" />");
				script.Append("<DESCRIPTION />");
				script.Append("<CONNECTION>");
				script.Append("<VALUE></VALUE>");
				script.Append("</CONNECTION>");
				script.Append("<CONNECTION_PREVIEW>");
				script.Append("<VALUE>DBQ={#MAGICDIR#}\\Projects\\Default\\Default.mdb; Driver={Microsoft Access Driver (*.mdb)}; READONLY=true</VALUE>");
				script.Append("</CONNECTION_PREVIEW>");
				script.Append("<MAGIC_DIRECTORY CUSTOM=\"{#MAGICDIR#}\\Projects\\Default\\\">");
				script.Append("<VALUE>{#MAGICDIR#}\\Projects\\Default\\</VALUE>");
				script.Append("</MAGIC_DIRECTORY>");
				script.Append("</MAGIC_PROJECT>");
				script.Append("<MAGIC_PROJECT NAME=\"SampleAccess\" TYPE=\"MSACCESS\">");
				script.Append("<CONNECTION>");
				script.Append("<VALUE>Data Source={#MAGICDIR#}\\Projects\\SampleAccess\\DDB\\Sample.mdb;Persist Security Info=True;Jet OLEDB:Global Bulk Transactions=1;Provider=&quot;Microsoft.Jet.OLEDB.4.0&quot;; Jet OLEDB:DataBase PWD=PASSWORD_PLACEHOLDER;</VALUE>");
				script.Append("</CONNECTION>");
				script.Append("<CONNECTION_PREVIEW>");
				script.Append("<VALUE>DBQ={#MAGICDIR#}\\Projects\\SampleAccess\\Sample.mdb; Driver={Microsoft Access Driver (*.mdb)}; READONLY=true</VALUE>");
				script.Append("</CONNECTION_PREVIEW>");
				script.Append("<MAGIC_DIRECTORY CUSTOM=\"{#MAGICDIR#}\\Projects\\SampleAccess\\\">");
				script.Append("<VALUE>{#MAGICDIR#}\\Projects\\SampleAccess\\</VALUE>");
				script.Append("</MAGIC_DIRECTORY>");
				script.Append("</MAGIC_PROJECT>");
				script.Append("<MAGIC_PROJECT NAME=\"SampleSql\" TYPE=\"mssql\">");
				script.Append("<CONNECTION>");
				script.Append("<VALUE>Provider=SQLOLEDB.1;User ID=USER_PLACEHOLDER;Password=PASSWORD_PLACEHOLDER;Initial Catalog=SAMPLE;Data Source=db.example;Persist Security Info=True</VALUE>");
				script.Append("</CONNECTION>");
				script.Append("<CONNECTION_PREVIEW>");
				script.Append("<VALUE>DataBase=SAMPLE;UID=USER_PLACEHOLDER;PWD=PASSWORD_PLACEHOLDER;WKSP={#MAGICDIR#}\\DESIGNER\\;DBALLCONSTRAINTS=TRUE</VALUE>");
				script.Append("</CONNECTION_PREVIEW>");
				script.Append("<MAGIC_DIRECTORY CUSTOM=\"{#MAGICDIR#}\\Projects\\SampleSql\\\">");
				script.Append("<VALUE>{#MAGICDIR#}\\Projects\\SampleSql\\</VALUE>");
				script.Append("</MAGIC_DIRECTORY>");
				script.Append("<OUTPUT_DIRECTORY CUSTOM=\"{#MAGICDIR#}\\Output\\\">");
				script.Append("<VALUE>{#MAGICDIR#}\\Output\\</VALUE>");
				script.Append("</OUTPUT_DIRECTORY>");
				script.Append("</MAGIC_PROJECT>");
				script.Append("</MAGIC_PROJECTS>')");

				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				}
				
				script = new StringBuilder();
				script.Append("SELECT count(*) from T_WIZARD_BCACHE WHERE UNIQUE_NAME LIKE 'MAGIC_4_%");
				script.Append("' ");
				CountRecords = (int) OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, script.ToString());
				
				if (CountRecords == 0)
				{
				script = new StringBuilder();
				script.Append("INSERT INTO T_WIZARD_BCACHE VALUES ('MAGIC_4_" + dbTypeReal + "'");
				script.Append(",NULL,NULL,");
				script.Append("NULL,NULL,");
				script.Append("NULL,");
				// The project list has the same shape as MAGIC_3 but holds one Default project
				// with an empty preview connection and the Projects folder; only UNIQUE_NAME and
				// CONTENT get values.
				script.Append("'<?xml version=\"1.0\" encoding=\"utf-8\" ?><MAGIC_PROJECTS><DATABASE TYPE=\"" + dbTypeReal + "\" />");
				script.Append("<MAGIC_PROJECT NAME=\"Default\" TYPE=\"" + dbTypeReal + "\">");
				script.Append("<CONNECTION>");
				script.Append("<VALUE></VALUE>");
				script.Append("</CONNECTION>");
				script.Append("<CONNECTION_PREVIEW>");
				script.Append("<VALUE />");
				script.Append("</CONNECTION_PREVIEW>");
				script.Append("<MAGIC_DIRECTORY CUSTOM=\"{#MAGICDIR#}\\Projects\\\">");
				script.Append("<VALUE>{#MAGICDIR#}\\Projects\\</VALUE>");
				script.Append("</MAGIC_DIRECTORY>");
				script.Append("<OUTPUT_DIRECTORY CUSTOM=\"{#MAGICDIR#}\\Output\\\">");
				script.Append("<VALUE>{#MAGICDIR#}\\Output\\</VALUE>");
				script.Append("</OUTPUT_DIRECTORY>");
				script.Append("</MAGIC_PROJECT>");
				script.Append("</MAGIC_PROJECTS>')");

				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				}
				
				script = new StringBuilder();
				script.Append("SELECT count(*) from T_WIZARD_BCACHE WHERE UNIQUE_NAME LIKE 'MAGIC_5_%");
				script.Append("' ");
				CountRecords = (int) OleDbHelper.ExecuteScalar(ConnectionString, CommandType.Text, script.ToString());
				
				if (CountRecords == 0)
				{
				script = new StringBuilder();
				script.Append("INSERT INTO T_WIZARD_BCACHE VALUES ('MAGIC_5_" + dbTypeReal + "'");
				script.Append(",NULL,NULL,");
				script.Append("NULL,NULL,NULL,");
				script.Append("'<?xml version=\"1.0\" encoding=\"utf-8\" ?>");
				// The content is a single MAGIC_REPOSITORY element pointing at the repository XML
				// under {#MAGICDIR#}.
				script.Append("<MAGIC_REPOSITORY TAG_XML=\"{#MAGICDIR#}\\Repository\\Main_Repository.Xml\" />");
				script.Append("')");

				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				}
				
				// A missing PCTYPE parameter becomes an empty string, and its quotes are doubled
				// so it can sit inside the SQL literals below.
				string sctype = CheckQuote(Parameters.ParamCache.GlobalWizardParams.FindCustomParam(WizardConstants.PCTYPE) ?? "");
				script = new StringBuilder();
				// Rows with a NULL DB_TYPE_FULLSTRING never match, since <> against NULL is not
				// true in SQL. So the seeded MAGIC_2, MAGIC_4_ and MAGIC_5_ rows stay NULL.
				// Example: with sctype mssql and dbTypeReal mssql, MAGIC_3_mssql is excluded by
				// name and keeps XMLASCII.
				script.Append("UPDATE T_WIZARD_BCACHE SET DB_TYPE_FULLSTRING='" + sctype + "' ");
				script.Append("WHERE DB_TYPE_FULLSTRING <> '" + sctype + "' ");
				script.Append("AND UNIQUE_NAME <> 'MAGIC_" + sctype + "' ");
				script.Append("AND UNIQUE_NAME <> 'MAGIC_2_" + sctype + "' ");
				script.Append("AND UNIQUE_NAME <> 'MAGIC_3_" + sctype + "' ");
				
				// Any failure of this update is ignored, so seeding still completes without an
				// error.
				try {
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString());
				}
				catch { }
			}  
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
				throw e;
			}
		}
		
		private static void UpdateBCacheData(string ConnectionString, string DBType)
		{
			try 
			{
				StringBuilder script = new StringBuilder();
				// The statement has no WHERE clause, so every row gets the same DB_TYPE; an empty
				// or null type writes SQL NULL.
				script.Append("UPDATE T_WIZARD_BCACHE SET DB_TYPE = " + CheckEmpty(DBType));
				OleDbHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, script.ToString()); 
			}  
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
				throw e;
			}
		}
		
		private static string CheckEmpty(string InputValue)
		{
			// Example: null or "" gives NULL without quotes, while a'b gives 'a''b'.
			string value = "";
			if ((InputValue == null) || (InputValue == ""))
			{
				value = "NULL";
			}
			else
			{
				value = "'" + CheckQuote(InputValue) + "'";
			}
			return value;
		}

		/// <summary>
		/// obj must not be null; quotes are doubled the same way as in CheckQuote.
		/// </summary>
		private static string GetValue(object obj)
		{
			string value = obj.ToString();
			return value.Replace("'", "''");
		}
		
		private static string CheckQuote(string input)
		{
			// Doubling each single quote lets the text sit inside a SQL string literal; a null
			// input throws, so callers guard with ?? "" or a null check first.
			return input.Replace("'", "''");
		}
		
		private static string FormatValue(DateTime value)
		{
			return value.ToString("yyyyMMdd HH:mm:ss");
		}
		
		private static string FormatStrValue(DateTime value)
		{
			return value.ToString("'yyyy.MM.dd HH:mm:ss'");
		}
		
		
		private static string GetMagicVersion(string InputValue)
		{
			try
			{
				// Tries the exact yyyy.MM.dd HH:mm:ss layout with the current culture first, then
				// a general parse; if both fail, the second exception reaches the caller.
				return FormatStrValue(DateTime.ParseExact(InputValue,"yyyy.MM.dd HH':'mm':'ss",null));
			}
			catch
			{
				return FormatStrValue(DateTime.Parse(InputValue));
			}
		}
		
		private static string FormatNowTime(DateTime value)
		{
			return value.ToString("'yyyy.MM.dd HH:mm:ss'");
		}
	}
}
