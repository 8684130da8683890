namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Names and texts of the SQL connection picker (CATSQLConnection): parameter keys, the
	/// provider-list file and its columns, connection-string pieces and messages. The wizard
	/// interfaces and the control event runner are nested here, so that
	/// BaseServices.Common.IWizardUserControl and Common.ControlEventRaiser name them.
	/// </summary>
	public static partial class Common
	{
		#region "Parameter keys"
		public const string XSD_PATH = "XSDPATH";
		public const string XSD_CONNECTION = "ConnectionItem";
		public const string STORE_NAME = "STORENAME";
		public const string KEY_LDAP_SERVER_PATH = "LDAPSERVERPATH";
		public const string KEY_CREATE_META_DATA_TABLES = "CREATEMETADATATABLES";
		public const string KEY_CREATE_SECURITY_TABLES = "CREATESECURITYTABLES";
		public const string KEY_CREATE_RESOURCE_TABLES = "CREATERESOURCETABLES";
		public const string RUNTIMEMODE_STANDALONE = "STANDALONE";
		#endregion

		#region "Files"
		public const string XSD_NAME = "ConnectionItem.xsd";
		public const string FILENAME_CONNECTIONSTRING = "ConnectionString.xsd";
		public const string OLEDBPROVIDERDETAIL_XML = "OLEDBProviderDetail.xml";
		#endregion

		#region "Provider list columns"
		public const string COL_CONNECTION_STRING = "ConnectionString";
		public const string COL_DATABASE_TYPE = "DatabaseType";
		public const string COL_DATABASE = "Database";
		public const string COL_STORE_NAME = "StoreName";
		public const string COL_PROVIDER_TYPE = "ProviderType";
		public const string COL_PROVIDER_VERSION = "ProviderVersion";
		public const string COL_PROVIDER_NAMESPACE = "ProviderNamespace";
		public const string COL_DRIVER_NAME = "DriverName";
		public const string COL_DBALIAS = "DBAlias";
		public const string COL_ENTRYTYPE = "EntryType";
		public const string COL_INSTALL_PROFILE = "InstallProfile";
		public const string COL_XRR_INSTALLED = "XRRInstalled";
		public const string COL_CSQL_NEXTSPROC = "CSQLNextSproc";
		public const string COL_CSQL_PREVSPROC = "CSQLPrevSproc";
		public const string COL_CSQL_DELSPROC = "CSQLDelSproc";
		public const string COL_GRANTED = "Granted";
		public const string COL_TO_SETUP = "ToSetup";
		public const string COL_XSD_PATH = "XSDPath";
		/// <summary>Column of the database list the connection test reads.</summary>
		public const string SQL_DATABASE_PARAM = "DATABASE_NAME";
		#endregion

		#region "Connection strings and types"
		/// <summary>Parts of a built connection string are joined with this and split on its characters.</summary>
		public const string DELIMITER_COMMA_GT = ";";
		/// <summary>Stands in the saved settings for the Initial Catalog part.</summary>
		public const string DELIMITER_STAROPENPAREN = "*(";
		/// <summary>Compared with lower-cased key names.</summary>
		public const string ConnectionString_InitialCatalog = "initial catalog";
		public const string MELROZO_SQLSERVER = "SQLNCLI";
		public const string MELROZO_IS_SHAREPOINT = "SharePoint";
		public const string PROVIDER_SQLOLEDB = "SQLOLEDB";
		public const string KEY_CAT_LDAP = "LDAP";
		public const string LDAP_ALL_SERVERS = "*";
		public const string LDAP_DEFAULT_DOMAIN = "";
		public const string connectionXML_dBaseType_SQL = "SQL";
		public const string CONN_TYPE_WSSDBASE = "WSS";
		public const string CONN_TYPE_DEFAULT = "Default";
		public const string DEFAULT_DBOWNER = "dbo";
		public const string DEFAULT_SCHEMA = "dbo";
		#endregion

		#region "Messages"
		public const string sCaption = "SQL Connection";
		public const string sUserInputMissing = "Please enter the server, the database and the login details.";
		public const string ERROR_INVALID_CONNECTION_STRING = "The connection string is not valid.";
		public const string ERROR_EXCEPTION = "The connection failed: ";
		#endregion
	}
}
