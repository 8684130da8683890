namespace PelnoBex.BaseServices.ConnectionItem
{
	/// <summary>
	/// Texts and data column names of the connection item editor: the column names are those of
	/// ConnectionTypes.xml, DatabaseTypes.xml and ConnectionItem.xsd beside this file; the button
	/// names are the designer's.
	/// </summary>
	public class International
	{
		public const string ActionType_OpenFile = "OpenFile";
		public const string ActionType_SQLServerTemplate = "SQLServerTemplate";
		public const string ConnectionItemEdit_MessageWindow_AccessorTabHead = "Accessor";
		public const string ConnectionItemEdit_MessageWindow_AdditionalArgumentsTabHead = "Additional Arguments";
		public const string ConnectionItemEdit_MessageWindow_ConnectTabHead = "Connect";
		public const string ConnectionItemEdit_MessageWindow_ConnectionNameAlreadyTakenTryAgainWithAnotherName = "The connection name is already taken. Try again with another name.";
		public const string ConnectionItemEdit_MessageWindow_ConnectionProblems = "The connection could not be opened.";
		public const string ConnectionItemEdit_MessageWindow_ConnectionProblemsHeader = "Connection problem: ";
		public const string ConnectionItemEdit_MessageWindow_DBError = "The connection string names no database.";
		public const string ConnectionItemEdit_MessageWindow_DBError_NotAceptedConnections = "Other connections are not accepted.";
		public const string ConnectionItemEdit_MessageWindow_DBError_ODBC = "ODBC: Initial Catalog=<database>";
		public const string ConnectionItemEdit_MessageWindow_DBError_OLEDB = "OLE DB: Initial Catalog=<database> or Database=<database>";
		public const string ConnectionItemEdit_MessageWindow_EmptyValue = " must not be empty.";
		public const string ConnectionItemEdit_MessageWindow_EmptyValueChooseAnAgentType = "Choose an agent type.";
		public const string ConnectionItemEdit_MessageWindow_EmtpyValueIsNotAceptedByConnectionNameField = "The connection name must not be empty.";
		public const string ConnectionItemEdit_MessageWindow_Error = "Error";
		public const string ConnectionItemEdit_MessageWindow_RuntimeAccessorTabHead = "Runtime Accessor";
		public const string ConnectionItemEdit_MessageWindow_SetUpTabHead = "Setup";
		public const string ConnectionItemEdit_Tab_0 = "Setup";
		public const string ConnectionItemEdit_Tab_1 = "Connect";
		public const string ConnectionItemEdit_Tab_2 = "Additional Arguments";
		public const string ConnectionItemEdit_Tab_3 = "Accessor";
		public const string ConnectionItemEdit_Tab_4 = "Runtime Accessor";
		public const string ConnectionItemEdit_butRunAccessorSetup = "butRunAccessorSetup";
		public const string ConnectionItemEdit_butRunAppAdditionalArguments = "butRunAppAdditionalArguments";
		public const string ConnectionItemEdit_butRunAppConnect = "butRunAppConnect";
		public const string ConnectionItemEdit_butRunAppSetup = "butRunAppSetup";
		public const string ConnectionItemEdit_butRuntimeAccessorSetup = "butRuntimeAccessorSetup";
		public const string ConnectionStringAccessor_MODE_RUNTIME = "RUNTIME";
		public const string ConnectionTypes_AccessorSetup = "AccessorSetup";
		public const string ConnectionTypes_AccessorSetupLabel = "AccessorSetupLabel";
		public const string ConnectionTypes_AdditionalArguments = "AdditionalArguments";
		public const string ConnectionTypes_AdditionalBehaviour = "AdditionalBehaviour";
		public const string ConnectionTypes_ApplicationName = "ApplicationName";
		public const string ConnectionTypes_CatalogConnection = "CatalogConnection";
		public const string ConnectionTypes_ComputerName = "ComputerName";
		public const string ConnectionTypes_ConnectionName = "ConnectionName";
		public const string ConnectionTypes_DatabaseName = "DatabaseName";
		public const string ConnectionTypes_EnableAccessorSetup = "EnableAccessorSetup";
		public const string ConnectionTypes_EnableAnyAgent = "EnableAnyAgent";
		public const string ConnectionTypes_EnableOpeningObject = "EnableOpeningObject";
		public const string ConnectionTypes_EnableParameters = "EnableParameters";
		public const string ConnectionTypes_EnableRunAppAdditionalArguments = "EnableRunAppAdditionalArguments";
		public const string ConnectionTypes_EnableRunAppConnect = "EnableRunAppConnect";
		public const string ConnectionTypes_EnableRunAppSetup = "EnableRunAppSetup";
		public const string ConnectionTypes_EnableRuntimeAccessorSetup = "EnableRuntimeAccessorSetup";
		public const string ConnectionTypes_FetchRows = "FetchRows";
		public const string ConnectionTypes_GetRowCount = "GetRowCount";
		public const string ConnectionTypes_InformTableChanges = "InformTableChanges";
		public const string ConnectionTypes_PasswordAndNumber = "PasswordAndNumber";
		public const string ConnectionTypes_PortNumber = "PortNumber";
		public const string ConnectionTypes_PrepareStatement = "PrepareStatement";
		public const string ConnectionTypes_RunAccessorSetupButtonAction = "RunAccessorSetupButtonAction";
		public const string ConnectionTypes_RunAppAdditionalArgumentsButtonAction = "RunAppAdditionalArgumentsButtonAction";
		public const string ConnectionTypes_RunAppAdditionalArgumentsLabel = "RunAppAdditionalArgumentsLabel";
		public const string ConnectionTypes_RunAppConnect = "RunAppConnect";
		public const string ConnectionTypes_RunAppConnectButtonAction = "RunAppConnectButtonAction";
		public const string ConnectionTypes_RunAppConnectLabel = "RunAppConnectLabel";
		public const string ConnectionTypes_RunAppSetupButtonAction = "RunAppSetupButtonAction";
		public const string ConnectionTypes_RunAppSetupLabel = "RunAppSetupLabel";
		public const string ConnectionTypes_RuntimeAccessor = "RuntimeAccessor";
		public const string ConnectionTypes_RuntimeAccessorSetupButtonAction = "RuntimeAccessorSetupButtonAction";
		public const string ConnectionTypes_RuntimeAccessorSetupLabel = "RuntimeAccessorSetupLabel";
		public const string ConnectionTypes_ServerName = "ServerName";
		public const string ConnectionTypes_TypeName = "TypeName";
		public const string ConnectionTypes_UseMetaDataErrorMessage = "UseMetaDataErrorMessage";
		public const string ConnectionTypes_UsedRowArray = "UsedRowArray";
		public const string ConnectionTypes_UserAndNumberID = "UserAndNumberID";
		public const string DBENGINE_MICROSOFT_JET_OLEDB = "Microsoft.Jet.OLEDB";
		public const string DBENGINE_MSDASQL_INITIAL_CATALOG = "MSDASQL";
		public const string DBENGINE_SQLOLEDB_DATABASE = "Database=";
		public const string DBENGINE_SQLOLEDB_INITIAL_CATALOG = "Initial Catalog=";
		public const string DataConfigFieldDatabaseTypeName = "DatabaseTypeName";
		public const string DatabaseType_ExcelWorkBoookMachine = "Excel Workbook";
		public const string DatabaseType_Other = "Other";
		public const string DatabaseType_SQLServerConnection = "SQL Server (ODBC)";
		public const string DatabaseType_SQLServerMachine = "SQL Server";
	}
}
