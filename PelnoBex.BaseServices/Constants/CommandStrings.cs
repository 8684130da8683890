/*
 * Holds SQL fragments for one table that join into statements by concatenation. The Insert and
 * Update pieces carry their own brackets, commas and opening quotes, so the order in which they
 * are joined decides whether the statement is valid.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// SQL pieces of the project property table (ProjectPropertyData).
	/// </summary>
	public class CommandStrings
	{
		private CommandStrings()
		{
		}

		public const string CloseBracket = ")";
		public const string Delete = "DELETE FROM [T_WIZARD_PROJECT_PROPERTY]";
		/// <summary>
		/// Two single quotes, the SQL escape for one quote inside a literal: it's becomes it''s.
		/// </summary>
		public const string EscapedQuote = "''";
		public const string FirstNullValue = " VALUES (NULL";
		public const string FirstValuePrefix = " VALUES ('";
		/// <summary>
		/// Insert, InsertProjectGUID, InsertPropertyName and CloseBracket joined in that order give
		/// INSERT INTO [T_WIZARD_PROJECT_PROPERTY] ([ProjectGUID], [PropertyName]).
		/// </summary>
		public const string Insert = "INSERT INTO [T_WIZARD_PROJECT_PROPERTY] (";
		public const string InsertLastUpdate = ", [LastUpdate]";
		public const string InsertProjectGUID = "[ProjectGUID]";
		public const string InsertPropertyName = ", [PropertyName]";
		public const string InsertPropertyType = ", [PropertyType]";
		public const string InsertPropertyValue = ", [PropertyValue]";
		public const string LastUpdateField = "LastUpdate";
		public const string NullValue = ", NULL";
		public const string ProjectGUIDField = "ProjectGUID";
		public const string PropertyNameField = "PropertyName";
		public const string PropertyTypeField = "PropertyType";
		public const string PropertyValueField = "PropertyValue";
		public const string Select = "SELECT * FROM [T_WIZARD_PROJECT_PROPERTY]";
		public const string SetLastUpdate = ", [LastUpdate]='";
		public const string SetLastUpdateNull = ", [LastUpdate]=NULL";
		/// <summary>
		/// Only the ProjectGUID pieces lack a leading comma, so ProjectGUID must come first in an
		/// UPDATE SET list.
		/// </summary>
		public const string SetProjectGUID = "[ProjectGUID]='";
		public const string SetProjectGUIDNull = "[ProjectGUID]=NULL";
		public const string SetPropertyName = ", [PropertyName]='";
		public const string SetPropertyNameNull = ", [PropertyName]=NULL";
		public const string SetPropertyType = ", [PropertyType]='";
		public const string SetPropertyTypeNull = ", [PropertyType]=NULL";
		public const string SetPropertyValue = ", [PropertyValue]='";
		public const string SetPropertyValueNull = ", [PropertyValue]=NULL";
		public const string SqlDateTime = "yyyy-MM-dd HH:mm:ss";
		public const string SqlDateWhere = "yyyy-MM-dd";
		public const string SqlEncodeDateFormat = "yyyy-MM-dd HH:mm:ss";
		/// <summary>
		/// Gives month, day and hour without leading zeros, plus an AM/PM designator, unlike the
		/// fixed-width 24-hour formats above.
		/// </summary>
		public const string StringDateTime = "M/d/yyyy h:mm:ss tt";
		public const string Update = "UPDATE [T_WIZARD_PROJECT_PROPERTY] SET ";
		public const string ValuePrefix = ", '";
		public const string ValueSuffix = "'";
	}
}
