/*
 * Holds string constants only: the parameter name of a column's display setting, the element names
 * of its parts, and the names and separators of the role lists. Those parts cover the control
 * type, the date and time picker, the true and false values, and database or fixed-list lookups
 * with sorting, cascading and parameters. They also cover popup grid and tree options, state and
 * session filters, and lower and upper bounds.
 */
namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Parameter names, element names and separators of the column display settings and role
	/// lists; the element names are the ones the templates read back.
	/// </summary>
	public static class Appendix
	{
		/// <summary>
		/// Being const, these values are compiled into every caller, so a change needs those
		/// callers rebuilt, and settings already saved under an old name would no longer match.
		/// </summary>
		public const string COLUMN_DISPLAYTYPE_PARAM = "ColumnDisplayType";
		public const string CONTROL_TYPE = "ControlType";
		public const string TIMEPICKER_INTERVAL = "TimePickerInterval";
		public const string DATE_CONTROL = "DateControl";
		public const string FALSE_VALUE = "FalseValue";
		public const string TRUE_VALUE = "TrueValue";
		public const string DATABASE_LOOKUP = "DatabaseLookup";
		public const string FIXED_LIST = "FixedList";
		public const string LOOKUP_CONNECTION_DEFAULT = "LookupConnectionDefault";
		public const string LOOKUP_CONNECTION = "LookupConnection";
		public const string LOOKUP_TABLE = "LookupTable";
		public const string TOP_ROWS = "TopRows";
		public const string DISTINCT_VALUES = "DistinctValues";
		public const string LOOKUP_COLUMN = "LookupColumn";
		public const string LOOKUP_VALUE = "LookupValue";
		public const string LOOKUP_VALUE_2 = "LookupValue2";
		public const string SORT_TYPE = "SortType";
		public const string SORT_COLUMN = "SortColumn";
		public const string CASCADE_COLUMN = "CascadeColumn";
		public const string CASCADE_DB_COLUMN = "CascadeDBColumn";
		public const string PARAMETER_COLUMN = "ParameterColumn";
		public const string PARAMETER_CONDITION = "ParameterCondition";
		public const string POPUP_GRID_PAGESIZE = "PopupGridPageSize";
		public const string POPUP_SHOW_ID_COLUMN = "PopupShowIDColumn";
		public const string POPUP_ADD_BUTTON = "PopupAddButton";
		public const string POPUP_TREE_PARENT_COLUMN = "PopupTreeParentColumn";
		public const string POPUP_TREE_CHILD_COLUMN = "PopupTreeChildColumn";
		public const string LOOKUP_STATE_FILTER_COLUMN = "LookupStateFilterColumn";
		public const string LOOKUP_STATE_SOURCE_CONNECTION = "LookupStateSourceConnection";
		public const string LOOKUP_STATE_SOURCE_TABLE = "LookupStateSourceTable";
		public const string LOOKUP_STATE_SOURCE_COLUMN = "LookupStateSourceColumn";
		public const string LOOKUP_SESSIONSTATE_VARIABLE = "LookupSessionStateVariable";
		public const string LOWER_VALUE = "LowerValue";
		public const string UPPER_VALUE = "UpperValue";
		public const string APPLICATION_ROLE_NAMES_PARAM_NAME = "ApplicationRoleNames";
		/// <summary>
		/// Separates role names inside the ApplicationRoleNames value, for example Admin,Clerk.
		/// </summary>
		public const string APPLICATION_ROLE_NAMES_PARAM_NAME_SEPARATOR = ",";
		/// <summary>
		/// Existing roles kept outside that parameter use a semicolon instead, for example
		/// Admin;Clerk.
		/// </summary>
		public const string NON_PARAM_EXISTING_ROLES_SEPARATOR = ";";
		public const string EVERYONE = "Everyone";
		public const string VALIDATION_TABLE_NAME = "Validation";
	}
}
