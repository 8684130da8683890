/*
 * Holds string constants only, with no state and no methods. Being const, each value is compiled
 * into every assembly that reads it, so a changed value reaches such an assembly only when that
 * assembly is rebuilt. The names are kept in ordinal order, capitals before lower case. That is
 * why btnRefresh ends the WizardDB block and why the app_ and params_ names follow it.
 */
namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Names and texts of the connection grid: parameter names, the connection data set's table
	/// and column names, its control names and its progress and error texts.
	/// </summary>
	public class GlobalResource
	{
		public const string WizardDBCmdTypeCol_DataSet_Name = "CmdType";
		public const string WizardDBCon_TypeCol_DataSet_Name = "ConnectionType";
		/// <summary>
		/// A grid heading differs from its data set column name only by a space: "Connection
		/// String" for ConnectionString and "Date Created" for DateCreated. A change to one of a
		/// pair is made to the other too.
		/// </summary>
		public const string WizardDBConnectionStringCol_DataGrid_Name = "Connection String";
		public const string WizardDBConnectionStringCol_DataSet_Name = "ConnectionString";
		public const string WizardDBConnectionTable_DataSet_Name = "Connection";
		public const string WizardDBConnectionTimeOutCol_DataSet_Name = "ConnectionTimeOut";
		public const string WizardDBDataGridUserCntrl_Name = "CATConnectionDataGrid";
		public const string WizardDBDataGrid_Control_Name = "dataGrid1";
		public const string WizardDBDataSourceCol_DataSet_Name = "DataSource";
		public const string WizardDBDateCreatedCol_DataGrid_Name = "Date Created";
		public const string WizardDBDateCreatedCol_DataSet_Name = "DateCreated";
		public const string WizardDBIntegratedSecurityCol_DataSet_Name = "IntegratedSecurity";
		public const string WizardDBProgessBar_Control_Name = "progressBar";
		public const string WizardDBUserIDCol_DataSet_Name = "UserID";
		public const string WizardDBbtnRefresh_Control_Name = "btnRefresh";
		/// <summary>
		/// This is a bare file name with no folder part.
		/// </summary>
		public const string app_DataConnectionDataSet_xml = "ConnectionDataSet.xml";
		public const string params_ADOConnectionString = "ADOConnectionString";
		/// <summary>
		/// This is plain key text with no "=" attached. params_Equals_Char and
		/// params_Separator_Semicolon hold the two characters of the key=value;key=value layout
		/// that connection strings use.
		/// </summary>
		public const string params_ADOConnectionString_Password = "Password";
		public const string params_Connection_CmdType_Text = "Text";
		public const string params_Connection_DataBase_Type_SqlServer = "SqlServer";
		/// <summary>
		/// Values like "True", "Text", "SqlServer" and "ADO" match only with the same case when
		/// compared with string ==, which is ordinal, so "true" does not equal "True".
		/// </summary>
		public const string params_Connection_Specify_True = "True";
		public const string params_Connection_Type_ADO = "ADO";
		public const string params_CustomParam_AccessByUser = "AccessByUser";
		public const string params_CustomParam_AllowCertainFilesOnly = "AllowCertainFilesOnly";
		public const string params_CustomParam_ConnectionDataSet = "ConnectionDataSet";
		public const string params_CustomParam_RestrictUsers_AccessType = "RestrictUsers_AccessType";
		public const string params_CustomParam_WorkBenchPath = "WorkBenchPath";
		public const string params_DialogBox_Title_Error = "Error";
		public const string params_Equals_Char = "=";
		/// <summary>
		/// Each of these messages ends in ": " so that a detail can follow directly, e.g. "An error
		/// occurred: " plus an exception text. The missing-string message ends in a full stop
		/// instead.
		/// </summary>
		public const string params_ErrorMessage_ConnectionString = "The connection string is not valid: ";
		public const string params_ErrorMessage_General_Error = "An error occurred: ";
		public const string params_ErrorMessage_Missing_ConnectionString = "No connection string has been given.";
		/// <summary>
		/// Each progress text ends in "...".
		/// </summary>
		public const string params_Progress_Generate_AspNet_User_Data = "Generate Asp Net User Data...";
		public const string params_Progress_Generate_MetaData_Tables = "Generate Meta Data Tables...";
		public const string params_Progress_Generate_PageGroup_Tables = "Generate Page Group Tables...";
		public const string params_Progress_Generate_Pages_Table = "Generate Pages Table...";
		public const string params_Progress_Generate_Permission_Tables = "Generate Permission Tables...";
		public const string params_Progress_Generate_Resource_Files = "Generate Resource Files...";
		public const string params_Progress_Generate_SQL_Cache = "Generate SQL Cache...";
		public const string params_Progress_Generate_Security_DBAccess_Files = "Generate Security DBAccess Files...";
		public const string params_Progress_Generate_Settings_Table = "Generate Settings Table...";
		public const string params_Progress_Grant_DBAccessUser_Personalization_Rights = "Grant DBAccess User Personalization Rights...";
		/// <summary>
		/// "EXECUTE" is upper case, unlike the other values here.
		/// </summary>
		public const string params_RuntimeMode_Execute = "EXECUTE";
		public const string params_Schema_ConnectionDataSet_ConnectionCanConnect = "ConnectionCanConnect";
		public const string params_Schema_ConnectionDataSet_ConnectionID = "ConnectionID";
		public const string params_Schema_ConnectionDataSet_ConnectionReadOnly = "ConnectionReadOnly";
		public const string params_Schema_ConnectionDataSet_ConnectionWorkbenchURL = "ConnectionWorkbenchURL";
		public const string params_Schema_ConnectionDataSet_ConnectionWritePermission = "ConnectionWritePermission";
		public const string params_Schema_ConnectionDataSet_DataBaseAccess = "DataBaseAccess";
		public const string params_Schema_ConnectionDataSet_EncryptedPassword = "EncryptedPassword";
		public const string params_Schema_ConnectionDataSet_FailedTestMessage = "FailedTestMessage";
		public const string params_Schema_ConnectionDataSet_FriendlyName = "FriendlyName";
		public const string params_Schema_ConnectionDataSet_InitialCatalog = "InitialCatalog";
		public const string params_Schema_ConnectionDataSet_InitializedState = "InitializedState";
		public const string params_Schema_ConnectionDataSet_Locale = "Locale";
		public const string params_Schema_ConnectionDataSet_OleDBServicesUsed = "OleDBServicesUsed";
		public const string params_Schema_ConnectionDataSet_PasswordSpecified = "PasswordSpecified";
		public const string params_Schema_ConnectionDataSet_PromptState = "PromptState";
		public const string params_Schema_ConnectionDataSet_SSPICollection = "SSPICollection";
		public const string params_Schema_ConnectionDataSet_Specify = "Specify";
		public const string params_SelectStoredProcedures_NoIntegratedSecurity = "NoIntegratedSecurity";
		public const string params_Separator_Semicolon = ";";
		public const string params_Uninitialized_StringState = "Uninitialized";
	}
}
