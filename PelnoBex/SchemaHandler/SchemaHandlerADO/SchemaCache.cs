using System;
using System.Collections;
using System.Data;
using System.IO;
using PelnoBex.BaseServices.Orchestration;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO {
	/// <summary>
	/// Process-wide static cache for the plugin. It holds per-table column, primary-key and
	/// relationship objects, plus one DataSet per XML settings file. It is never instantiated;
	/// every member is static, so all callers share the same state.
	/// </summary>
	public class SchemaCache {

#region Private Declarations

		// declarations
		private static string mAttributesDataFile = "";
		private static string mAttributesTableFile = "";
		private static string mColumnAttributesDataFile = "";
		private static string mColumnAttributesTableFile = "";
		private static string mDisplayAttributesDataFile = "";
		private static string mDisplayAttributesTableFile = "";
		private static string mDisplayTabsDataFile = "";
		private static string mDisplayTabsTableFile = "";
		private static string mDisplayTabItemsDataFile = "";
		private static string mDisplayTabItemsTableFile = "";
		private static string mEntitiesDataFile = "";
		private static string mEntitiesTableFile = "";
		private static string mEntityAttributesDataFile = "";
		private static string mEntityAttributesTableFile = "";
		private static string mEntityTypesDataFile = "";
		private static string mEntityTypesTableFile = "";
		private static string mEntityValuesDataFile = "";
		private static string mEntityValuesTableFile = "";
		private static string mExcludedTablesDataFile = "";
		private static string mExcludedTablesTableFile = "";
		private static string mMustGenerateTablesDataFile = "";
		private static string mMustGenerateTablesTableFile = "";
		private static string mTemplateHeadersDataFile = "";
		private static string mTemplateHeadersSchemaFile = "";
		private static string mMessageQueueManagerDataFile = "";
		private static string mMessageQueueManagerTableFile = "";
		private static string mArtifactsDataFile = "";
		private static string mSubSystemPacksDataFile = "";
		private static string mSubSystemPacksTableFile = "";

		/// <summary>
		/// Both flags are plain statics set from outside. This class only stores them and never
		/// resets them, not even in Clear.
		/// </summary>
		private static bool mCancel = false;
		private static bool mMetadataExtracted = false;
		private static Hashtable mHashColumns = new Hashtable();
		private static Hashtable mHashPKColumns = new Hashtable();
		private static Hashtable mHashChildRelationships = new Hashtable();
		private static Hashtable mHashParentRelationships = new Hashtable();

		/// <summary>
		/// Global Entities Repository.
		/// Contains the database's metadata at run-time.
		/// Cached to avoid re-populating the DataSet since Entities dataset will generally be static at run-time
		/// </summary>
		public static Entities GlobalEntities = null;

		/// <summary>
		/// Global SchemaReader.
		/// Contains the methods and methods for reading the metadata via ADO.Net
		/// Cached to avoid re-instating the SchemaReader.
		/// </summary>
		public static SchemaReader ADOSchemaReader = null;

        /// <summary>
        /// Dataset for Attributes.xml and Attributes.xsd
        /// </summary>
        public static DataSet dsAttributes = null;

        /// <summary>
        /// Dataset for ColumnAttributes.xml and ColumnAttributes.xsd
        /// </summary>
        public static DataSet dsColumnAttributes = null;

        /// <summary>
        /// Dataset for AttributeScreens.xml and AttributeScreens.xml
        /// </summary>
        public static DataSet dsAttributeScreens = null;

        /// <summary>
        /// Dataset for AttributeTabs.xml and AttributeTabs.xsd
        /// </summary>
        public static DataSet dsAttributeTabs = null;

        /// <summary>
        /// Dataset for AttributeTabItems.xml and AttributeTabItems.xsd
        /// </summary>
        public static DataSet dsAttributeTabItems = null;

        /// <summary>
        /// Dataset for Entities.xml and Entities.xsd
        /// </summary>
        public static DataSet dsEntities = null;

        /// <summary>
        /// Dataset for EntityAttributes.xml and EntityAttributes.xsd
        /// </summary>
        public static DataSet dsEntityAttributes = null;

        /// <summary>
        /// Dataset for EntityTypes.xml and EntityTypes.xsd
        /// </summary>
        public static DataSet dsEntityTypes = null;

        /// <summary>
        /// Dataset for EntityValues.xml and EntityValues.xsd
        /// </summary>
        public static DataSet dsEntityValues = null;

        /// <summary>
        /// Dataset for ExcludedTables.xml and ExcludedTables.xsd
        /// </summary>
        public static DataSet dsExcludedTables = null;

        /// <summary>
        /// Dataset for MustGenerateTables.xml and MustGenerateTables.xsd
        /// </summary>
        public static DataSet dsMustGenerateTables = null;

        /// <summary>
        /// Dataset for TemplateHeaders.xml and TemplateHeaders.xsd
        /// </summary>
        public static DataSet dsTemplateHeaders = null;

        /// <summary>
        /// Dataset for QueueManagers.xml and QueueManagers.xsd
        /// </summary>
        public static DataSet dsQueueManagers = null;

        /// <summary>
        /// Dataset for Artifacts.xml and Artifacts.xsd
        /// </summary>
        public static DataSet dsArtifacts = null;

        /// <summary>
        /// Dataset for SubSystemPacks.xml and SubSystemPacks.xsd
        /// </summary>
        public static DataSet dsSubSystemPacks = null;

        /// <summary>
        /// Collection of SubSystemPack that are Available to generate CRUD in UserContext
        /// e.g. Microsoft technologies CRUD
        /// </summary>
        public static ArrayList SubSystemPackArrayList = null;

		/// <summary>
		/// Protected so that no instance is created directly; all access goes through the static
		/// members.
		/// </summary>
		protected SchemaCache() {
		}

		/// <summary>
		/// Gets and sets whether the cancel button has been pressed (used to exit the metadata loading process)
		/// </summary>
		public static bool HasRequestedCancel {
			get {
				return mCancel;
			}
			set {
				mCancel = value;
			}
		}

		/// <summary>
		/// Gets and sets whether the metadata has been extracted from the database (or if it has been read from the xml file)
		/// </summary>
		public static bool HasRunMetadataExtract {
			get {
				return mMetadataExtracted;
			}
			set {
				mMetadataExtracted = value;
			}
		}

		/// <summary>
		/// Gets the Installation Directory Path from the registry
		/// </summary>
		/// <returns>full path to the installation directory</returns>
		private static string GetInstallationDirectoryPath() {
			// Lookup order for the installation folder is the registry value first, then
			// Common.DefaultInstallationDirectory when that value is empty. InitialiseXmlDataSets
			// consults the wizard parameter before calling this.
			string directoryPath = BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringValue( StringTable.Text38384L32() );
			if( directoryPath.Length == 0 ) {
				directoryPath = Common.DefaultInstallationDirectory;
			}
			return directoryPath;
		}

		/// <summary>
		/// Instantiates the Global Entities Repository
		/// This will call individual methods in sequence to build the Entities Repository, which will avoid 
		/// the need for repeatedly accessing the underlying schema
		/// </summary>
		public static void LoadGlobalEntities() {
			GlobalEntities = new Entities();
		}

		/// <summary>
		/// Initialises the Schema Reader.
		/// This will create an instance of the Schema Reader, which defines the underlying schema connection
		/// </summary>
		public static void LoadADOSchemaReader() {
			ADOSchemaReader = new SchemaReader();
		}
	   /// <summary>
	   /// Clears all the hashtables
	   /// </summary>
		public static void Clear() {
			mHashColumns.Clear();
			mHashPKColumns.Clear();
			mHashChildRelationships.Clear();
			mHashParentRelationships.Clear();
		}

		#region Cache Methods (Columns, PK Columns, Child Rels, Parent Rels)
		/// <summary>
		/// Check to see if an ADOColumns exists in Cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>Returns true if an ADOColumns exists in Cache, otherwise return false</returns>
		public static bool HasKeyCacheColumns( string connectionName, string schema, string tableName ) {
			bool returnvalue = false;
			string key;
			// The key is connection, schema and table joined by the same separator. Every
			// Has/Get/Add method below builds it identically, so a change here must be made in all
			// twelve. A null part concatenates as an empty string, so null and "" give the same
			// key. Hashtable string keys compare case-sensitively, so "Orders" and "ORDERS" are
			// separate entries.
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashColumns.Contains( key ) ) {
				returnvalue = true;
			}
			return returnvalue;
		}

		/// <summary>
		/// Returns the ADOColumns object from cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns> ADOColumns if exists in Cache (based on the key), otherwise return null</returns>
		public static ADOColumns GetCacheColumns( string connectionName, string schema, string tableName ) {
			// Returns null both when the key is absent and when null was stored under it. Use
			// HasKeyCacheColumns to tell the two apart.
			ADOColumns adoColumns = null;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashColumns.Contains( key ) ) {
				adoColumns = (ADOColumns)mHashColumns[ key ];
			}
			return adoColumns;
		}

		/// <summary>
		/// Add a key and a value of ADOColumns to the Hashtable if there is no key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <param name="adoColumns">ADOColumns object</param>
		public static void AddCacheColumns( string connectionName, string schema, string tableName, ADOColumns adoColumns ) {
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			// The first value added for a key wins; later adds for the same key are silently
			// ignored. To replace an entry, call Clear first.
			if( !mHashColumns.Contains( key ) ) {
				mHashColumns.Add( key, adoColumns );
			}
		}

		/// <summary>
		/// Check to see if an ADOColumns (primarykeys) exists in Cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>Returns true if an ADOColumns exists in Cache, otherwise return false</returns>
		public static bool HasKeyCachePKColumns( string connectionName, string schema, string tableName ) {
			bool returnvalue = false;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashPKColumns.Contains( key ) ) {
				returnvalue = true;
			}
			return returnvalue;
		}

		/// <summary>
		/// Returns the ADOColumns object from cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>ADOColumns if exists in Cache (based on the key), otherwise return null</returns>
		public static ADOColumns GetCachePKColumns( string connectionName, string schema, string tableName ) {
			ADOColumns adoColumns = null;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashPKColumns.Contains( key ) ) {
				adoColumns = (ADOColumns)mHashPKColumns[ key ];
			}
			return adoColumns;
		}

		/// <summary>
		/// Add a key and a value of ADOColumns to the Hashtable if there is no key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <param name="adoColumns">ADOColumns object</param>
		public static void AddCachePKColumns( string connectionName, string schema, string tableName, ADOColumns adoColumns ) {
			// Same first-wins rule as AddCacheColumns, but on the separate primary-key table. The
			// same key can therefore hold different objects in mHashColumns and mHashPKColumns.
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( !mHashPKColumns.Contains( key ) ) {
				mHashPKColumns.Add( key, adoColumns );
			}
		}


		/// <summary>
		/// Check to see if an ADORelationships (ChildRelationships) exists in Cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>Returns true if an ADORelationships exists in Cache, otherwise return false</returns>
		public static bool HasKeyCacheChildRelationships( string connectionName, string schema, string tableName ) {
			bool returnvalue = false;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashChildRelationships.Contains( key ) ) {
				returnvalue = true;
			}
			return returnvalue;
		}

		/// <summary>
		/// Returns the ADORelationships object from cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>ADORelationships if exists in Cache (based on the key), otherwise return null</returns>
		public static ADORelationships GetCacheChildRelationships( string connectionName, string schema, string tableName ) {
			ADORelationships adoRelationships = null;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashChildRelationships.Contains( key ) ) {
				adoRelationships = (ADORelationships)mHashChildRelationships[ key ];
			}
			return adoRelationships;
		}

		/// <summary>
		/// Add a key and a value of ADORelationships to the Hashtable if there is no key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <param name="adoRelationships">ADORelationships object</param>
		public static void AddCacheChildRelationships( string connectionName, string schema, string tableName, ADORelationships adoRelationships ) {
			// Child and parent relationships live in separate tables under the same key format.
			// Adding one never fills the other.
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( !mHashChildRelationships.Contains( key ) ) {
				mHashChildRelationships.Add( key, adoRelationships );
			}
		}


		/// <summary>
		/// Check to see if an ADORelationships (ParentRelationships) exists in Cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>Returns true if an ADORelationships exists in Cache, otherwise return false</returns>
		public static bool HasKeyCacheParentRelationships( string connectionName, string schema, string tableName ) {
			bool returnvalue = false;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashParentRelationships.Contains( key ) ) {
				returnvalue = true;
			}
			return returnvalue;
		}

		/// <summary>
		/// Returns the ADORelationships object from cache based on the given key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <returns>ADORelationships if exists in Cache (based on the key), otherwise return null</returns>
		public static ADORelationships GetCacheParentRelationships( string connectionName, string schema, string tableName ) {
			ADORelationships adoRelationships = null;
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			if( mHashParentRelationships.Contains( key ) ) {
				adoRelationships = (ADORelationships)mHashParentRelationships[ key ];
			}
			return adoRelationships;
		}

		/// <summary>
		/// Add a key and a value of ADORelationships to the Hashtable if there is no key
		/// </summary>
		/// <param name="connectionName">connection name</param>
		/// <param name="schema">schema name</param>
		/// <param name="tableName">table name</param>
		/// <param name="adoRelationships">ADORelationships object</param>
		public static void AddCacheParentRelationships( string connectionName, string schema, string tableName, ADORelationships adoRelationships ) {
			string key;
			key = connectionName + StringTable.ReadStringAt8692Len2() + schema + StringTable.ReadStringAt8692Len2() + tableName;
			// First-wins: an existing entry for this table is kept, and the new object is
			// discarded.
			if( !mHashParentRelationships.Contains( key ) ) {
				mHashParentRelationships.Add( key, adoRelationships );
			}
		}
		#endregion

		/// <summary>
		/// Added for using the Master Artifact Generation method
		/// Reads the Template Headers file of the given Template Header Directory into a single DataSet
		/// We require a single Schema or DataSet, otherwise the Generation Process will need to Open/Close Files for each SubSystemPack and Artifact 
		/// </summary>
		/// <param name="reloadDatasets">flag to indicate whether to reload</param>
		/// <param name="TemplateHeadersDir">Template Headers directory</param>
		public static void InitialiseTemplateHeadersXmlDataSets( bool reloadDatasets, string TemplateHeadersDir ) {
			// Without reload, an already loaded dsTemplateHeaders is kept and TemplateHeadersDir
			// is ignored entirely. Pass true to read from a different directory.
			if( reloadDatasets ) {
				dsTemplateHeaders = null;
			}
			// Both paths are built even when the DataSet is already loaded; they are only used on
			// the load below.
			string templateHeadersDataFile = System.IO.Path.Combine( TemplateHeadersDir, Common.cTemplateHeaderDataFileName );
			string templateHeadersSchemaFile = System.IO.Path.Combine( TemplateHeadersDir, Common.cTemplateHeaderSchemaFileName );
			if( dsTemplateHeaders == null ) {
				dsTemplateHeaders = XMLXSDWrapper.LoadDataSetFromXML( templateHeadersSchemaFile, templateHeadersDataFile );
			}
		}

		/// <summary>
		/// Indicates whether all the other XML DataSet files are loaded.
		/// </summary>
		/// <returns>returns whether all the datasets are loaded</returns>
		public static bool IsXmlDataSetLoaded() {
			// True only when all fifteen DataSets are non-null. SubSystemPackArrayList,
			// GlobalEntities and ADOSchemaReader are not part of this check. A failed load in
			// InitialiseXmlDataSets leaves at least one of them null, so this returns false
			// afterwards.
			bool result = false;
			if( ( dsAttributes != null )
				&& ( dsColumnAttributes != null )
				&& ( dsAttributeScreens != null )
				&& ( dsAttributeTabs != null )
				&& ( dsAttributeTabItems != null )
				&& ( dsEntities != null )
				&& ( dsEntityAttributes != null )
				&& ( dsEntityTypes != null )
				&& ( dsEntityValues != null )
				&& ( dsMustGenerateTables != null )
				&& ( dsTemplateHeaders != null )
				&& ( dsQueueManagers != null )
				&& ( dsExcludedTables != null )
				&& ( dsArtifacts != null )
				&& ( dsSubSystemPacks != null ) ) {
				result = true;
			}
			return result;
		}

		/// <summary>
		/// Initialise all the Datasets
		/// </summary>
		public static void ClearXmlDataSets() {
			// Nulls the references only; the files on disk are not touched. The stored file paths
			// keep their last values, so SaveDataSet can still target them after this call.
			dsAttributes = null;
			dsColumnAttributes = null;
			dsAttributeScreens = null;
			dsAttributeTabs = null;
			dsAttributeTabItems = null;
			dsEntities = null;
			dsEntityAttributes = null;
			dsEntityTypes = null;
			dsEntityValues = null;
			dsMustGenerateTables = null;
			dsTemplateHeaders = null;
			dsQueueManagers = null;
			dsExcludedTables = null;
			dsArtifacts = null;
			dsSubSystemPacks = null;
		}

		/// <summary>
		/// Load All the Datasets
		/// </summary>
		/// <param name="reloadDatasets">flag to indicate whether to reload</param>
		public static void InitialiseXmlDataSets( bool reloadDatasets ) {
			// Any exception from here on is logged and swallowed. Loading stops at the failing
			// step, so the DataSets after it stay null while the earlier ones remain loaded. A
			// later call without reload retries only the null ones.
			try {
				if( reloadDatasets ) {
					ClearXmlDataSets();
				}
				// each xml file needs 2 files - a datafile and a schemafile
				// the schemafile contains the schema that is required to enforce the data integrity
				// the datafile contains the actual data
				// these files need to be kept in sync
				// but ideally, the data in the xml data file can/should be edited via the user interface of each metadata editor
				// declarations
				string installationDirectory = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam( Common.ParamInstallDir );
				// The wizard parameter takes precedence. The registry/default lookup runs only
				// when that parameter is empty.
				if( installationDirectory.Length == 0 ) {
					installationDirectory = GetInstallationDirectoryPath();
				}

				//===========================================================================
				// General 
				//===========================================================================
				string generalDirectory = System.IO.Path.Combine( installationDirectory, Common.DataFolderName );
				// All file paths are recomputed on every call, even without reload. A changed
				// installation directory therefore redirects SaveDataSet while the cached DataSets
				// still hold data read from the old location.
				mAttributesDataFile = System.IO.Path.Combine( generalDirectory, Common.cAttributesXMLFileName );
				mAttributesTableFile = System.IO.Path.Combine( generalDirectory, Common.cAttributesXSDFileName );

				mColumnAttributesDataFile = System.IO.Path.Combine( generalDirectory,
					Common.cColumnAttributesXMLFileName );
				mColumnAttributesTableFile = System.IO.Path.Combine( generalDirectory,
					Common.cColumnAttributesXSDFileName );

				mDisplayAttributesDataFile = System.IO.Path.Combine( generalDirectory,
					Common.cAttributeScreenXMLFileName );
				mDisplayAttributesTableFile = System.IO.Path.Combine( generalDirectory,
					Common.cAttributeScreenXSDFileName );

				mDisplayTabsDataFile = System.IO.Path.Combine( generalDirectory, Common.cAttributeTabXMLFileName );
				mDisplayTabsTableFile = System.IO.Path.Combine( generalDirectory, Common.cAttributeTabXSDFileName );

				mDisplayTabItemsDataFile = System.IO.Path.Combine( generalDirectory,
					Common.cAttributeTabItemXMLFileName );
				mDisplayTabItemsTableFile = System.IO.Path.Combine( generalDirectory,
					Common.cAttributeTabItemXSDFileName );

				//===========================================================================
				// Entities 
				//===========================================================================
				string entitiesDirectory = System.IO.Path.Combine( installationDirectory, Common.EntitiesFolderName );
				mEntitiesTableFile = System.IO.Path.Combine( entitiesDirectory, Common.cEntityXSDFileName );
				mEntitiesDataFile = System.IO.Path.Combine( entitiesDirectory, Common.cEntityXMLFileName );

				mEntityAttributesTableFile = System.IO.Path.Combine( entitiesDirectory,
					Common.cEntityAttributeXSDFileName );
				mEntityAttributesDataFile = System.IO.Path.Combine( entitiesDirectory,
					Common.cEntityAttributeXMLFileName );

				mEntityTypesTableFile = System.IO.Path.Combine( entitiesDirectory, Common.cEntityTypeXSDFileName );
				mEntityTypesDataFile = System.IO.Path.Combine( entitiesDirectory, Common.cEntityTypeXMLFileName );

				mEntityValuesTableFile = System.IO.Path.Combine( entitiesDirectory, Common.cEntityValueXSDFileName );
				mEntityValuesDataFile = System.IO.Path.Combine( entitiesDirectory, Common.cEntityValueXMLFileName );

				//===========================================================================
				// Artifact Manager 
				//===========================================================================
				string artifactManagerDirectory = System.IO.Path.Combine( installationDirectory, Common.ArtifactManagerFolderName );
				mExcludedTablesDataFile = System.IO.Path.Combine( artifactManagerDirectory,
					Common.cExcludedTablesXMLFileName );
				mExcludedTablesTableFile = System.IO.Path.Combine( artifactManagerDirectory,
					Common.cExcludedTablesXSDFileName );
				mMustGenerateTablesDataFile = System.IO.Path.Combine( artifactManagerDirectory,
					Common.cMustGenerateTablesXMLFileName );
				mMustGenerateTablesTableFile = System.IO.Path.Combine( artifactManagerDirectory,
					Common.cMustGenerateTablesXSDFileName );

				//===========================================================================
				// Auto Generator 
				//===========================================================================			
				string templateHeaderDirectory = System.IO.Path.Combine( installationDirectory, Common.AutoGeneratorFolderName );
				mTemplateHeadersDataFile = System.IO.Path.Combine( templateHeaderDirectory,
					Common.cTemplateHeaderDataFileName );
				mTemplateHeadersSchemaFile = System.IO.Path.Combine( templateHeaderDirectory,
					Common.cTemplateHeaderSchemaFileName );

				//===========================================================================
				// Message Generator
				//===========================================================================			
				string messageGenerator = System.IO.Path.Combine( installationDirectory, Common.MessageGeneratorFolderName );
				mMessageQueueManagerDataFile = System.IO.Path.Combine( messageGenerator,
					Common.cMessageQueueManagerXMLFileName );
				mMessageQueueManagerTableFile = System.IO.Path.Combine( messageGenerator,
					Common.cMessageQueueManagerXSDFileName );

				//===========================================================================
				// Artifacts
				//===========================================================================			
				string artifactsDirectory = System.IO.Path.Combine( installationDirectory, Common.ArtifactsFolderName );
				mArtifactsDataFile = System.IO.Path.Combine( artifactsDirectory,
					Common.cArtifactsXMLFileName );

				//===========================================================================
				// Initialise Common DataSets used by both Auto and Message Generators (cache of the XML datasets)
				//===========================================================================
				if( dsAttributes == null ) {
					dsAttributes = XMLXSDWrapper.LoadDataSetFromXML(mAttributesTableFile, mAttributesDataFile);
				}
				if( dsColumnAttributes == null ) {
					dsColumnAttributes = XMLXSDWrapper.LoadDataSetFromXML(mColumnAttributesTableFile,
						mColumnAttributesDataFile);
				}
				if( dsAttributeScreens == null ) {
					dsAttributeScreens = XMLXSDWrapper.LoadDataSetFromXML(mDisplayAttributesTableFile,
						mDisplayAttributesDataFile);
				}
				if( dsAttributeTabs == null ) {
					dsAttributeTabs = XMLXSDWrapper.LoadDataSetFromXML(mDisplayTabsTableFile, mDisplayTabsDataFile);
				}
				if( dsAttributeTabItems == null ) {
					dsAttributeTabItems = XMLXSDWrapper.LoadDataSetFromXML(mDisplayTabItemsTableFile,
						mDisplayTabItemsDataFile);
				}
				if( dsEntities == null ) {
					dsEntities = XMLXSDWrapper.LoadDataSetFromXML(mEntitiesTableFile, mEntitiesDataFile);
				}
				if( dsEntityAttributes == null ) {
					dsEntityAttributes = XMLXSDWrapper.LoadDataSetFromXML(mEntityAttributesTableFile,
						mEntityAttributesDataFile);
				}
				if( dsEntityTypes == null ) {
					dsEntityTypes = XMLXSDWrapper.LoadDataSetFromXML(mEntityTypesTableFile, mEntityTypesDataFile);
				}
				if( dsEntityValues == null ) {
					dsEntityValues = XMLXSDWrapper.LoadDataSetFromXML(mEntityValuesTableFile, mEntityValuesDataFile);
				}
				if( dsExcludedTables == null ) {
					dsExcludedTables = XMLXSDWrapper.LoadDataSetFromXML(mExcludedTablesTableFile,
						mExcludedTablesDataFile);
				}
				if( dsMustGenerateTables == null ) {
					dsMustGenerateTables = XMLXSDWrapper.LoadDataSetFromXML(mMustGenerateTablesTableFile,
						mMustGenerateTablesDataFile);
				}
				//===========================================================================
				// Added for Code Generator using Templates
				//===========================================================================
				if( dsTemplateHeaders == null ) {
					dsTemplateHeaders = XMLXSDWrapper.LoadDataSetFromXML(mTemplateHeadersSchemaFile,
						mTemplateHeadersDataFile);
				}
				if( dsQueueManagers == null ) {
					dsQueueManagers = XMLXSDWrapper.LoadDataSetFromXML(mMessageQueueManagerTableFile,
						mMessageQueueManagerDataFile);
				}

                //===========================================================================
                // Added for Artifact Management
                //===========================================================================
                if (dsArtifacts == null)
                {
                    // Unlike the other DataSets, this one comes from an Artifacts object built on
                    // mArtifactsDataFile rather than from an XSD/XML pair. No schema path is
                    // stored for it, and SaveDataSet has no branch for it.
                    Artifacts arts = new Artifacts(mArtifactsDataFile);
                    // Cache Artifacts Dataset (the stored procedure/function manager wizard)
                    dsArtifacts = arts.dsArtifacts;
                }

                //===========================================================================
                // Added for CRUD Manager
                //===========================================================================			
                // CRUD Manager
                string subSystemPacksFolder = System.IO.Path.Combine(installationDirectory, Common.SubSystemPacksFolderName);
                mSubSystemPacksDataFile = System.IO.Path.Combine(subSystemPacksFolder,
                    Common.cSubSystemPacksXMLFileName);
                mSubSystemPacksTableFile = System.IO.Path.Combine(subSystemPacksFolder,
                    Common.cSubSystemPacksXSDFileName);
                // The pack paths are set before this check, so SaveDataSet can find them even when
                // the DataSet was already cached.
                if (dsSubSystemPacks == null)
                {
                    dsSubSystemPacks = XMLXSDWrapper.LoadDataSetFromXML(mSubSystemPacksTableFile, mSubSystemPacksDataFile);
                    // Populate the Global Variable for CRUD UserRoles									
                    if (dsAttributes != null)
                    {
                        PopulateUserRoleParameters();
                    }
                }
			} catch( Exception ex ) {
				BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( ex );
			}
		}

		/// <summary>
		/// Extracts the UserRole parameters for display
		/// </summary>
		private static void PopulateUserRoleParameters() {
			// Declarations
			string attributeName = "";
			string securityRoles = "";
			// This is the sole point in the PELNOBEX tool which loads attributes from an XML or directly into the dataset
			// This means we have the global dsAttributes loaded, so we need to check each record if it has SchemaSecurityRoles

			try {
				// A read-only view over the attribute table. Rows are filtered to those with
				// security roles and sorted by the name column.
				DataView attrDataView = new DataView(); //to view the Attributes.xml
				attrDataView.Table = dsAttributes.Tables[0];
				attrDataView.AllowDelete = false;
				attrDataView.AllowEdit = false;
				attrDataView.AllowNew = false;
				attrDataView.RowFilter = Common.filterSchemaSecurityRoles; // SchemaSecurityRoles is Empty/Not Null
				attrDataView.Sort = StringTable.Text1340L26();
				foreach( DataRowView attrDataRowView in attrDataView ) {
					attributeName = attrDataRowView[ StringTable.Text1340L26() ].ToString();
					securityRoles = attrDataRowView[ StringTable.Text6976L24() ].ToString();
					// Rows whose role value converts to an empty string are skipped even if the
					// filter let them through; DBNull converts to empty.
					if( securityRoles.Length != 0 ) {
						// Append the Global Parameters File only if not Null												
						if(
							!BaseServices.Parameters.ParamCache.GlobalWizardParams.CustomParamExists(
								attributeName ) ) {
							BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(
								attributeName, securityRoles );
						}
					}
				}
			} catch( Exception ex ) {
				BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( ex );
			}
		}

		/// <summary>
		/// Saves the given the actual DataSet based on the FileName
		/// FilaName consists of Xml and Xsd extensions.
		/// </summary>
		/// <param name="FileName">FileName of the dataset</param>
		public static void SaveDataSet( string FileName ) {
			// To be Used when writing via a File Save Menu

			// lower
			FileName = FileName.ToLower();
			// get schema based on filename
			try {
				if( FileName == Common.cAttributesFileKey ) {
					// Both conditions must hold. Before the first InitialiseXmlDataSets call the
					// path is still empty, so the save is a silent no-op. WriteXml writes data
					// only; the matching XSD file is never rewritten here.
					if( ( dsAttributes != null ) && ( mAttributesDataFile.Length != 0 ) ) {
						dsAttributes.WriteXml( mAttributesDataFile );
					}
				} else if( FileName == Common.cColumnAttributesFileKey ) {
					if( ( dsColumnAttributes != null ) && ( mColumnAttributesDataFile.Length != 0 ) ) {
						dsColumnAttributes.WriteXml( mColumnAttributesDataFile );
					}
				} else if( FileName == Common.cAttributeScreenFileKey ) {
					if( ( dsAttributeScreens != null ) && ( mDisplayAttributesDataFile.Length != 0 ) ) {
						dsAttributeScreens.WriteXml( mDisplayAttributesDataFile );
					}
				} else if( FileName == Common.cAttributeTabFileKey ) {
					if( ( dsAttributeTabs != null ) && ( mDisplayTabsDataFile.Length != 0 ) ) {
						dsAttributeTabs.WriteXml( mDisplayTabsDataFile );
					}
				} else if( FileName == Common.cAttributeTabItemFileKey ) {
					if( ( dsAttributeTabItems != null ) && ( mDisplayTabItemsDataFile.Length != 0 ) ) {
						dsAttributeTabItems.WriteXml( mDisplayTabItemsDataFile );
					}
				} else if( FileName == Common.cEntityFileKey ) {
					if( ( dsEntities != null ) && ( mEntitiesDataFile.Length != 0 ) ) {
						dsEntities.WriteXml( mEntitiesDataFile );
					}
				} else if( FileName == Common.cEntityAttributeFileKey ) {
					if( ( dsEntityAttributes != null ) && ( mEntityAttributesDataFile.Length != 0 ) ) {
						dsEntityAttributes.WriteXml( mEntityAttributesDataFile );
					}
				} else if( FileName == Common.cEntityTypeFileKey ) {
					if( ( dsEntityTypes != null ) && ( mEntityTypesDataFile.Length != 0 ) ) {
						dsEntityTypes.WriteXml( mEntityTypesDataFile );
					}
				} else if( FileName == Common.cEntityValueFileKey ) {
					if( ( dsEntityValues != null ) && ( mEntityValuesDataFile.Length != 0 ) ) {
						dsEntityValues.WriteXml( mEntityValuesDataFile );
					}
				} else if( FileName == Common.cExcludedTablesFileKey ) {
					if( ( dsExcludedTables != null ) && ( mExcludedTablesDataFile.Length != 0 ) ) {
						dsExcludedTables.WriteXml( mExcludedTablesDataFile );
					}
				} else if( FileName == Common.cMustGenerateTablesFileKey ) {
					if( ( dsMustGenerateTables != null ) && ( mMustGenerateTablesDataFile.Length != 0 ) ) {
						dsMustGenerateTables.WriteXml( mMustGenerateTablesDataFile );
					}
				} else if( FileName == Common.cSubSystemPacksFileKey && dsSubSystemPacks != null &&
					mSubSystemPacksDataFile.Length != 0 ) {
					dsSubSystemPacks.WriteXml( mSubSystemPacksDataFile );
				}
			} catch( Exception ex ) {
				BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( ex );
			}
		}
		#endregion
	}
}
