// Constants: the shared names and values of the wizard (parameter names, registry values, XML tags,
// SQL pieces). Values are worked out from how the callers use them.
namespace PelnoBex.BaseServices
{
	public class Constants
	{
		private Constants()
		{
		}

		public const string ADO_OLEDB_PROVIDER = "SQLOLEDB";
		public const string ADO_SQL_PROVIDER = "SQLNCLI";
		public const string ALTERNATE_SERVER_NAME = "(local)";
		public const string APP_NAME_GENERIC = "PelnoBex";
		public const string ASSEMBLY_TYPE_DEBUG = "Debug";
		public const string ASSEMBLY_TYPE_RELEASE = "Release";
		public const string ASTERISK = "*";
		public const string BACKWARD_SLASH = "\\";
		public const string CHECK_YOURE_USING_SQLSERVERDIRECTORLY = "Check that you are connecting to SQL Server directly.";
		public const string COMMON_CONNECTION_STRING_DATASOURCE_EQUALS = "Data Source=";
		public const string COMMON_CONNECTION_STRING_INITIAL_CATALOG_EQUALS = "Initial Catalog=";
		public const string COMMON_CONNECTION_STRING_INTEGRATED_SECURITY_EQUALS = "Integrated Security=SSPI";
		public const string COMMON_CONNECTION_STRING_PASSWORD_EQUALS = "Password=";
		public const string COMMON_CONNECTION_STRING_PERSIST_SECURITY_INFO_EQUALS = "Persist Security Info=False";
		public const string COMMON_CONNECTION_STRING_PROVIDER = "Provider=SQLOLEDB.1";
		public const string COMMON_CONNECTION_STRING_USER_ID_EQUALS = "User ID=";
		public const string CONNECTION_KEY_DATA_SOURCE = "data source";
		public const string CONNECTION_KEY_INTEGRATED_SECURITY = "integrated security";
		public const string CONNECTION_KEY_PASSWORD = "password";
		public const string CONNECTION_KEY_USER_ID = "user id";
		public const string CONNECTION_NOT_OK = "Connection failed";
		public const string CONNECTION_TEST_OK_CAPTION = "Connection test";
		public const string CONNECTION_TEST_PASSED_WELL_DONE_ONTO_THE_NEXT_PAGE_CAPTION = "The connection test passed. Go on to the next page.";
		public const string CONNECTION_TYPE_ADO = "ADO";
		public const string CS_FILE_SUFFIX_CSHARP = "cs";
		public const string CURLY_BRACE = "{";
		public const string CURRENT_PROJECT_LANGUAGE_PARAM = "CurrentProjectLanguage";
		public const string CURRENT_WIZARD_TYPE_PARAM = "CurrentWizardType";
		public const string DEBUG_ASSEMBLY_EXTENSION = ".Debug";
		public const string DEFAULT_ENGINE = "VBScript";
		public const string DEFAULT_SERVER_NAME = "localhost";
		public const string DEFAULT_TIMESTAMP_FORMAT = "yyyyMMddHHmmss";
		public const string DEFAULT_WEBSITE = "IIS://localhost/W3SVC/1/Root";
		public const string DOUBLE_QUOTES = "\"";
		public const string ERROR_ATTEMPTING_TO_CONNECT_CAPTION = "An error occurred while connecting to the database.";
		public const string EXECUTION_CACHE_MODE = "CACHE";
		public const string FILE_SUFFIX_VBPROJ = ".vbproj";
		public const string FILE_TIMESTAMP = "yyyy-MM-dd HH:mm:ss";
		public const string FRAMEWORK_BIN_SUBDIR = "v3.5";
		public const string FRAMEWORK_SQLMETAL_ASSEMBLY = "SqlMetal.exe";
		public const string FRAMEWORK_VERSIONS_REGKEY = "SOFTWARE\\Microsoft\\.NETFramework";
		public const string FRAMEWORK_VERSIONS_REGKEY_LATEST = "InstallRoot";
		public const string GET_DATABASE_NAMES_STATEMENT = "SELECT name FROM master.dbo.sysdatabases ORDER BY name";
		public const string GUID_DETAILS = "D";
		public const string GeneratorErrorLogFile = "GeneratorErrors.log";
		public const string INSUFFICIENT_PRIVILEGES_THROUGH_CONFIG_TOOL = "You have insufficient privileges to create the tables. Use the configuration tool.";
		public const string INSUFFICIENT_PRIVILEGES_THROUGH_CONFIG_TOOL_CAPTION = "Database set-up";
		public const string KEY_NAME_OLDOLEDBPROVIDER = "SOFTWARE\\Microsoft\\MSSQLServer\\MSSQLServer";
		public const string KEY_NAME_OLEDB_PROVIDERS = "SOFTWARE\\Microsoft\\Microsoft SQL Server";
		public const string LANGUAGE_VBNET = "VB.NET";
		public const string METADATA_CONNECTION_ITEMS = "ConnectionItem";
		public const string METADATA_XSD_EXCLUDEDSTABLELIST_SCHEMA = "ExcludedTableList.xsd";
		public const string METADATA_XSD_EXCLUDEDTABLELIST = "ExcludedTableList.xml";
		public const string METADATA_XSD_MERGEPARAMNAMES = "MergeParamNames.xml";
		public const string METADATA_XSD_MERGEPARAMNAMES_SCHEMA = "MergeParamNames.xsd";
		public const string METADATA_XSD_XMLDATALOOKUPTABLES = "LookupTables.xml";
		public const string METADATA_XSD_XMLSTRUCTURELOOKUPTABLES = "LookupTables.xsd";
		public const string METFILE_MAP_TEMP_OUTPUT_FULL_FILE = "MapTemp.map";
		public const string MET_FILE_SUFFIX = ".map";
		public const string NOTHING = "";
		public const string NOT_USING_SQLSERVER = "The connection does not use SQL Server.";
		public const string OPTION_WEB = "Web";
		public const string OPTION_WINDOWS = "Windows";
		public const string PELNOBEX_ASSEMBLY_TYPE_PARAM = "AssemblyType";
		public const string PELNOBEX_CONTROL_ID = "<%@ control";
		public const string PELNOBEX_DATETIMESTAMP_REGKEY = "DateTimeStamp";
		public const string PELNOBEX_EXCEPTIONLOGFILE_REGKEY = "ExceptionLogFilePath";
		public const string PELNOBEX_EXECUTIONMETHOD_DEFAULT = "SQL";
		public const string PELNOBEX_EXECUTIONMETHOD_REGKEY = "ExecutionMethod";
		public const string PELNOBEX_FILEOPTION_ALLOW = "Allow";
		public const string PELNOBEX_FILEOPTION_ALLOWALL = "AllowAll";
		public const string PELNOBEX_FILEOPTION_DEFAULT = "Prompt";
		public const string PELNOBEX_FILEOPTION_DENY = "Deny";
		public const string PELNOBEX_FILEOPTION_NONE = "None";
		public const string PELNOBEX_FILEOPTION_PARAM = "FileOverwriteOption";
		public const string PELNOBEX_FILEOPTION_SKIPALL = "SkipAll";
		public const string PELNOBEX_FW_ASSEMBLY_PATH_PARAM = "LocalDirectory";
		public const string PELNOBEX_FW_ASSEMBLY_PREFIX = "bin";
		public const string PELNOBEX_InstallInfo = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\App Paths\\Normenex\\PelnoBex.exe";
		public const string PELNOBEX_POSTPERSIST_PATH_REGKEY = "PostPersistPath";
		public const string PELNOBEX_PROJECT_TYPE_CONSOLE = "VBCONSOLEPROJ";
		public const string PELNOBEX_PROJECT_TYPE_PARAM = "Project_Type";
		public const string PELNOBEX_PROJECT_TYPE_WEB = "VBWEBPROJ";
		public const string PELNOBEX_PROJECT_TYPE_WEBPRESENTATION = "VBWEBPRESENTATIONPROJ";
		public const string PELNOBEX_PROJECT_TYPE_WEBSERVICE = "VBWEBSERVICEPROJ";
		public const string PELNOBEX_PROJECT_TYPE_WINDOWS = "VBWINPROJ";
		public const string PELNOBEX_SQLSCHEMA2KCHECK_REGKEY = "SQLSchema2000Path";
		public const string PELNOBEX_SQLSCHEMA7CHECK_REGKEY = "SQLSchema7Path";
		public const string PELNOBEX_TEMPLATES_CLASSNAME = "Template";
		public const string PELNOBEX_TEMPLATES_CLASSNAMESPACE = "PridaDor";
		public const string PELNOBEX_TEMPLATES_CLASSPARAMETERS = "ByRef Generator As SchemaGenerator";
		public const string PELNOBEX_TEMPLATES_EXECUTIONMETHOD = "generatecode";
		public const string PELNOBEX_TEMPLATE_COMPILE_EXTENSION = "vb";
		public const string PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY = "TemplateDeployPath";
		public const string PELNOBEX_TEMPLATE_DIRECTORY = "Templates";
		public const string PELNOBEX_TEMPLATE_DLL_EXTENSION = "dll";
		public const string PELNOBEX_TEMPLATE_NAMESPACE_TOREPLACE = "$safeprojectname$";
		public const string PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM = "TemplateSourcePath";
		public const string PELNOBEX_TEMPLATE_VERSION_DEFAULT = "1.0";
		public const string PELNOBEX_TEMPLATE_VERSION_PARAM = "TemplateVersion";
		public const string PELNOBEX_Testing_Param = "TestingMode";
		public const string PELNOBEX_VSINTEGRATION_REGKEY = "InstallPath";
		public const string PELNOBEX_WIZARD_SUBDIR = "Wizard";
		public const string PERIOD = ".";
		public const string PROGRESS_CREATING_MENU_TABLE = "Creating the menu table";
		public const string PROGRESS_CREATING_METADATA_TABLES = "Creating the metadata tables";
		public const string PROGRESS_CREATING_PAGE_GROUP_TABLE = "Creating the page group table";
		public const string PROGRESS_CREATING_RESOURCE_TABLES = "Creating the resource tables";
		public const string PROGRESS_CREATING_SECURITY_TABLES = "Creating the security tables";
		public const string PROGRESS_CREATING_SETTINGS_TABLE = "Creating the settings table";
		public const string PROGRESS_CREATING_SQLCACHE_TABLE = "Creating the SQL cache table";
		public const string PROGRESS_CREATING_USERS = "Creating the users";
		public const string PROGRESS_CREATING_USER_TABLE = "Creating the user table";
		public const string PROGRESS_GRANTING_USER_ACCESS = "Granting user access";
		public const string PROJECTINFO_NAMESPACE_PARAM = "Namespace";
		public const string PROJECTINFO_PROJECTNAME_PARAM = "ProjectName";
		public const string REGEXP_DESIGNER = ".designer.";
		public const string REGEXP_REMOVEDESIGNER = ".Designer";
		public const string REGISTERED_ORGANIZATION_REGVALUE = "RegisteredOrganization";
		public const string RELATIVE_PATH_MERGE_REPOSITORY_XML = "Repository";
		public const string RELATIVE_PATH_RADIANT_REPOSITORY_XML = "Repository";
		public const string RELEASE_ASSEMBLY_EXTENSION = ".Release";
		public const string SPACE_CHAR = " ";
		public const string SQL_METAL_COMMAND_CONNSTRING = "/conn:\"";
		public const string SQL_METAL_COMMAND_CONTEXT = " /context:";
		public const string SQL_METAL_COMMAND_CONTEXT_TYPE = "DataContext";
		public const string SQL_METAL_COMMAND_METHODBINDING = " /sprocs /functions /views";
		public const string SQL_METAL_COMMAND_METOUTPUT = " /map:\"";
		public const string SQL_METAL_COMMAND_NAMESPACE = " /namespace:\"";
		public const string SQL_METAL_COMMAND_OUTPUT = " /code:\"";
		public const string SQL_METAL_COMMAND_SUMMARY = " /map:\"";
		public const string TAG_BOOLEAN = "Boolean";
		public const string TAG_CANCEL = "CANCEL";
		public const string TAG_DATASET = "DataSet";
		public const string TAG_DeployParamNames_ALWAYSOVERWRITE = "ALWAYSOVERWRITE";
		public const string TAG_DeployParamNames_ALWAYSPRESERVE = "ALWAYSPRESERVE";
		public const string TAG_DeployParamNames_MERGEIGNORE = "MERGEIGNORE";
		public const string TAG_DeployParamNames_MERGEOVERWRITE = "MERGEOVERWRITE";
		public const string TAG_DeployParamNames_MERGEOVERWRITEALL = "MERGEOVERWRITEALL";
		public const string TAG_DeployParamNames_MERGEOVERWRITEVALUE = "MergeOverwrite";
		public const string TAG_DeployParamNames_MERGEPRESERVEALL = "MERGEPRESERVEALL";
		public const string TAG_DeployParamNames_PARAMNAME = "PropertyName";
		public const string TAG_ExcludedTableList_TABLENAME = "TableName";
		public const string TAG_FIELD_SEPARATOR = "|";
		public const string TAG_MergeWizardMergeOverwrite = "MERGEWIZARDOVERWRITE";
		public const string TAG_MergeWizardMergeOverwriteParamToDelete = "MergeWizardParamToDelete";
		public const string TAG_MergeWizardMergeOverwriteParamToDelete_DEFAULT = "CANCEL";
		public const string TAG_NAMESPACE = "Namespace";
		public const string TAG_NULL = "Null";
		public const string TAG_PROJECT_GUID = "ProjectGUID";
		public const string TAG_STRING = "String";
		public const string TAG_TRUE = "TRUE";
		public const string TAG_XARTIFACTS = "XARTIFACTS";
		public const string TAG_XPROPS = "XPROPS";
		public const string TAG_XPROPS_CREATED = "LastUpdate";
		public const string TAG_XPROP_NAME = "PropertyName";
		public const string TAG_XPROP_TYPE = "PropertyType";
		public const string TAG_XPROP_VALUE = "PropertyValue";
		public const string TEST_CONNECTION_STATEMENT = "SELECT 1";
		public const string TEST_CONNECTION_STRING_USING_MASTER_DB = "Provider=SQLOLEDB.1;Data Source={0};Initial Catalog=master;Integrated Security=SSPI";
		public const string UNDERSCORE = "_";
		public const string VB_PROJECT_PATH = "\\";
		public const string VISUAL_STUDIO_ADD_PROJECT = "File.AddExistingProject \"";
		public const string VS_GUID_ADD_PROJECT = "{F1B6EB88-7632-11D2-B1F5-00C04F8EC8A6}";
		public const string VS_GUID_NEW_ITEM = "{0F90E34E-7333-11D2-B1F5-00C04F8EC8A6}";
		public const string VS_GUID_NEW_PROJECT = "{8A2F943A-7632-11D2-B1F5-00C04F8EC8A6}";
		public const string WEAKVALUE_SQL2000ORORACLEEXISTS = "InstalledInstances";
		public const string WINDOWSNT_CURRENTVERSION_REGKEY = "SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion";
		public const string WINDOWS_CURRENTVERSION_REGKEY = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion";
		public const string WIZARD_ERRORDIRECTORY_REGKEY = "ErrorDirectory";
		public const string XARTIFACT_ADDITIONAL_01 = "ADDITIONAL_01";
		public const string XARTIFACT_ADDITIONAL_02 = "ADDITIONAL_02";
		public const string XARTIFACT_ADDITIONAL_03 = "ADDITIONAL_03";
		public const string XARTIFACT_ADDITIONAL_04 = "ADDITIONAL_04";
		public const string XARTIFACT_ADDITIONAL_05 = "ADDITIONAL_05";
		public const string XARTIFACT_ADDITIONAL_06 = "ADDITIONAL_06";
		public const string XARTIFACT_ADDITIONAL_07 = "ADDITIONAL_07";
		public const string XARTIFACT_ADDITIONAL_08 = "ADDITIONAL_08";
		public const string XARTIFACT_ADDITIONAL_09 = "ADDITIONAL_09";
		public const string XARTIFACT_ADDITIONAL_10 = "ADDITIONAL_10";
		public const string XARTIFACT_ADDITIONAL_11 = "ADDITIONAL_11";
		public const string XARTIFACT_ADDITIONAL_12 = "ADDITIONAL_12";
		public const string XARTIFACT_COMPOSITE = "COMPOSITE";
		public const string XARTIFACT_COMPOSITE_PARTITION = "COMPOSITE_PARTITION";
		public const string XARTIFACT_COMPOSITE_REFERENCES = "COMPOSITE_REFERENCES";
		public const string XARTIFACT_COMPOSITE_SERVICE = "COMPOSITE_SERVICE";
		public const string XARTIFACT_COMPOSITE_WIRES = "COMPOSITE_WIRES";
		public const string XARTIFACT_PAGELET = "PAGELET";
		public const string XARTIFACT_PAGELETS = "PAGELETS";
		public const string XARTIFACT_PAGELET_CUSTOM = "PAGELET_CUSTOM";
		public const string XARTIFACT_PAGELET_DEFAULT = "PAGELET_DEFAULT";
		public const string XARTIFACT_PAGE_COMPOSITION = "PAGE_COMPOSITION";
		public const string XARTIFACT_PAGE_DEFINITION = "PAGE_DEFINITION";
		public const string XARTIFACT_PATTERN = "PATTERN";
		public const string XARTIFACT_SMARTRULE = "SMARTRULE";
		public const string XARTIFACT_STAGE_DEFINITION = "STAGE_DEFINITION";
		public const string XARTIFACT_STEP_DEFINITION = "STEP_DEFINITION";
		public const string XARTIFACT_TARGET_NAMESPACE = "TARGET_NAMESPACE";
		public const string XARTIFACT_TARGET_NAMESPACE_GLOBAL = "TARGET_NAMESPACE_GLOBAL";
		public const string XARTIFACT_TARGET_NAMESPACE_PERSPECTIVE = "TARGET_NAMESPACE_PERSPECTIVE";
		public const string XPROP_APPLICATION_COMMAND_LINE = "ApplicationCommandLine";
		public const string XPROP_CAT_PROJECT_GUID = "ProjectGUID";
		public const string XPROP_DEPLOYMENT_ROOT_DIRECTORY = "DeploymentRootDirectory";
		public const string XPROP_ELEMENT_DELIMIT = ";";
		public const string XPROP_FIELD_DELIMIT = "=";
		public const string XPROP_ITEM_NAME = "ItemName";
		public const string XPROP_PROJECT_DIRECTORY = "LocalDirectory";
		public const string XPROP_PROJECT_EXCLUSIVE = "Exclusive";
		public const string XPROP_PROJECT_INSTALL_DIRECTORY = "InstallationDirectory";
		public const string XPROP_PROJECT_NAME = "ProjectName";
		public const string XPROP_SILENT = "Silent";
		public const string XPROP_SOLUTION_NAME = "SolutionName";
		public const string XPROP_WIZARD_CAT_VERSION = "WizardVersion";
		public const string cATTRIBUTES = "Attributes";
		public const string cBUTTON = "Button";
		public const string cCAPTION = "Caption";
		public const string cCATABOUTUSBUTTON = "CATAboutUsButton";
		public const string cCATATTRIBUTESBUTTON = "CATAttributesButton";
		public const string cCATBALLOONHELPBUTTON = "CATBalloonHelpButton";
		public const string cCATERRORLISTBUTTON = "CATErrorListButton";
		public const string cCATREGISTERBUTTON = "CATRegisterButton";
		public const string cCONTENT = "Content";
		public const string cCONTROLTYPE = "ControlType";
		public const string cENABLED = "Enabled";
		public const string cEVENT = "Event";
		public const string cEVENTTYPE = "EventType";
		public const string cHELPLINK = "HelpLink";
		public const string cLOCATIONX = "LocationX";
		public const string cLOCATIONY = "LocationY";
		public const string cNAME = "NAME";
		public const string cSIZEX = "SizeX";
		public const string cSIZEY = "SizeY";
		public const string cTAG = "Tag";
		public const string cTEXT = "Text";
		public const string cTHEMESELECTORCONTROL = "CATThemeSelector";
		public const string cTRUE = "True";
		public const string cVISIBLE = "Visible";
		public const string cWIZARD = "Wizard";
		public const string connectionXML_dBaseType_SQL = "SQL";
		public const string dateAllTimeFormat = "yyyy-MM-dd HH:mm:ss";
		public const string doubleQuote = "''";
		public const string dtDateMsAccess = "DATETIME";
		public const string dtDateMsSqlServer = "DATETIME";
		public const string dtDateOracle = "DATE";
		public const string oraDateAllTimeFormat = "dd-MMM-yyyy HH:mm:ss";
		public const string oraDateAllTimeFormatInternal = "yyyy-MM-dd HH:mm:ss";
		public const string strCloseBracket = ")";
		public const string strCommaSeparator = ", ";
		public const string strCreateTable = "CREATE TABLE ";
		public const string strIdentity = "IDENTITY(1,1)";
		public const string strNull = "NULL";
		public const string strOBracket = "(";
		public const string strPrimaryKey = "PRIMARY KEY";
		public const string strSq = "'";
		public const string strSqlDboDot = "dbo.";
		public const string strStatementGap = " ";
		public const string strStatementJoin = " ADD CONSTRAINT ";
		public const string strStatementStart = "ALTER TABLE ";
		public const string tableName = "TABLE_NAME";

