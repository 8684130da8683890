/*
 * Holds compile-time string constants only. A const value is copied into each assembly that reads
 * it, so a changed value reaches another assembly only once that assembly is rebuilt.
 * International reuses every column name here except ConnectionKey and DatabaseName, under field
 * names of its own, so these names also decide where the connection item editor stores its fields.
 */
namespace PelnoBex.GlobalConstants
{
	/// <summary>
	/// Column names of the connection item list (ConnectionItem.xsd beside this file), the
	/// parameter that holds it, and the connection string keys the helper looks for.
	/// </summary>
	public class ConnectionItemConstants
	{
		/// <summary>
		/// Holds the same text as ConstantsExternal.ConnectionItems.
		/// </summary>
		public const string ConnectionItemsParam = "ConnectionItem";

		public const string ConnectionKeyColumn = "ConnectionKey";
		public const string ConnectionNameColumn = "ConnectionName";
		public const string ConnectionTypeColumn = "ConnectionType";
		public const string DatabaseTypeColumn = "DatabaseType";
		public const string DatabaseNameColumn = "DatabaseName";
		public const string InferSchemaColumn = "InferSchema";
		public const string IsFirstConnectionColumn = "IsFirstConnection";
		public const string SupportsAutoCommandBuilderColumn = "SupportsAutoCommandBuilder";
		public const string SupportsAutonumberColumn = "SupportsAutonumber";
		public const string SupportsBooleanFieldsColumn = "SupportsBooleanFields";
		public const string SupportsMultipleConnectionsColumn = "SupportsMultipleConnections";
		public const string SupportsSequencesColumn = "SupportsSequences";
		public const string SupportsStoredProceduresColumn = "SupportsStoredProcedures";
		public const string BooleanFalseValueColumn = "BooleanFalseValue";
		public const string BooleanTrueValueColumn = "BooleanTrueValue";
		/// <summary>
		/// The editor stores its application name here
		/// (International.ConnectionTypes_ApplicationName); ConnectionString2 to 5 likewise take
		/// the connect, additional-argument, accessor and runtime accessor entries.
		/// </summary>
		public const string ConnectionString1Column = "ConnectionString1";
		public const string ConnectionString2Column = "ConnectionString2";
		public const string ConnectionString3Column = "ConnectionString3";
		public const string ConnectionString4Column = "ConnectionString4";
		public const string ConnectionString5Column = "ConnectionString5";
		public const string DelimiterEndCharColumn = "DelimiterEndChar";
		public const string DelimiterStartCharColumn = "DelimiterStartChar";
		/// <summary>
		/// The editor's database name is saved in this column, not in DatabaseNameColumn.
		/// </summary>
		public const string NumberOfConnectionStringsColumn = "NumberOfConnectionStrings";
		public const string StoredProcedureStartCharColumn = "StoredProcedureStartChar";

		/// <summary>
		/// RowFilter pieces around a connection name: ConnectionName = '&lt;name&gt;'.
		/// </summary>
		public const string ConnectionFilterStart = ConnectionNameColumn + " = '";
		/// <summary>
		/// Joined around the name Main, the two pieces give ConnectionName = 'Main'.
		/// </summary>
		public const string ConnectionFilterEnd = "'";

		/// <summary>
		/// Compared with a lower-cased key of the connection string.
		/// </summary>
		public const string ConnectionStringKey = "data source";
		public const string DatabaseKey = "Initial Catalog";
		public const string ParameterSeparator = ";";
		/// <summary>
		/// In Data Source=srv;Initial Catalog=db, the semicolon separates the pairs and the equals
		/// sign separates each key from its value.
		/// </summary>
		public const string KeyValueSeparator = "=";

		public const string ConnectionNotOpenMessage = "The connection could not be opened.";
		/// <summary>
		/// Ends in a colon and a space, so a detail text can follow it directly.
		/// </summary>
		public const string ConnectionErrorMessage = "Connection error: ";
	}
}
