/*
 * Holds the SQL text pieces for the T_WIZARD_PROJECT table, along with its column names, date
 * format patterns and the quote-escaping pair. Joined in order, the pieces form statements; for
 * example GetSqlInsert1, GetSqlInsert2 to GetSqlInsert5, GetSqlValues, then GetSqlValuesFirst, a
 * value, GetSqlValues1, then GetSqlValues2, a value, GetSqlValues1 for each later column, and
 * GetSqlValues give a full INSERT.
 */
namespace PelnoBex.BaseServices.GeneratedTemplates
{
	/// <summary>
	/// SQL pieces of the project table (ProjectData).
	/// </summary>
	public class ProjectDataA
	{
		private ProjectDataA()
		{
		}

		public static string GetColLastUpdate() { return "LastUpdate"; }
		public static string GetColProjectDirectory() { return "ProjectDirectory"; }
		public static string GetColProjectGUID() { return "ProjectGUID"; }
		public static string GetColProjectName() { return "ProjectName"; }
		/// <summary>
		/// GetMakeSqlServerDateFormat, GetSqlDateFormat and GetSqlEncodeDateFormat return the same
		/// zero-padded 24-hour pattern, so change them together.
		/// </summary>
		public static string GetMakeSqlServerDateFormat() { return "yyyy-MM-dd HH:mm:ss"; }
		/// <summary>
		/// Month, day and hour are unpadded here, and the hour is on a 12-hour clock with an AM/PM
		/// designator, so this pattern differs from the others.
		/// </summary>
		public static string GetMakeSqlServerDateFormatFromString() { return "M/d/yyyy h:mm:ss tt"; }
		public static string GetSqlDateFormat() { return "yyyy-MM-dd HH:mm:ss"; }
		public static string GetSqlDelete() { return "DELETE FROM [T_WIZARD_PROJECT]"; }
		public static string GetSqlEncodeDateFormat() { return "yyyy-MM-dd HH:mm:ss"; }
		/// <summary>
		/// Replacing this quote with GetSqlEncodeTo is the SQL escape for a quote inside a literal:
		/// it's becomes it''s.
		/// </summary>
		public static string GetSqlEncodeSource() { return "'"; }
		public static string GetSqlEncodeTo() { return "''"; }
		public static string GetSqlInsert1() { return "INSERT INTO [T_WIZARD_PROJECT] ("; }
		public static string GetSqlInsert2() { return "[ProjectGUID]"; }
		public static string GetSqlInsert3() { return ", [ProjectName]"; }
		public static string GetSqlInsert4() { return ", [ProjectDirectory]"; }
		public static string GetSqlInsert5() { return ", [LastUpdate]"; }
		public static string GetSqlNullNextValue() { return ", NULL"; }
		/// <summary>
		/// This opens the value list with NULL for ProjectGUID, which is first in the column list;
		/// GetSqlNullNextValue stands in for each later column.
		/// </summary>
		public static string GetSqlNullProjectGUID() { return " VALUES (NULL"; }
		public static string GetSqlSelect() { return "SELECT * FROM [T_WIZARD_PROJECT]"; }
		public static string GetSqlSelectWhere() { return " WHERE [ProjectGUID]='"; }
		public static string GetSqlUpdate() { return "UPDATE [T_WIZARD_PROJECT] SET "; }
		public static string GetSqlUpdateLastUpdate() { return ", [LastUpdate]='"; }
		public static string GetSqlUpdateNullLastUpdate() { return ", [LastUpdate]=NULL"; }
		public static string GetSqlUpdateNullProjectDirectory() { return ", [ProjectDirectory]=NULL"; }
		/// <summary>
		/// The ProjectGUID pieces have no leading comma because ProjectGUID comes first in the SET
		/// list; every other column piece starts with a comma.
		/// </summary>
		public static string GetSqlUpdateNullProjectGUID() { return "[ProjectGUID]=NULL"; }
		public static string GetSqlUpdateNullProjectName() { return ", [ProjectName]=NULL"; }
		public static string GetSqlUpdateProjectDirectory() { return ", [ProjectDirectory]='"; }
		public static string GetSqlUpdateProjectGUID() { return "[ProjectGUID]='"; }
		public static string GetSqlUpdateProjectName() { return ", [ProjectName]='"; }
		public static string GetSqlValues() { return ")"; }
		public static string GetSqlValues1() { return "'"; }
		public static string GetSqlValues2() { return ", '"; }
		public static string GetSqlValuesFirst() { return " VALUES ('"; }
		public static string GetSqlWhere() { return " WHERE "; }
	}
}