		public static string AbsoluteImageLocationText() { return "Absolute"; }
		public static string BaseUserControlName() { return "CATBaseUserControl"; }
		public static string BeginButtonName() { return "btnBegin"; }
		public static string BeginButtonText() { return "Begin"; }
		public static string BoundObjectNotAllowedMessage() { return "An unbound template takes no bound object."; }
		public static string BoundObjectRequiredMessage() { return "A bound template needs a bound object."; }
		public static string BoundTemplateScope() { return "Bound"; }
		public static string CodeGenerationControlName() { return "CATCodeGeneration"; }
		public static string ConnectionStringColumn() { return "ConnectionString1"; }
		public static string ControlEventNodeName() { return "ControlEvent"; }
		public static string ControlEventsNodeName() { return "ControlEvents"; }
		public static string DatabaseConnectionParam() { return "ConnectionItem"; }
		public static string DefaultDeleteRelationshipText() { return "Delete"; }
		public static string DefaultGeneratedImageLocation() { return "Images"; }
		public static string DefaultImageFormat() { return "png"; }
		public static string DefaultImageHeight() { return "100"; }
		public static string DefaultImageOptionText() { return "Images"; }
		public static string DefaultImageWidth() { return "100"; }
		public static string DefaultManyToManyRelationshipText() { return "Many to many"; }
		public static string DefaultMaxDropFilenameLength() { return "50"; }
		public static string DefaultMaxDropHeight() { return "100"; }
		public static string DefaultMaxDropImageSize() { return "1024"; }
		public static string DefaultMaxDropWidth() { return "100"; }
		public static string DefaultMaxProperties() { return "50"; }
		public static string DefaultNamingPrefix() { return ""; }
		public static string DefaultNamingStyle() { return "Pascal"; }
		public static string DefaultNamingSuffix() { return ""; }
		public static string DefaultNumericValue() { return "0"; }
		public static string DefaultOptionText() { return ""; }
		public static string DefaultOptionValue() { return "0"; }
		public static string DefaultRules() { return ""; }
		public static string DeleteRelationshipParam() { return "DeleteRelationship"; }
		public static string DeleteRelationshipTextParam() { return "DeleteRelationshipText"; }
		public static string EventBeforeBack() { return "beforeback"; }
		public static string EventBeforeLeavePage() { return "beforeleavepage"; }
		public static string EventBeforeNext() { return "beforenext"; }
		public static string EventBeforeShowPage() { return "beforeshowpage"; }
		public static string FilterManyToManyByParam() { return "FilterManyToManyBy"; }
		public static string GeneratedImageLocationParam() { return "GeneratedImageLocation"; }
		public static string GeneratedImagesParam() { return "GeneratedImages"; }
		public static string GeneratedImagesTextParam() { return "GeneratedImagesText"; }
		public static string GenerationCaptionTitle() { return "Generation"; }
		public static string GenerationStatusLabelName() { return "lblGenerationStatus"; }
		public static string GenerationStatusLabelText() { return ""; }
		public static string GenerationSubTitle() { return "The solution is being generated."; }
		public static string GenerationTitle() { return "Generation"; }
		public static string GlobalParamsButtonName() { return "btnGlobalParams"; }
		public static string GlobalParamsButtonText() { return "Global settings"; }
		public static string GlobalSettingsButtonControlName() { return "CATGlobalSettingsButton"; }
		public static string ImageFormatParam() { return "ImageFormat"; }
		public static string ImageHeightParam() { return "ImageHeight"; }
		public static string ImageOptionParam() { return "ImageOption"; }
		public static string ImageOptionTextParam() { return "ImageOptionText"; }
		public static string ImageWidthParam() { return "ImageWidth"; }
		public static string ManyToManyFilterParam() { return "ManyToManyFilter"; }
		public static string ManyToManyRelationshipParam() { return "ManyToManyRelationship"; }
		public static string ManyToManyRelationshipTextParam() { return "ManyToManyRelationshipText"; }
		public static string MaxDropFilenameLengthParam() { return "MaxDropFilenameLength"; }
		public static string MaxDropHeightParam() { return "MaxDropHeight"; }
		public static string MaxDropImageSizeParam() { return "MaxDropImageSize"; }
		public static string MaxDropWidthParam() { return "MaxDropWidth"; }
		public static string MaxFilterImageSizeParam() { return "MaxFilterImageSize"; }
		public static string MaxPropertiesParam() { return "MaxProperties"; }
		public static string MaxRelationshipsParam() { return "MaxRelationships"; }
		public static string MaxWhereRelationshipsParam() { return "MaxWhereRelationships"; }
		public static string MultipleAssembliesParam() { return "MultipleAssemblies"; }
		public static string NamingPrefixParam() { return "NamingPrefix"; }
		public static string NamingStyleParam() { return "NamingStyle"; }
		public static string NamingSuffixParam() { return "NamingSuffix"; }
		public static string OverallProgressBarName() { return "pbOverallProgress"; }
		public static string ParameterTypeBoolean() { return "Boolean"; }
		public static string ParameterTypeDataSet() { return "DataSet"; }
		public static string ParameterTypeString() { return "String"; }
		public static string PreGenerationCaptionTitle() { return "Ready to generate"; }
		public static string PreGenerationSubTitle() { return "Press Begin to generate the solution."; }
		public static string PreGenerationTitle() { return "Ready to generate"; }
		public static string RelationshipDepthParam() { return "RelationshipDepth"; }
		public static string RelationshipOptionParam() { return "RelationshipOption"; }
		public static string RelationshipOptionTextParam() { return "RelationshipOptionText"; }
		public static string RelativeImageLocationText() { return "Relative"; }
		public static string RulesParam() { return "Rules"; }
		public static string SearchAllTablesParam() { return "SearchAllTables"; }
		public static string ShowExceptionsButtonName() { return "btnShowExceptions"; }
		public static string ShowExceptionsButtonText() { return "Show errors"; }
		public static string StatusMessageLabelName() { return "lblStatusMessage"; }
		public static string StatusMessageLabelText() { return ""; }
		public static string TagEnabled() { return "Enabled"; }
		public static string TagHeight() { return "Height"; }
		public static string TagLeft() { return "Left"; }
		public static string TagName() { return "Name"; }
		public static string TagParameterTag() { return "ParameterTag"; }
		public static string TagText() { return "Text"; }
		public static string TagTop() { return "Top"; }
		public static string TagVisible() { return "Visible"; }
		public static string TagWidth() { return "Width"; }
		public static string TaskProgressBarName() { return "pbTaskProgress"; }
		public static string TaskProgressLabelName() { return "lblTaskProgress"; }
		public static string UnboundTemplateScope() { return "Unbound"; }
		public static string UpperCaseTrue() { return "TRUE"; }
		public static string UseRelativeImageLocationParam() { return "UseRelativeImageLocation"; }
		public static string UserProfileNameParam() { return "UserProfileName"; }

