/*
 * Holds SQL keywords, punctuation and SQL Server type names that build table scripts by
 * concatenation. Several of them carry their own spaces, so the pieces join without extra
 * separators.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// SQL pieces and type names of the sub-system scripts (SubSystems).
	/// </summary>
	public class CommonConstants
	{
		private CommonConstants()
		{
		}

		public const string CATINFOFAKETABLE = "CATINFO";
		public const string strConst_ACCESS200 = "ACCESS2000";
		public const string strConst_ACCESS97 = "ACCESS97";
		public const string strConst_ADDCONSTRAINTSQL = " ADD ";
		/// <summary>
		/// ALTERTABLESQL, a table name, ADDCONSTRAINTSQL, CONTRAINTSQL, a constraint name and
		/// FKCONSTRAINTSQL join into ALTER TABLE Orders ADD CONSTRAINT FK1 FOREIGN KEY. REFERENCES
		/// has no leading space, so a space must be placed before it.
		/// </summary>
		public const string strConst_ALTERTABLESQL = "ALTER TABLE ";
		public const string strConst_CLOSEBRACE = ")";
		public const string strConst_COMMASPACE = ", ";
		public const string strConst_CONTRAINTSQL = "CONSTRAINT ";
		public const string strConst_CR = "\r\n";
		public const string strConst_CREATETABLESQL = "CREATE TABLE ";
		public const string strConst_CUSTOMPARAMETER = "CUSTOMPARAMETER";
		public const string strConst_DBO = "dbo";
		public const string strConst_DOT = ".";
		/// <summary>
		/// Two single quotes, not a double-quote character: the SQL escape for a quote inside a
		/// literal.
		/// </summary>
		public const string strConst_DOUBLEQUOTE = "''";
		public const string strConst_EMPTYSTRING = "";
		public const string strConst_EQUALS = "EQUALS";
		public const string strConst_EXISTS = "EXISTS";
		public const string strConst_FKCONSTRAINTSQL = " FOREIGN KEY";
		public const string strConst_FKREFTABLESQL = "REFERENCES ";
		public const string strConst_GUID = "uniqueidentifier";
		public const string strConst_INSERTINTO = "INSERT INTO ";
		public const string strConst_OPENBRACE = "(";
		public const string strConst_PERIOD = ".";
		/// <summary>
		/// Eleven numeric SQL Server types, numbered in alphabetical order; each one also appears
		/// among the MagicItems DataType values.
		/// </summary>
		public const string strConst_PICT000 = "bigint";
		public const string strConst_PICT001 = "bit";
		public const string strConst_PICT002 = "decimal";
		public const string strConst_PICT003 = "float";
		public const string strConst_PICT004 = "int";
		public const string strConst_PICT005 = "money";
		public const string strConst_PICT006 = "numeric";
		public const string strConst_PICT007 = "real";
		public const string strConst_PICT008 = "smallint";
		public const string strConst_PICT009 = "smallmoney";
		public const string strConst_PICT010 = "tinyint";
		/// <summary>
		/// Starts with an underscore, so it joins straight onto a table name: CONSTRAINT Orders_PK
		/// PRIMARY KEY.
		/// </summary>
		public const string strConst_PRIMARYKEYCONSTRAINT = "_PK PRIMARY KEY";
		public const string strConst_SELECTIDOT = "SELECT * FROM ";
		public const string strConst_SINGLEQUOTE = "'";
		public const string strConst_SPACE = " ";
		public const string strConst_SQLClausrStart = "";
		public const string strConst_SQLConstraintName = "";
		public const string strConst_SQLSERVER = "SQLSERVER";
		/// <summary>
		/// Same text as MagicItems.GenerateOnMatchValue.
		/// </summary>
		public const string strConst_TRUEBOOLVALUE = "TRUE";
		public const string strConst_VALUES = "VALUES";
		public const string strConst_WIZARDCOMMONPARAM = "WIZARDCOMMONPARAM";
	}
}
