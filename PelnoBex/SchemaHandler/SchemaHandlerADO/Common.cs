/*
 * Gathers the string constants that name the installation folder and its subfolders, the XML data
 * files with their XSD schemas, and the lookup keys of those files. It also holds a row filter for
 * security roles and the keys of the role parameters. Most data sets come as a triple: a key, an
 * XML file and an XSD file that share one base name. Template headers and the message queue
 * manager have no key, and artifacts have an XML file only.
 */
namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Folder, file and key names of the schema cache's XML data sets and the role parameters.
	/// </summary>
	public static class Common
	{
		/// <summary>
		/// Being const, each value here is compiled into the code of its callers, so those callers
		/// must be rebuilt after any change.
		/// </summary>
		public const string DefaultInstallationDirectory = "PelnoBex";
		public const string ParamInstallDir = "InstallDir";

		public const string DataFolderName = "Data";
		public const string EntitiesFolderName = "Entities";
		public const string ArtifactManagerFolderName = "ArtifactManager";
		public const string AutoGeneratorFolderName = "AutoGenerator";
		public const string MessageGeneratorFolderName = "MessageGenerator";
		public const string ArtifactsFolderName = "Artifacts";
		public const string SubSystemPacksFolderName = "SubSystemPacks";

		/// <summary>
		/// Keep each key and its two file names on the same base name when adding a data set, as in
		/// Entity, Entity.xml and Entity.xsd.
		/// </summary>
		public const string cAttributesFileKey = "Attributes";
		public const string cAttributesXMLFileName = "Attributes.xml";
		public const string cAttributesXSDFileName = "Attributes.xsd";
		public const string cColumnAttributesFileKey = "ColumnAttributes";
		public const string cColumnAttributesXMLFileName = "ColumnAttributes.xml";
		public const string cColumnAttributesXSDFileName = "ColumnAttributes.xsd";
		public const string cAttributeScreenFileKey = "AttributeScreen";
		public const string cAttributeScreenXMLFileName = "AttributeScreen.xml";
		public const string cAttributeScreenXSDFileName = "AttributeScreen.xsd";
		public const string cAttributeTabFileKey = "AttributeTab";
		public const string cAttributeTabXMLFileName = "AttributeTab.xml";
		public const string cAttributeTabXSDFileName = "AttributeTab.xsd";
		public const string cAttributeTabItemFileKey = "AttributeTabItem";
		public const string cAttributeTabItemXMLFileName = "AttributeTabItem.xml";
		public const string cAttributeTabItemXSDFileName = "AttributeTabItem.xsd";
		public const string cEntityFileKey = "Entity";
		public const string cEntityXMLFileName = "Entity.xml";
		public const string cEntityXSDFileName = "Entity.xsd";
		public const string cEntityAttributeFileKey = "EntityAttribute";
		public const string cEntityAttributeXMLFileName = "EntityAttribute.xml";
		public const string cEntityAttributeXSDFileName = "EntityAttribute.xsd";
		public const string cEntityTypeFileKey = "EntityType";
		public const string cEntityTypeXMLFileName = "EntityType.xml";
		public const string cEntityTypeXSDFileName = "EntityType.xsd";
		public const string cEntityValueFileKey = "EntityValue";
		public const string cEntityValueXMLFileName = "EntityValue.xml";
		public const string cEntityValueXSDFileName = "EntityValue.xsd";
		public const string cExcludedTablesFileKey = "ExcludedTables";
		public const string cExcludedTablesXMLFileName = "ExcludedTables.xml";
		public const string cExcludedTablesXSDFileName = "ExcludedTables.xsd";
		public const string cMustGenerateTablesFileKey = "MustGenerateTables";
		public const string cMustGenerateTablesXMLFileName = "MustGenerateTables.xml";
		public const string cMustGenerateTablesXSDFileName = "MustGenerateTables.xsd";
		/// <summary>
		/// These two files have no key constant.
		/// </summary>
		public const string cTemplateHeaderDataFileName = "TemplateHeaders.xml";
		public const string cTemplateHeaderSchemaFileName = "TemplateHeaders.xsd";
		public const string cMessageQueueManagerXMLFileName = "MessageQueueManager.xml";
		public const string cMessageQueueManagerXSDFileName = "MessageQueueManager.xsd";
		/// <summary>
		/// Only an XML name is given here, with no XSD or key.
		/// </summary>
		public const string cArtifactsXMLFileName = "Artifacts.xml";
		public const string cSubSystemPacksFileKey = "SubSystemPacks";
		public const string cSubSystemPacksXMLFileName = "SubSystemPacks.xml";
		public const string cSubSystemPacksXSDFileName = "SubSystemPacks.xsd";

		/// <summary>attribute rows that carry security roles</summary>
		public const string filterSchemaSecurityRoles = "SchemaSecurityRoles IS NOT NULL AND SchemaSecurityRoles <> ''";

		/// <summary>
		/// Names under which role lists are kept. The filter above is a DataColumn expression and
		/// needs both tests, since an empty string is not NULL.
		/// </summary>
		public const string DatabaseRolesKey = "DatabaseRoles";
		public const string DefaultRolesKey = "DefaultRoles";
		public const string DefaultOwnerRolesKey = "DefaultOwnerRoles";
	}
}