		// Resource table DDL pieces (ResourcesHelper): the layout of these tables is not in the sources,
		// so each piece is an SQL comment naming the piece.
		public const string sharedPart01 = "/* sharedPart01 */ ";
		public const string sharedPart02 = "/* sharedPart02 */ ";
		public const string sharedPart03 = "/* sharedPart03 */ ";
		public const string sharedPart04 = "/* sharedPart04 */ ";
		public const string sharedPart05 = "/* sharedPart05 */ ";
		public const string sharedPart06 = "/* sharedPart06 */ ";
		public const string sharedPart07 = "/* sharedPart07 */ ";
		public const string sharedPart08 = "/* sharedPart08 */ ";
		public const string sharedPart09 = "/* sharedPart09 */ ";
		public const string sharedPart10 = "/* sharedPart10 */ ";
		public const string sharedPart11 = "/* sharedPart11 */ ";
		public const string sharedPart12 = "/* sharedPart12 */ ";
		public const string sharedPart13 = "/* sharedPart13 */ ";
		public const string sharedPart14 = "/* sharedPart14 */ ";
		public const string sharedPart15 = "/* sharedPart15 */ ";
		public const string sharedPart16 = "/* sharedPart16 */ ";
		public const string sharedPart17 = "/* sharedPart17 */ ";
		public const string sharedPart18 = "/* sharedPart18 */ ";
		public const string sharedPart19 = "/* sharedPart19 */ ";
		public const string sharedPart20 = "/* sharedPart20 */ ";
		public const string sharedPart21 = "/* sharedPart21 */ ";
		public const string sharedPart22 = "/* sharedPart22 */ ";
		public const string sharedPart23 = "/* sharedPart23 */ ";
		public const string sharedPart24 = "/* sharedPart24 */ ";
		public const string sharedPart25 = "/* sharedPart25 */ ";
		public const string sharedPart26 = "/* sharedPart26 */ ";
		public const string sharedPart27 = "/* sharedPart27 */ ";
		public const string sharedPart28 = "/* sharedPart28 */ ";
		public const string sharedPart29 = "/* sharedPart29 */ ";
		public const string sharedPart30 = "/* sharedPart30 */ ";
		public const string sharedPart31 = "/* sharedPart31 */ ";
		public const string sharedPart32 = "/* sharedPart32 */ ";
		public const string sharedPart33 = "/* sharedPart33 */ ";
		public const string sharedPart34 = "/* sharedPart34 */ ";
		public const string sharedPart35 = "/* sharedPart35 */ ";
		public const string sharedPart36 = "/* sharedPart36 */ ";
		public const string sharedPart37 = "/* sharedPart37 */ ";
		public const string sharedPart38 = "/* sharedPart38 */ ";
		public const string table01Part01 = "/* table01Part01 */ ";
		public const string table01Part02 = "/* table01Part02 */ ";
		public const string table01Part03 = "/* table01Part03 */ ";
		public const string table01Part04 = "/* table01Part04 */ ";
		public const string table01Part05 = "/* table01Part05 */ ";
		public const string table01Part06 = "/* table01Part06 */ ";
		public const string table01Part07 = "/* table01Part07 */ ";
		public const string table01Part08 = "/* table01Part08 */ ";
		public const string table01Part09 = "/* table01Part09 */ ";
		public const string table01Part10 = "/* table01Part10 */ ";
		public const string table01Part11 = "/* table01Part11 */ ";
		public const string table01Part12 = "/* table01Part12 */ ";
		public const string table01Part13 = "/* table01Part13 */ ";
		public const string table01Part14 = "/* table01Part14 */ ";
		public const string table01Part15 = "/* table01Part15 */ ";
		public const string table01Part16 = "/* table01Part16 */ ";
		public const string table01Part17 = "/* table01Part17 */ ";
		public const string table01Part18 = "/* table01Part18 */ ";
		public const string table01Part19 = "/* table01Part19 */ ";
		public const string table01Part20 = "/* table01Part20 */ ";
		public const string table01Part21 = "/* table01Part21 */ ";
		public const string table01Part22 = "/* table01Part22 */ ";
		public const string table01Part23 = "/* table01Part23 */ ";
		public const string table01Part24 = "/* table01Part24 */ ";
		public const string table01Part25 = "/* table01Part25 */ ";
		public const string table01Part26 = "/* table01Part26 */ ";
		public const string table01Part27 = "/* table01Part27 */ ";
		public const string table02Part01 = "/* table02Part01 */ ";
		public const string table02Part02 = "/* table02Part02 */ ";
		public const string table02Part03 = "/* table02Part03 */ ";
		public const string table02Part04 = "/* table02Part04 */ ";
		public const string table02Part05 = "/* table02Part05 */ ";
		public const string table02Part06 = "/* table02Part06 */ ";
		public const string table03Part01 = "/* table03Part01 */ ";
		public const string table03Part02 = "/* table03Part02 */ ";
		public const string table03Part03 = "/* table03Part03 */ ";
		public const string table04Part01 = "/* table04Part01 */ ";
		public const string table04Part02 = "/* table04Part02 */ ";
		public const string table04Part03 = "/* table04Part03 */ ";
		public const string table05Part01 = "/* table05Part01 */ ";
		public const string table05Part02 = "/* table05Part02 */ ";
		public const string table05Part03 = "/* table05Part03 */ ";
		public const string table06Part01 = "/* table06Part01 */ ";
		public const string table06Part02 = "/* table06Part02 */ ";
		public const string table06Part03 = "/* table06Part03 */ ";
		public const string table06Part04 = "/* table06Part04 */ ";
		public const string table06Part05 = "/* table06Part05 */ ";
		public const string table06Part06 = "/* table06Part06 */ ";
		public const string table06Part07 = "/* table06Part07 */ ";
		public const string table06Part08 = "/* table06Part08 */ ";
		public const string table06Part09 = "/* table06Part09 */ ";
		public const string table06Part10 = "/* table06Part10 */ ";
		public const string table06Part11 = "/* table06Part11 */ ";
		public const string table07Part01 = "/* table07Part01 */ ";
		public const string table07Part02 = "/* table07Part02 */ ";
		public const string table07Part03 = "/* table07Part03 */ ";
		public const string table07Part04 = "/* table07Part04 */ ";
		public const string table07Part05 = "/* table07Part05 */ ";
		public const string table08Part01 = "/* table08Part01 */ ";
		public const string table08Part02 = "/* table08Part02 */ ";
		public const string table08Part03 = "/* table08Part03 */ ";
		public const string table08Part04 = "/* table08Part04 */ ";
		public const string table08Part05 = "/* table08Part05 */ ";
		public const string table08Part06 = "/* table08Part06 */ ";
		public const string table08Part07 = "/* table08Part07 */ ";
		public const string table08Part08 = "/* table08Part08 */ ";
		public const string table08Part09 = "/* table08Part09 */ ";
		public const string table09Part01 = "/* table09Part01 */ ";
		public const string table09Part02 = "/* table09Part02 */ ";
		public const string table09Part03 = "/* table09Part03 */ ";
		public const string table09Part04 = "/* table09Part04 */ ";
		public const string table09Part05 = "/* table09Part05 */ ";
		public const string table09Part06 = "/* table09Part06 */ ";
		public const string table09Part07 = "/* table09Part07 */ ";
		public const string table10Part01 = "/* table10Part01 */ ";
		public const string table10Part02 = "/* table10Part02 */ ";
		public const string table10Part03 = "/* table10Part03 */ ";
		public const string table10Part04 = "/* table10Part04 */ ";
		public const string table11Part01 = "/* table11Part01 */ ";
		public const string table11Part02 = "/* table11Part02 */ ";
		public const string table11Part03 = "/* table11Part03 */ ";
		public const string table11Part04 = "/* table11Part04 */ ";
		public const string table11Part05 = "/* table11Part05 */ ";
		public const string table11Part06 = "/* table11Part06 */ ";
		public const string table11Part07 = "/* table11Part07 */ ";
		public const string table11Part08 = "/* table11Part08 */ ";
		public const string table12Part01 = "/* table12Part01 */ ";
		public const string table12Part02 = "/* table12Part02 */ ";
		public const string table12Part03 = "/* table12Part03 */ ";
		public const string table12Part04 = "/* table12Part04 */ ";
		public const string table12Part05 = "/* table12Part05 */ ";
		public const string table12Part06 = "/* table12Part06 */ ";
		public const string table12Part07 = "/* table12Part07 */ ";
		public const string table12Part08 = "/* table12Part08 */ ";
		public const string table12Part09 = "/* table12Part09 */ ";
		public const string table12Part10 = "/* table12Part10 */ ";
		public const string table12Part11 = "/* table12Part11 */ ";
		public const string table12Part12 = "/* table12Part12 */ ";
		public const string table12Part13 = "/* table12Part13 */ ";
		public const string table12Part14 = "/* table12Part14 */ ";
		public const string table13Part01 = "/* table13Part01 */ ";
		public const string table13Part02 = "/* table13Part02 */ ";
		public const string table13Part03 = "/* table13Part03 */ ";
		public const string table13Part04 = "/* table13Part04 */ ";
		public const string table13Part05 = "/* table13Part05 */ ";
		public const string table13Part06 = "/* table13Part06 */ ";
		public const string table13Part07 = "/* table13Part07 */ ";
		public const string table13Part08 = "/* table13Part08 */ ";
		public const string table13Part09 = "/* table13Part09 */ ";
		public const string table13Part10 = "/* table13Part10 */ ";
		public const string table13Part11 = "/* table13Part11 */ ";
		public const string table14Part01 = "/* table14Part01 */ ";
		public const string table14Part02 = "/* table14Part02 */ ";
		public const string table14Part03 = "/* table14Part03 */ ";
		public const string table14Part04 = "/* table14Part04 */ ";
		public const string table14Part05 = "/* table14Part05 */ ";
		public const string table14Part06 = "/* table14Part06 */ ";
		public const string table14Part07 = "/* table14Part07 */ ";
		public const string table14Part08 = "/* table14Part08 */ ";
		public const string table14Part09 = "/* table14Part09 */ ";
		public const string table14Part10 = "/* table14Part10 */ ";
		public const string table14Part11 = "/* table14Part11 */ ";
		public const string table14Part12 = "/* table14Part12 */ ";
		public const string table14Part13 = "/* table14Part13 */ ";
		public const string table14Part14 = "/* table14Part14 */ ";
		public const string table14Part15 = "/* table14Part15 */ ";
		public const string table14Part16 = "/* table14Part16 */ ";
		public const string table14Part17 = "/* table14Part17 */ ";
		public const string table14Part18 = "/* table14Part18 */ ";
		public const string table14Part19 = "/* table14Part19 */ ";
		public const string table14Part20 = "/* table14Part20 */ ";
		public const string table14Part21 = "/* table14Part21 */ ";
		public const string table14Part22 = "/* table14Part22 */ ";
		public const string table15Part01 = "/* table15Part01 */ ";
		public const string table15Part02 = "/* table15Part02 */ ";
		public const string table15Part03 = "/* table15Part03 */ ";
		public const string table15Part04 = "/* table15Part04 */ ";
		public const string table15Part05 = "/* table15Part05 */ ";
		public const string table15Part06 = "/* table15Part06 */ ";
		public const string table15Part07 = "/* table15Part07 */ ";
		public const string table15Part08 = "/* table15Part08 */ ";
		public const string table15Part09 = "/* table15Part09 */ ";
		public const string table15Part10 = "/* table15Part10 */ ";
		public const string table15Part11 = "/* table15Part11 */ ";
		public const string table15Part12 = "/* table15Part12 */ ";
		public const string table15Part13 = "/* table15Part13 */ ";
		public const string table15Part14 = "/* table15Part14 */ ";
		public const string table15Part15 = "/* table15Part15 */ ";
		public const string table15Part16 = "/* table15Part16 */ ";
		public const string table15Part17 = "/* table15Part17 */ ";
		public const string table15Part18 = "/* table15Part18 */ ";
		public const string table15Part19 = "/* table15Part19 */ ";
		public const string table15Part20 = "/* table15Part20 */ ";
		public const string table15Part21 = "/* table15Part21 */ ";
		public const string table15Part22 = "/* table15Part22 */ ";
		public const string table16Part01 = "/* table16Part01 */ ";
		public const string table16Part02 = "/* table16Part02 */ ";
		public const string table16Part03 = "/* table16Part03 */ ";
		public const string table16Part04 = "/* table16Part04 */ ";
		public const string table16Part05 = "/* table16Part05 */ ";
		public const string table16Part06 = "/* table16Part06 */ ";
		public const string table16Part07 = "/* table16Part07 */ ";
		public const string table16Part08 = "/* table16Part08 */ ";
		public const string table16Part09 = "/* table16Part09 */ ";
		public const string table17Part01 = "/* table17Part01 */ ";
		public const string table17Part02 = "/* table17Part02 */ ";
		public const string table17Part03 = "/* table17Part03 */ ";
		public const string table17Part04 = "/* table17Part04 */ ";
		public const string table17Part05 = "/* table17Part05 */ ";
		public const string table17Part06 = "/* table17Part06 */ ";
		public const string table17Part07 = "/* table17Part07 */ ";
		public const string table17Part08 = "/* table17Part08 */ ";
		public const string table17Part09 = "/* table17Part09 */ ";
		public const string table17Part10 = "/* table17Part10 */ ";
		public const string table17Part11 = "/* table17Part11 */ ";
		public const string table18Part01 = "/* table18Part01 */ ";
		public const string table18Part02 = "/* table18Part02 */ ";
		public const string table18Part03 = "/* table18Part03 */ ";
		public const string table18Part04 = "/* table18Part04 */ ";
		public const string table18Part05 = "/* table18Part05 */ ";
		public const string table18Part06 = "/* table18Part06 */ ";
		public const string table18Part07 = "/* table18Part07 */ ";
		public const string table18Part08 = "/* table18Part08 */ ";
		public const string table18Part09 = "/* table18Part09 */ ";
		public const string table18Part10 = "/* table18Part10 */ ";
		public const string table18Part11 = "/* table18Part11 */ ";
		public const string table18Part12 = "/* table18Part12 */ ";

		/// <summary>
		/// Hidden string pool: its data is not part of the sources (see GUIDE), so every accessor fails at run time.
		/// </summary>
		internal sealed class my
		{
			private static System.Text.Encoding e;
			private static byte[] h;

			internal static string bmr()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bmu()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bmv()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bmw()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bmx()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bmz()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bna()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bnb()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bnc()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string bny()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cau()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cav()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cbd()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cbe()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cgn()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string ctw()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string ctx()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cty()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string ctz()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cua()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cub()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuc()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cud()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cue()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuf()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cug()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuh()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cui()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuj()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuk()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cul()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cum()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cun()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuo()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cup()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuq()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cur()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cus()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cut()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuu()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuv()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuw()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cux()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuy()
			{
				return e.GetString(h, 0, 0);
			}

			internal static string cuz()
			{
				return e.GetString(h, 0, 0);
			}
		}
	}
}
