/*
 * Holds the pieces of SQL statements on T_DATA_DICTIONARY: Insert, CommonBegin, ColumnName,
 * EndString, CommonQuote, a name, CommonEnd, DescriptionQuote, a description, CommonEnd and
 * EndString give INSERT INTO [T_DATA_DICTIONARY] ([ColumnName], [Description]) VALUES ('name',
 * 'description').
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// SQL pieces of the data dictionary table (DataDictionaryData).
	/// </summary>
	public class SQLStatements
	{
		private SQLStatements()
		{
		}

		public const string ColumnName = "[ColumnName], [Description]";
		public const string CommonBegin = "(";
		public const string CommonEnd = "'";
		public const string CommonQuote = " VALUES ('";
		public const string Delete = "DELETE FROM [T_DATA_DICTIONARY]";
		public const string DescriptionNull = ", NULL";
		public const string DescriptionQuote = ", '";
		public const string Different = " WHERE ";
		public const string DoubleSQLChar = "''";
		public const string EndString = ")";
		public const string Insert = "INSERT INTO [T_DATA_DICTIONARY] ";
		public const string Quote = "'";
		/// <summary>
		/// Replacing SQLChar with DoubleSQLChar in a value escapes a quote inside a literal: it's
		/// becomes it''s.
		/// </summary>
		public const string SQLChar = "'";
		public const string SQLEXPRESSDATEFORMAT = "yyyy-MM-dd HH:mm:ss";
		public const string SelectNode = "SELECT * FROM [T_DATA_DICTIONARY]";
		public const string SqlNull = " VALUES (NULL";
		public const string Update = "UPDATE [T_DATA_DICTIONARY] SET ";
		public const string UpdateColumnNameIn = "[ColumnName]='";
		public const string UpdateColumnNameNull = "[ColumnName]=NULL";
		public const string UpdateDescriptionIn = ", [Description]='";
		public const string UpdateDescriptionNull = ", [Description]=NULL";
		/// <summary>
		/// This ends on an open quote, so the column name and Quote must follow to close the
		/// literal.
		/// </summary>
		public const string Where = " WHERE [ColumnName]='";
	}
}
