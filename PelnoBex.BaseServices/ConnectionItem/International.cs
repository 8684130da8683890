/*
 * Holds only compile-time constants: dialog texts, tab captions, designer button names and the
 * data column names the editor reads and writes. Most ConnectionTypes_ entries are not literals
 * but aliases of ConnectionItemConstants columns, so the column a field lands in follows the alias
 * target, not the field's own name. The other ConnectionTypes_ entries, such as the Enable, Label
 * and ButtonAction names, are plain literals with no counterpart column in
 * ConnectionItemConstants.
 */
using PelnoBex.GlobalConstants;

namespace PelnoBex.BaseServices.ConnectionItem
{
	/// <summary>
	/// Texts and data column names of the connection item editor; the button names are the
	/// designer's. A saved entry is read back (LoadDataInConnectionObject) by the columns
	/// ConnectionItemHelper.SaveToDataSet writes each field to, so those names are the connection
	/// item list's (ConnectionItemConstants); the type lists ConnectionTypes.xml and
	/// DatabaseTypes.xml beside this file, read by the same names, carry those columns too.
	/// </summary>
	public class International
	{
		public const string ActionType_OpenFile = "OpenFile";
		public const string ActionType_SQLServerTemplate = "SQLServerTemplate";
		public const string ConnectionItemEdit_MessageWindow_AccessorTabHead = "Accessor";
		public const string ConnectionItemEdit_MessageWindow_AdditionalArgumentsTabHead = "Additional Arguments";
		public const string ConnectionItemEdit_MessageWindow_ConnectTabHead = "Connect";
		public const string ConnectionItemEdit_MessageWindow_ConnectionNameAlreadyTakenTryAgainWithAnotherName = "The connection name is already taken. Try again with another name.";
		/// <summary>
		/// Same text as ConnectionItemConstants.ConnectionNotOpenMessage; the header below ends in
		/// a colon and a space so a detail text can follow it.
		/// </summary>
		public const string ConnectionItemEdit_MessageWindow_ConnectionProblems = "The connection could not be opened.";
		public const string ConnectionItemEdit_MessageWindow_ConnectionProblemsHeader = "Connection problem: ";
		public const string ConnectionItemEdit_MessageWindow_DBError = "The connection string names no database.";
		public const string ConnectionItemEdit_MessageWindow_DBError_NotAceptedConnections = "Other connections are not accepted.";
		/// <summary>
		/// The two hints name the keys that supply a database: Initial Catalog for ODBC, and
		/// Initial Catalog or Database for OLE DB, the same keys as the DBENGINE_SQLOLEDB_ texts
		/// below.
		/// </summary>
		public const string ConnectionItemEdit_MessageWindow_DBError_ODBC = "ODBC: Initial Catalog=<database>";
		public const string ConnectionItemEdit_MessageWindow_DBError_OLEDB = "OLE DB: Initial Catalog=<database> or Database=<database>";
		/// <summary>
		/// Starts with a space so it reads on after a field name: Server name plus this text gives
		/// Server name must not be empty.
		/// </summary>
		public const string ConnectionItemEdit_MessageWindow_EmptyValue = " must not be empty.";
		public const string ConnectionItemEdit_MessageWindow_EmptyValueChooseAnAgentType = "Choose an agent type.";
		public const string ConnectionItemEdit_MessageWindow_EmtpyValueIsNotAceptedByConnectionNameField = "The connection name must not be empty.";
		public const string ConnectionItemEdit_MessageWindow_Error = "Error";
		public const string ConnectionItemEdit_MessageWindow_RuntimeAccessorTabHead = "Runtime Accessor";
		public const string ConnectionItemEdit_MessageWindow_SetUpTabHead = "Setup";
		/// <summary>
		/// Tab captions by index. Each equals one of the TabHead texts above (Tab_0 is Setup, Tab_4
		/// is Runtime Accessor), but the two sets are separate constants, so a caption changed in
		/// one set is not changed in the other.
		/// </summary>
		public const string ConnectionItemEdit_Tab_0 = "Setup";
		public const string ConnectionItemEdit_Tab_1 = "Connect";
		public const string ConnectionItemEdit_Tab_2 = "Additional Arguments";
		public const string ConnectionItemEdit_Tab_3 = "Accessor";
		public const string ConnectionItemEdit_Tab_4 = "Runtime Accessor";
		/// <summary>
		/// Each button name matches by wording an Enable entry and a ButtonAction entry below; for
		/// example, butRunAppConnect matches EnableRunAppConnect and RunAppConnectButtonAction.
		/// </summary>
		public const string ConnectionItemEdit_butRunAccessorSetup = "butRunAccessorSetup";
		public const string ConnectionItemEdit_butRunAppAdditionalArguments = "butRunAppAdditionalArguments";
		public const string ConnectionItemEdit_butRunAppConnect = "butRunAppConnect";
		public const string ConnectionItemEdit_butRunAppSetup = "butRunAppSetup";
		public const string ConnectionItemEdit_butRuntimeAccessorSetup = "butRuntimeAccessorSetup";
		public const string ConnectionStringAccessor_MODE_RUNTIME = "RUNTIME";
		public const string ConnectionTypes_AccessorSetup = ConnectionItemConstants.ConnectionString4Column;
		public const string ConnectionTypes_AccessorSetupLabel = "AccessorSetupLabel";
		public const string ConnectionTypes_AdditionalArguments = ConnectionItemConstants.ConnectionString3Column;
		public const string ConnectionTypes_AdditionalBehaviour = ConnectionItemConstants.SupportsAutoCommandBuilderColumn;
		public const string ConnectionTypes_ApplicationName = ConnectionItemConstants.ConnectionString1Column;
		public const string ConnectionTypes_CatalogConnection = ConnectionItemConstants.IsFirstConnectionColumn;
		/// <summary>
		/// The computer name is kept in the DelimiterEndChar column. In the same way, the server
		/// name goes to BooleanTrueValue, the port number to BooleanFalseValue, the user ID to
		/// DelimiterStartChar and the password entry to StoredProcedureStartChar, all columns under
		/// other names.
		/// </summary>
		public const string ConnectionTypes_ComputerName = ConnectionItemConstants.DelimiterEndCharColumn;
		public const string ConnectionTypes_ConnectionName = ConnectionItemConstants.ConnectionNameColumn;
		public const string ConnectionTypes_DatabaseName = ConnectionItemConstants.NumberOfConnectionStringsColumn;
		public const string ConnectionTypes_EnableAccessorSetup = "EnableAccessorSetup";
		public const string ConnectionTypes_EnableAnyAgent = "EnableAnyAgent";
		public const string ConnectionTypes_EnableOpeningObject = "EnableOpeningObject";
		public const string ConnectionTypes_EnableParameters = "EnableParameters";
		public const string ConnectionTypes_EnableRunAppAdditionalArguments = "EnableRunAppAdditionalArguments";
		public const string ConnectionTypes_EnableRunAppConnect = "EnableRunAppConnect";
		public const string ConnectionTypes_EnableRunAppSetup = "EnableRunAppSetup";
		public const string ConnectionTypes_EnableRuntimeAccessorSetup = "EnableRuntimeAccessorSetup";
		/// <summary>
		/// These entries map onto the Supports columns: FetchRows to SupportsMultipleConnections,
		/// GetRowCount to SupportsBooleanFields, PrepareStatement to SupportsAutonumber and
		/// UsedRowArray to SupportsSequences. InformTableChanges goes to InferSchema and
		/// CatalogConnection to IsFirstConnection.
		/// </summary>
		public const string ConnectionTypes_FetchRows = ConnectionItemConstants.SupportsMultipleConnectionsColumn;
		public const string ConnectionTypes_GetRowCount = ConnectionItemConstants.SupportsBooleanFieldsColumn;
		public const string ConnectionTypes_InformTableChanges = ConnectionItemConstants.InferSchemaColumn;
		public const string ConnectionTypes_PasswordAndNumber = ConnectionItemConstants.StoredProcedureStartCharColumn;
		public const string ConnectionTypes_PortNumber = ConnectionItemConstants.BooleanFalseValueColumn;
		public const string ConnectionTypes_PrepareStatement = ConnectionItemConstants.SupportsAutonumberColumn;
		public const string ConnectionTypes_RunAccessorSetupButtonAction = "RunAccessorSetupButtonAction";
		public const string ConnectionTypes_RunAppAdditionalArgumentsButtonAction = "RunAppAdditionalArgumentsButtonAction";
		public const string ConnectionTypes_RunAppAdditionalArgumentsLabel = "RunAppAdditionalArgumentsLabel";
		public const string ConnectionTypes_RunAppConnect = ConnectionItemConstants.ConnectionString2Column;
		public const string ConnectionTypes_RunAppConnectButtonAction = "RunAppConnectButtonAction";
		public const string ConnectionTypes_RunAppConnectLabel = "RunAppConnectLabel";
		public const string ConnectionTypes_RunAppSetupButtonAction = "RunAppSetupButtonAction";
		public const string ConnectionTypes_RunAppSetupLabel = "RunAppSetupLabel";
		public const string ConnectionTypes_RuntimeAccessor = ConnectionItemConstants.ConnectionString5Column;
		public const string ConnectionTypes_RuntimeAccessorSetupButtonAction = "RuntimeAccessorSetupButtonAction";
		public const string ConnectionTypes_RuntimeAccessorSetupLabel = "RuntimeAccessorSetupLabel";
		public const string ConnectionTypes_ServerName = ConnectionItemConstants.BooleanTrueValueColumn;
		public const string ConnectionTypes_TypeName = ConnectionItemConstants.ConnectionTypeColumn;
		public const string ConnectionTypes_UseMetaDataErrorMessage = ConnectionItemConstants.SupportsStoredProceduresColumn;
		public const string ConnectionTypes_UsedRowArray = ConnectionItemConstants.SupportsSequencesColumn;
		public const string ConnectionTypes_UserAndNumberID = ConnectionItemConstants.DelimiterStartCharColumn;
		public const string DBENGINE_MICROSOFT_JET_OLEDB = "Microsoft.Jet.OLEDB";
		public const string DBENGINE_MSDASQL_INITIAL_CATALOG = "MSDASQL";
		/// <summary>
		/// The two SQLOLEDB entries keep the equals sign, so each matches a key only where its
		/// value follows, as Initial Catalog= does inside Provider=SQLOLEDB;Initial Catalog=db.
		/// </summary>
		public const string DBENGINE_SQLOLEDB_DATABASE = "Database=";
		public const string DBENGINE_SQLOLEDB_INITIAL_CATALOG = "Initial Catalog=";
		public const string DataConfigFieldDatabaseTypeName = ConnectionItemConstants.DatabaseTypeColumn;
		/// <summary>
		/// These four type names differ from the DatabaseTypes codes (SQL, ORACLE, XML) and from
		/// the MagicConstants codes, so a value from one set never equals a value from another.
		/// </summary>
		public const string DatabaseType_ExcelWorkBoookMachine = "Excel Workbook";
		public const string DatabaseType_Other = "Other";
		public const string DatabaseType_SQLServerConnection = "SQL Server (ODBC)";
		public const string DatabaseType_SQLServerMachine = "SQL Server";
	}
}
