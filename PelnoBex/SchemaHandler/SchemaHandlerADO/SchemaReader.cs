/*
 * Loads the table, column and relationship schema of the OLE DB connections listed in the global
 * wizard parameters into the shared Tables collection. It then fills tables, columns and
 * relationships with custom parameters, drawing on an XML metadata file, attribute defaults in
 * SchemaCache, an optional data-dictionary connection and fixed rules such as lookups for
 * single-column foreign keys and date controls. Most fill steps write a key only when it is
 * absent, so values already present are kept. A second path writes the results through a separate
 * OLE DB connection: attribute definitions, table and column metadata, and a CAT menu rebuilt
 * recursively from the entity data set. Most methods catch their exceptions, publish them through
 * ExceptionLogger and return an empty, false or null result instead of throwing.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.MetaData;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.SchemaReader;
using PelnoBex.BaseServices.SQLRepository;
using PelnoBex.BaseServices.TextManipulation;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
    {
    public partial class SchemaReader : BaseSchemaReader
	{
		#region Variables

        /// <summary>
        /// Shared schema collection that almost every method reads. LoadSchemaTables,
        /// LoadSchemaRowTables and ReadSchemaFromTreeview each replace it with a new ADOTables
        /// instance, so a reference taken before such a call keeps pointing at the old collection.
        /// </summary>
        public ADOTables Tables;

        /// <summary>
        /// Names of table-level attributes read from SchemaCache.dsAttributes in Text1340L26 order.
        /// Null means not built yet; it is set back to null whenever the XML data sets are
        /// reloaded, so the next use rebuilds it from the fresh data.
        /// </summary>
        private ArrayList aSimpleMeta;
        /// <summary>
        /// Names of column-level attributes, built and reset under the same rules as aSimpleMeta
        /// but from a different row filter.
        /// </summary>
        private ArrayList aSimpleAttribute;

		#endregion

		/// <summary>
		/// The constructor does no setup, so Tables stays null until one of the schema loading
		/// methods assigns it; any method that loops over Tables must run after such a load.
		/// </summary>
		internal SchemaReader()
			{
			}

		/// <summary>
		/// Reads an XML file serialized from the Database type and copies names from matching
		/// tables and columns into their custom parameters, then fills relationship names. A key
		/// that a table or column already holds is never overwritten, so parameters set before this
		/// call take precedence over the file.
		/// </summary>
		internal void ApplyDatabaseFile(string strMetadataXml)
			{
			try
				{
				Database database = null;

				//If the Xml file containing the metadata details exist then read it
				if (File.Exists(strMetadataXml))
					{
                    // A read or deserialization failure is logged and returns immediately, so
                    // InitialiseRelationships is skipped in that case, just as it is when the file
                    // does not exist; only failures inside the table loop below still reach it.
                    try
                        {
				        Stream stream = null;
				        XmlSerializer xmlserializer = new XmlSerializer(typeof (Database));

                        //Read from the XML file
                        stream = File.Open(strMetadataXml, FileMode.Open, FileAccess.Read);
                        database = (Database) xmlserializer.Deserialize(stream);
                        stream.Close();
                        }
                    catch (Exception ex)
                        {
                        ExceptionLogger.PublishCATException(ex);
                        return;
                        }
					}
                else
                    {
                    //The Xml file does not exist so quit
                    return;
                    }

                //Loop through all the tables
				foreach (ADOTable adotable in Tables)
					{
					//Check if we can find a matching table
					string strTable = adotable.Schema + StringTable.ReadStringAt272Len2() + adotable.TableName;
					// Tables are matched by schema, the ReadStringAt272Len2 separator and table
					// name, the same composition PopulateTableComboBox uses for qualified names. A
					// null result skips that table and all of its columns.
					DatabaseTable databasetable = database[strTable];
					if (databasetable != null)
						{
                        //Table Name
                        if (! adotable.CustomParamExists(StringTable.ReadText16428Len28()))
                            {
						    // A null Member writes nothing, leaving the key absent so a later fill
						    // step can still supply it.
						    if (databasetable.Member != null)
							    {
							    adotable.AddCustomParam(StringTable.ReadText16428Len28(), databasetable.Member);
                                }
                            }
                        //If a database type name exists, then save it
                        if (! adotable.CustomParamExists(StringTable.DatabaseTypeNameKey()))
                            {
                            // As with the member name, the DatabaseTypeName is copied only when
                            // the file provides one and the table does not already carry the key.
                            if (databasetable.DatabaseTypeName != null)
                                {
                                adotable.AddCustomParam(StringTable.DatabaseTypeNameKey(), databasetable.DatabaseTypeName);
                                }
                            }

					    // Columns are matched by name through GetColumn on the matched file table;
					    // columns of tables without a match in the file are left untouched.
					    foreach (ADOColumn adocolumn in adotable.Columns)
						    {
						    //Check if we can find a matching column
						    DatabaseTableTypeColumn databasecolumn = databasetable.GetColumn(adocolumn.ColumnName);
						    // A column that already carries the DatabaseTypeNameKey parameter
						    // keeps it even when the file has a matching column.
						    if (! adocolumn.CustomParamExists(StringTable.DatabaseTypeNameKey()) && databasecolumn != null)
							    {
							    // The key written is DatabaseTypeNameKey, and the value stored
							    // under it is the matched column's Member.
							    if (databasecolumn.Member != null)
								    {
                                    //If so save it as the custom attribute to be used eventually
								    adocolumn.AddCustomParam(StringTable.DatabaseTypeNameKey(), databasecolumn.Member);
                                    }
                                }
                            }
                        }
					}
                }
            catch (Exception ex)
                {
                // An exception inside the table loop is logged, and the method still continues to
                // InitialiseRelationships.
                ExceptionLogger.PublishCATException(ex);
                }

            //Now find if we have any relationship names stored
            InitialiseRelationships();
            }

        /// <summary>
        /// Asks every child and parent relationship of every loaded table to fill its
        /// data-dictionary name. A single exception stops the remaining relationships and is only
        /// logged.
        /// </summary>
        internal void InitialiseRelationships()
            {
            try
                {
                foreach (ADOTable adotable in Tables)
                    {
                    //Loop through all the child relationships
                    foreach (ADORelationship adorelationship in adotable.ChildRelationships)
                        {
                        //Populate the name
                        adorelationship.DataDictionaryRelationshipName();
                        }
                    foreach (ADORelationship adorelationship in adotable.ParentRelationships)
                        {
                        //Populate the name
                        adorelationship.DataDictionaryRelationshipName();
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Passing null as the selection makes the enrichment loop over every table in Tables
        /// instead of one.
        /// </summary>
        internal void LoadAllTables()
			{
			//We can look up the data dictionary live on the table and column names, as well as retrieve the textual descriptions of columns.
			LoadSelectedMetadata(null);
			}

		/// <summary>
		/// Decides whether a data-dictionary connection is used, then passes it, or null, to the
		/// enrichment of either the selected table or all tables. Only the path where the registry
		/// connection type equals Text462L2 and a non-empty connection string is stored yields a
		/// connection; every other path passes null.
		/// </summary>
		internal void LoadSelectedMetadata(ADOSelectedItem selecteditem)
			{
			//We can look up the data dictionary live on the table and column names, as well as retrieve the textual descriptions of columns.
			try
				{
				// The same ReadText19258Len44 parameter becomes blnCheckForData inside the
				// per-table enrichment, so switching it off skips both the connection and the
				// dictionary lookups.
				bool blnNeedsConnection = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText19258Len44(), false);

				if (! blnNeedsConnection)
					{
					//We do not want to use a data dictionary so do not open a connection to the data dictionary
					EnrichWithDataDictionaryResults(null, selecteditem);
					}
				else
					{
					//Default to using the database if there are no parameters holding the path to the database
					string strConnectionType = RegistryAccessor.GetLocalMachineStringValueWithDefault(StringTable.ReadText23644Len42(), StringTable.Text462L2());
					// A missing registry value defaults to Text462L2, so when the setting is
					// absent the connection branch is taken.
					if (strConnectionType == StringTable.Text462L2())
						{
                        string strConnectionString = RegistryAccessor.GetLocalMachineStringValueWithDefault(StringTable.ReadText33114Len68(), "");
                        // An empty stored string counts as no connection configured and falls back
                        // to enrichment without a connection.
                        if (strConnectionString != "")
                            {
                            //Yes there is something stored in the slot
                            using (OleDbConnection connection = new OleDbConnection(strConnectionString))
                                {
                                // The connection stays open for the whole enrichment and is
                                // disposed by the using block afterwards. If Open throws, the
                                // outer catch logs it and no table is enriched in that call.
                                connection.Open();

                                EnrichWithDataDictionaryResults(connection, selecteditem);
                                }
                            }
                        else
                            {
                            //Not connected to the Data Dictionary in this call
                            EnrichWithDataDictionaryResults(null, selecteditem);
                            }
						}
					else
						{
						//Not connected to the Data Dictionary in this call
						EnrichWithDataDictionaryResults(null, selecteditem);
						}
					}
				}
			catch (Exception ex)
				{
				ExceptionLogger.PublishCATException(ex);
				}
			}

        /// <summary>
        /// Makes sure the cached attribute name lists match the current XML data sets, then
        /// enriches either the one table named by selecteditem or every table in Tables, all with
        /// the same connection argument.
        /// </summary>
        private void EnrichWithDataDictionaryResults(OleDbConnection ConnectionToUse, ADOSelectedItem selecteditem)
            {
            //We can look up the data dictionary live on the table and column names, as well as retrieve the textual descriptions of columns.
            try
                {
				// Reloading the XML data sets makes both name lists stale, so they are nulled here
				// and rebuilt by the checks below from the new data.
				if (! SchemaCache.IsXmlDataSetLoaded())
					{
					SchemaCache.InitialiseXmlDataSets(true);

					aSimpleMeta = null;
					aSimpleAttribute = null;
					}

                // The lists are built lazily and reused across calls until the next reload of the
                // XML data sets.
                if (aSimpleMeta == null)
                    {
                    LoadSimpleMeta();
                    }

				if (aSimpleAttribute == null)
					{
					LoadSimpleAttribute();
					}

                if (selecteditem != null)
                    {
                    //We only want to retrieve the results for a specific table
                    ADOTable adotable = Tables[selecteditem.ConnectionName, selecteditem.SchemaName, selecteditem.TableName];
                    // Only the selected table is enriched in this branch; the other tables in
                    // Tables keep their parameters as they are.
                    EnrichWithDataDictionaryResults(ConnectionToUse, adotable);
                    }
                else
                    {
		            //Loop through the tables
                    foreach (ADOTable adotable in Tables)
                        {
                        // Each table is enriched independently; an exception inside one table's
                        // enrichment is logged there and the loop moves on to the next table.
                        EnrichWithDataDictionaryResults(ConnectionToUse, adotable);
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Fills one table and its columns and relationships with custom parameters in a fixed
        /// order: table attributes, column attributes, table description, relationship names, child
        /// relationship settings, lookups for single-column foreign keys, required flags,
        /// auto-increment settings, date controls and column descriptions. Most steps write a key
        /// only when it is absent. An exception stops the remaining steps for this table and is
        /// logged here.
        /// </summary>
        private void EnrichWithDataDictionaryResults(OleDbConnection ConnectionToUse, ADOTable adotable)
            {
            try
                {
                //Get various parameters
                bool blnConvertCamelCaseText = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText12448Len28(), false);
                bool blnConvertUnderscoreText = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText17782Len30(), false);
                bool blnCapitaliseText = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText1118Len20(), false);
                bool blnCheckForData = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText19258Len44(), false);
                bool blnRemoveTrailingTag = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText20218Len36(), false);

                // Without a connection there is nothing to query, so dictionary lookups for both
                // the table and column descriptions are turned off whatever the parameter says.
                if (ConnectionToUse == null)
                    {
                    blnCheckForData = false;
                    }

                //Now we deal with the Table Attributes ##########################################
                //Loop through the simple meta
                foreach (string strSimpleMeta in aSimpleMeta)
                    {
                    // The Text5460L22 attribute is skipped because the description step further
                    // down fills it from the data dictionary or from the text conversions.
                    if (strSimpleMeta != StringTable.Text5460L22())
                        {
                        //Default to using the actual attribute
                        string strValue = "";

                        // A read-only view over the first table of SchemaCache.dsAttributes,
                        // filtered to the rows of this one table-level attribute.
                        DataView dvAttributes = new DataView();
                        dvAttributes.Table = SchemaCache.dsAttributes.Tables[0];
                        dvAttributes.AllowDelete = false;
                        dvAttributes.AllowEdit = false;
                        dvAttributes.AllowNew = false;
                        dvAttributes.RowFilter = StringTable.ReadText39946Len92() + strSimpleMeta + StringTable.ReadStringAt838Len2();
                        dvAttributes.Sort = StringTable.Text1340L26();
                        // If several rows match, the value from the last row in Text1340L26 order
                        // is kept; with no matching row the empty default is stored.
                        foreach (DataRowView rv in dvAttributes)
                            {
                            strValue = rv[StringTable.Text6976L24()].ToString();
                            }

                        // An existing table parameter is never replaced by the attribute default.
                        if (! adotable.CustomParamExists(strSimpleMeta))
                            {
                            adotable.AddCustomParam(strSimpleMeta, strValue);
                            }
                        }
                    }

                //Now the Column Attributes ##########################################
                //Loop through the columns
                foreach (string strSimpleAttribute in aSimpleAttribute)
                    {
                    // As for table attributes, Text5460L22 is left to the column description step
                    // at the end of this method.
                    if (strSimpleAttribute != StringTable.Text5460L22())
                        {
                        //Default to using the actual attribute
                        string strValue = "";

                        //We need a flag that says whether to use the column name instead of the attribute / Data Dictionary
                        bool blnUseColumnName = false;

                        DataView dvAttributes = new DataView();
                        dvAttributes.Table = SchemaCache.dsAttributes.Tables[0];
                        dvAttributes.AllowDelete = false;
                        dvAttributes.AllowEdit = false;
                        dvAttributes.AllowNew = false;
                        dvAttributes.RowFilter = StringTable.ColumnAttributeFilterPrefix() + strSimpleAttribute + StringTable.ReadStringAt838Len2();
                        dvAttributes.Sort = StringTable.Text1340L26();
                        foreach (DataRowView rv in dvAttributes)
                            {
                            strValue = rv[StringTable.Text6976L24()].ToString();
                            // The flag is cast straight to bool, so the UseColumnNameColumn value
                            // must be a boolean in every matching row; as with the value, the last
                            // matching row decides.
                            blnUseColumnName = (bool) rv[StringTable.UseColumnNameColumn()];
                            }

                        // The same attribute default goes to every column of the table that lacks
                        // the key, unless the flag asks for a value chosen by the column's data
                        // type.
                        foreach (ADOColumn column in adotable.Columns)
                            {
                            //Now only add a custom attribute if it doesn't already exist
                            if (! column.CustomParamExists(strSimpleAttribute))
                                {
                                // When the attribute is flagged to use the column name, the value
                                // is replaced per column data type from the column attribute set;
                                // a data type without a row keeps the attribute's own value.
                                string strColumnValue = strValue;
                                if (blnUseColumnName)
                                    {
                                    string strDataType = column.DataType;
                                    string strDataTypeOut = "";
                                    SwapInLookupDataTypeFromDataTable(strSimpleAttribute, strDataType, ref strDataTypeOut, ref strColumnValue);
                                    }

                                column.AddCustomParam(strSimpleAttribute, strColumnValue);
                                }
                            }
                        }
                    }

                //Now we deal with the Table Attributes created with a Description or Data Dictionary ##########################################
                if (! adotable.CustomParamExists(StringTable.Text5460L22()))
                    {
                    // Starts from the raw table name. A data-dictionary hit replaces it verbatim
                    // and skips the conversions; otherwise the enabled conversions run in this
                    // order: camel-case split, underscore split, proper case.
                    string strTableName = adotable.TableName;
                    bool blnDoNotUseDataDictionary = true;

                    //Check if we are allowed to check for physical data
                    if (blnCheckForData)
                        {
                        //Check the data dictionary for a name
                        DataRow dr = DataDictionaryBusiness.Load(ConnectionToUse, strTableName);
                        // A null row means the dictionary has no entry for this name, which falls
                        // back to the conversions below.
                        if (dr != null)
                            {
                            strTableName = dr[StringTable.Text5460L22()].ToString();
                            blnDoNotUseDataDictionary = false;
                            }
                        }

                    if (blnDoNotUseDataDictionary)
                        {
                        //Apply the system defaults
                        if (blnConvertCamelCaseText)
                            {
                            strTableName = TextManipulator.CamelCaseSplit(strTableName);
                            }
                        if (blnConvertUnderscoreText)
                            {
                            strTableName = TextManipulator.UnderscoreSplit(strTableName);
                            }
                        if (blnCapitaliseText)
                            {
                            strTableName = TextManipulator.ProperCase(strTableName);
                            }
                        }

                    //One way or the other, save the description
                    adotable.AddCustomParam(StringTable.Text5460L22(), strTableName);
                    }

                //Now create the Relationship details
                //If a table doesn't have a relationship name then create one here
                string strPostFix = StringTable.RelationshipNamePrefix() + ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.AppPathKey(), "");
                // An empty string counts as missing, so a stored blank name is replaced too. Both
                // the relationship name and the reverse name receive the same value,
                // RelationshipNamePrefix followed by the AppPathKey parameter, or the prefix alone
                // when that parameter is absent.
                if (adotable.FindCustomParamWithDefault(StringTable.RelationshipNameKey(), "").Length == 0)
                    {
                    adotable.AddCustomParam(StringTable.RelationshipNameKey(), strPostFix);
                    }
                if (adotable.FindCustomParamWithDefault(StringTable.ReverseNameKey(), "").Length == 0)
                    {
                    adotable.AddCustomParam(StringTable.ReverseNameKey(), strPostFix);
                    }

                //Now create the Select Property for each child relationship
                foreach (ADORelationship adorelationship in adotable.ChildRelationships)
                    {
                    // A child relationship whose Text12216L36 parameter is empty gets a
                    // RelationshipDomain built from it and saved before the check for a child
                    // table without keys or columns.
                    string strSelect = adorelationship.FindCustomParamWithDefault(StringTable.Text12216L36(), "");
                    if (strSelect.Length == 0)
                        {
                        RelationshipDomain relationshipdomain = new RelationshipDomain(adorelationship);
                        relationshipdomain.SaveParameters();
                        }

                    //See if the child table has any columns or primary keys, if not, most likely a view. If so we need to make the nodes not useful
                    //since the reader will go into an infinite loop. This applies to ADO only.
                    if (adorelationship.FKTable.PKColumns.Count == 0 || adorelationship.FKTable.Columns.Count == 0)
                        {
                        //Check for a previously existing Relationship Name
                        strSelect = adorelationship.FindCustomParamWithDefault(StringTable.Text12216L36(), "");

                        // The four switch-off settings are written only when the Text12216L36
                        // parameter now holds a value, through a fresh RelationshipDomain that is
                        // saved at once; relationships with the parameter still empty are left to
                        // the next loop.
                        if (strSelect.Length != 0)
                            {
                            //We have to set some custom parameters to shut the node links off. When we refresh, the parameters will be overwritten again.
                            //Save parameters for the child relationship domain
                            RelationshipDomain relationshipdomain = new RelationshipDomain(adorelationship);
                            relationshipdomain.RelationshipSelect = false;
                            relationshipdomain.RelationshipChildCollection = false;
                            relationshipdomain.RelationshipParentReference = false;
                            relationshipdomain.RelationshipChildTabControl = StringTable.ReadStringAt11468Len20();
                            relationshipdomain.SaveParameters();
                            }
                        }
                    }
                //Save the child relationship parameters that are still missing
                foreach (ADORelationship adorelationship in adotable.ChildRelationships)
                    {
                    // This second pass covers relationships whose Text12216L36 parameter is still
                    // empty after the loop above, giving each one a saved RelationshipDomain.
                    string strSelectRelationshipName = adorelationship.FindCustomParamWithDefault(StringTable.Text12216L36(), "");
                    if (strSelectRelationshipName.Length == 0)
                        {
                        //Save parameters for the child relationship domain
                        RelationshipDomain relationshipdomain = new RelationshipDomain(adorelationship);
                        relationshipdomain.SaveParameters();
                        }
                    }

                //Default the foreign key columns to a lookup on the parent table
                foreach (ADORelationship adorelationship in adotable.ParentRelationships)
                    {
                    //Get the relevant columns
                    if (adorelationship.RelationshipColumns.Count == 1)
                        {
                        // Only single-column foreign keys get a lookup here; relationships with
                        // several columns are skipped. All names come from the first and only
                        // relationship column.
                        string strConnectionName = adorelationship.ConnectionName;
                        string strFKName = adorelationship.RelationshipColumns[0].FKName;
                        string strPKSchemaName = adorelationship.RelationshipColumns[0].PKSchema;
                        string strPKTableName = adorelationship.RelationshipColumns[0].PKTableName;
                        string strFKSchemaName = adorelationship.RelationshipColumns[0].FKSchema;
                        string strFKTableName = adorelationship.RelationshipColumns[0].FKTableName;
                        string strPKColumnName = adorelationship.RelationshipColumns[0].PKColumnName;
                        string strFKColumnName = adorelationship.RelationshipColumns[0].FKColumnName;

                        foreach (ADOColumn adocolumn in adotable.Columns)
                            {
                            // Only the column whose name equals the FK column name, compared
                            // case-sensitively, is configured, and only while it has no
                            // Text11004L34 control type yet, so a control type set earlier is
                            // kept.
                            if (adocolumn.ColumnName == strFKColumnName)
                                {
                                string strControlType = adocolumn.FindCustomParamWithDefault(StringTable.Text11004L34(), "");
                                if (strControlType.Length == 0)
                                    {
                                    ColumnDisplayTypeDomain columndisplaytypedomain = new ColumnDisplayTypeDomain(adocolumn);
                                    columndisplaytypedomain.ControlType = StringTable.ReadStringAt22Len10();
                                    columndisplaytypedomain.LookupConnection = strConnectionName;
                                    // A null or empty PK schema gives an unqualified lookup table;
                                    // otherwise the lookup table is schema, ReadStringAt272Len2
                                    // separator and table name.
                                    if (strPKSchemaName != null && strPKSchemaName.Length != 0)
                                        {
                                        columndisplaytypedomain.LookupTable = strPKSchemaName + StringTable.ReadStringAt272Len2() + strPKTableName;
                                        }
                                    else
                                        {
                                        columndisplaytypedomain.LookupTable = strPKTableName;
                                        }
                                    columndisplaytypedomain.LookupColumn = strPKColumnName;

                                    //Get the table description for the lookup
                                    string strLookupValue = GetTableDescriptionString(adotable.ConnectionString1, strPKSchemaName, strPKTableName, strPKColumnName);
                                    // GetTableDescriptionString opens its own connection with the
                                    // table's ConnectionString1 for each configured column; if it
                                    // fails it returns an empty string, which is stored as the
                                    // lookup value.
                                    columndisplaytypedomain.LookupValue = strLookupValue;

                                    // A self-referencing key, where the FK and PK table names are
                                    // equal, switches the control to ReadStringAt10068Len18 and
                                    // names the FK column as the popup tree parent and the PK
                                    // column as the child. Only the table names are compared, not
                                    // the schemas.
                                    if (strFKTableName == strPKTableName)
                                        {
                                        columndisplaytypedomain.ControlType = StringTable.ReadStringAt10068Len18();
                                        columndisplaytypedomain.PopupTreeParentColumn = strFKColumnName;
                                        columndisplaytypedomain.PopupTreeChildColumn = strPKColumnName;
                                        }

                                    // One SaveParameters call stores all the lookup settings set
                                    // above together.
                                    columndisplaytypedomain.SaveParameters();
                                    }
                                }
                            }
                        }
                    }

                //Mark the columns that do not allow nulls as required
                foreach (ADOColumn column in adotable.Columns)
                    {
                    // Every column that disallows nulls gets the ReadText23254Len38 flag set to
                    // true; there is no existence check, so an earlier value for this key is
                    // replaced.
                    if (! column.AllowDBNull)
                        {
                        column.AddCustomParam(StringTable.ReadText23254Len38(), true);
                        }
                    }

                //Optionally restrict the auto increment primary key columns
                bool blnDefaultPKtoAutoIncrement = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText31132Len32(), false);
                // With the ReadText31132Len32 parameter on, each primary key column that is also
                // auto-increment gets four parameters written unconditionally: ReadText8314Len20
                // set to ReadText7950Len12 and three flags set to false.
                if (blnDefaultPKtoAutoIncrement)
                    {
                    foreach (ADOColumn column in adotable.Columns)
                        {
                        if (column.IsPrimaryKeyColumn && (column.IsAutoIncrement))
                            {
                            column.AddCustomParam(StringTable.ReadText8314Len20(), StringTable.ReadText7950Len12());
                            column.AddCustomParam(StringTable.ReadText7478Len16(), false);
                            column.AddCustomParam(StringTable.ReadText7076Len20(), false);
                            column.AddCustomParam(StringTable.ReadText6744Len22(), false);
                            }
                        }
                    }
                //Set the date control on columns of this data type that have no control type yet, then create the descriptions
                foreach (ADOColumn column in adotable.Columns)
                    {
                    // Only columns whose DataType equals ReadStringAt6266Len16 and that still have
                    // no Text11004L34 control type get a date control.
                    if (column.DataType == StringTable.ReadStringAt6266Len16())
                        {
                        string strControlType = column.FindCustomParamWithDefault(StringTable.Text11004L34(), "");
                        if (strControlType.Length == 0)
                            {
                            int iTagStart = column.ColumnName.ToUpper().IndexOf(StringTable.ReadText5280Len8());
                            int iTagStartTXT = column.ColumnName.ToUpper().IndexOf(StringTable.ReadText5764Len8());
                            int iTagStartLBL = column.ColumnName.ToUpper().IndexOf(StringTable.ReadText9552Len8());
                            bool blnMakeDate = false;
                            // A ReadText5764Len8 tag in the upper-cased column name always selects
                            // Text6312L20. Otherwise a ReadText9552Len8 tag selects it only when
                            // no ReadText5280Len8 tag is present. For example, a name holding both
                            // the ReadText9552Len8 and ReadText5280Len8 tags gets Text4588L20,
                            // while one holding only the ReadText9552Len8 tag gets Text6312L20.
                            // The search runs on the upper-cased name, so a tag only matches if
                            // its own text is upper case.
                            if (iTagStartTXT != -1 || (iTagStartLBL != -1 && iTagStart == -1))
                                {
                                blnMakeDate = true;
                                }

                            ColumnDisplayTypeDomain columndisplaytypedomain = new ColumnDisplayTypeDomain(column);
                            if (blnMakeDate)
                                {
                                columndisplaytypedomain.DateControl = StringTable.Text6312L20();
                                }
                            else
                                {
                                columndisplaytypedomain.DateControl = StringTable.Text4588L20();
                                }
                            columndisplaytypedomain.SaveParameters();
                            }
                        }

                    // Column descriptions follow the table description rules, with
                    // RemoveTrailingTags added as a fourth conversion after proper casing. The
                    // dictionary is queried with the bare column name, without its table.
                    if (! column.CustomParamExists(StringTable.Text5460L22()))
                        {
                        string strColumnName = column.ColumnName;
                        bool blnDoNotUseDataDictionary = true;

                        //Check if we are allowed to check for physical data
                        if (blnCheckForData)
                            {
                            //Check the data dictionary for a name
                            DataRow dr = DataDictionaryBusiness.Load(ConnectionToUse, strColumnName);
                            // A null row falls back to the enabled conversions, exactly as for the
                            // table name.
                            if (dr != null)
                                {
                                strColumnName = dr[StringTable.Text5460L22()].ToString();
                                blnDoNotUseDataDictionary = false;
                                }
                            }

                        if (blnDoNotUseDataDictionary)
                            {
                            //Apply the system defaults
                            if (blnConvertCamelCaseText)
                                {
                                strColumnName = TextManipulator.CamelCaseSplit(strColumnName);
                                }
                            if (blnConvertUnderscoreText)
                                {
                                strColumnName = TextManipulator.UnderscoreSplit(strColumnName);
                                }
                            if (blnCapitaliseText)
                                {
                                strColumnName = TextManipulator.ProperCase(strColumnName);
                                }
                            if (blnRemoveTrailingTag)
                                {
                                strColumnName = TextManipulator.RemoveTrailingTags(strColumnName);
                                }
                            }

                        //One way or the other, save the description
                        column.AddCustomParam(StringTable.Text5460L22(), strColumnName);
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Opens a fresh connection, runs a select built from SelectFromPrefix, the optional schema
        /// and the table name, and inspects the result's schema table. It returns the first column
        /// in schema order whose type name, after removing SystemTypePrefix, equals StringTypeName
        /// and which is not the key column. With no such column it returns the key column name; any
        /// exception yields an empty string.
        /// </summary>
        private string GetTableDescriptionString(string ConnectionString, string PKSchemaName, string PKTableName, string PKColumnName)
            {
            //Finds the first string column other than the key column to use as the lookup value
            string strRetVal;
            DataTable dt;
            try
                {
                using (OleDbConnection conn = new OleDbConnection(ConnectionString))
                    {
                    conn.Open();
                    string strComm;

                    OleDbCommand oledbcomm = new OleDbCommand();

                    strComm = "";

                    // Only the empty string counts as no schema in this check; any other value is
                    // joined to the table name with SchemaTableSeparator.
                    if (PKSchemaName != "")
                        {
                        strComm = StringTable.SelectFromPrefix() + PKSchemaName + StringTable.SchemaTableSeparator() + PKTableName + StringTable.ReadStringAt2438Len2();
                        }
                    else
                        {
                        strComm = StringTable.SelectFromPrefix() + PKTableName + StringTable.ReadStringAt2438Len2();
                        }

                    oledbcomm.Connection = conn;
                    oledbcomm.CommandText = strComm;

                    // CommandBehavior.KeyInfo asks the provider to include key and base column
                    // details in GetSchemaTable; the data rows themselves are never read.
                    OleDbDataReader dr = oledbcomm.ExecuteReader(CommandBehavior.KeyInfo);
                    dt = dr.GetSchemaTable();
                    // Example: with schema rows for the key column, a numeric column and then two
                    // string columns, the first of the two string columns is returned. That return
                    // leaves the using block, which still disposes the connection.
                    foreach (DataRow myField in dt.Rows)
                        {
                        string ColumnName = myField[StringTable.ColumnNameColumn()].ToString();
                        string DataTypeName = myField[StringTable.DataTypeNameColumn()].ToString();
                        string SimpleDataType = DataTypeName.Replace(StringTable.SystemTypePrefix(), "");
                        if (SimpleDataType == StringTable.StringTypeName() && ColumnName != PKColumnName)
                            {
                            return ColumnName;
                            }
                        }
                    //No descriptive string found, just use the PK
                    dr.Close();
                    // Reached only when no string column other than the key exists, including a
                    // table whose only string column is the key.
                    strRetVal = PKColumnName;
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                // The empty result on failure is what the enrichment stores as the lookup value.
                strRetVal = "";
                }

            return strRetVal;
            }

		#region Cache Retrieval

		/// <summary>
		/// Rebuilds aSimpleMeta from the rows of SchemaCache.dsAttributes that pass the
		/// ReadText1798Len86 filter, in Text1340L26 order. The list is created before the query, so
		/// a failure leaves an empty list rather than null, and it is not rebuilt until the XML
		/// data sets are reloaded.
		/// </summary>
		private void LoadSimpleMeta()
			{
			aSimpleMeta = new ArrayList();

			try
				{
				DataView dvAttributes = new DataView();
				dvAttributes.Table = SchemaCache.dsAttributes.Tables[0];
				dvAttributes.AllowDelete = false;
				dvAttributes.AllowEdit = false;
				dvAttributes.AllowNew = false;
				dvAttributes.RowFilter = StringTable.ReadText1798Len86();
				dvAttributes.Sort = StringTable.Text1340L26();

                foreach (DataRowView rv in dvAttributes)
					{
					// Names are added once per matching row, so a name repeated in the data set
					// appears more than once and is processed once per occurrence by the loops
					// that use the list.
					aSimpleMeta.Add(rv[StringTable.Text1340L26()].ToString());
					}
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

		/// <summary>
		/// Rebuilds aSimpleAttribute the same way from the rows that pass the ReadText40382Len88
		/// filter; a failure leaves an empty list until the next reload.
		/// </summary>
		private void LoadSimpleAttribute()
			{
			aSimpleAttribute = new ArrayList();
			
			try
				{
                DataView dvAttributes = new DataView();
                dvAttributes.Table = SchemaCache.dsAttributes.Tables[0];
                dvAttributes.AllowDelete = false;
                dvAttributes.AllowEdit = false;
                dvAttributes.AllowNew = false;
                dvAttributes.RowFilter = StringTable.ReadText40382Len88();
                dvAttributes.Sort = StringTable.Text1340L26();

                foreach (DataRowView rv in dvAttributes)
					{
					aSimpleAttribute.Add(rv[StringTable.Text1340L26()].ToString());
					}
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
			}

		/// <summary>
		/// Looks up SchemaCache.dsColumnAttributes for rows matching both the attribute name and
		/// the column's data type and overwrites both ref arguments, the last matching row in
		/// Text1340L26 order winning. With no match, or on an error, the arguments keep the values
		/// the caller passed in, which is how callers keep the attribute's own defaults.
		/// </summary>
		private void SwapInLookupDataTypeFromDataTable(string AttributeName, string DataType, ref string DataTypeOut , ref string Value)
			{
			//Retrieves an alternative column attribute based on the type of the down-line column
			try
				{
                DataView dvDataType = new DataView();
                dvDataType.Table = SchemaCache.dsColumnAttributes.Tables[0];
                dvDataType.AllowDelete = false;
                dvDataType.AllowEdit = false;
                dvDataType.AllowNew = false;
                dvDataType.RowFilter = StringTable.DataTypeAttributeFilterPrefix() + AttributeName + StringTable.DataTypeFilterInfix() + DataType + StringTable.ReadStringAt838Len2();
                dvDataType.Sort = StringTable.Text1340L26();
				
                foreach(DataRowView rv in dvDataType)
					{
					DataTypeOut = rv[StringTable.AlternativeColumn()].ToString();
					Value = rv[StringTable.Text6976L24()].ToString();
					}
				}
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
			}

        #endregion Cache Retrieval

        /// <summary>
        /// Writes the attribute definitions, the table list, every table attribute and every column
        /// attribute to the CAT database in that order, over one connection taken from the first
        /// row of the ReadStringAt37064Len30 data set. Tables matched by IsSystemTableFiltered are
        /// left out of every step. Nothing is written unless the Text28964L26 parameter is true and
        /// that data set has a row.
        /// </summary>
        internal void SaveCatMetadata()
            {
			//This function writes out the meta data back to the CAT Database, performing an update and insert
            try
                {
			    //Check first if we are allowed to use this feature based on the checkbox in the Wizard
                string strDatabaseName = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt5878Len18());
                bool blnEnableCatMetadata = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text28964L26(), false);
                if (!blnEnableCatMetadata)
                    {
                    return;
                    }

                //First Retrieve the Database connection parameters for the current ADOTables database
                DataSet dsDatabase = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
                DataRow drDatabase = null;
                // Only the first connection row is used, however many connections are configured.
                if (dsDatabase.Tables.Count != 0 && dsDatabase.Tables[0].Rows.Count != 0)
                    {
                    drDatabase = dsDatabase.Tables[0].Rows[0];
                    }
                if (drDatabase == null)
                    {
                    return;
                    }
                string strConnectionStringSaveMetaData = drDatabase[StringTable.ReadStringAt36442Len34()].ToString();

                using (OleDbConnection conn = new OleDbConnection(strConnectionStringSaveMetaData))
                    {
                    conn.Open();

                    // Applies the same reload-and-reset of the cached attribute lists as the
                    // enrichment, so the names written here come from the current XML data sets.
                    if (! SchemaCache.IsXmlDataSetLoaded())
                        {
                        SchemaCache.InitialiseXmlDataSets(true);

                        aSimpleMeta = null;
                        aSimpleAttribute = null;
                        }
                    if (aSimpleMeta == null)
                        {
                        LoadSimpleMeta();
                        }
                    if (aSimpleAttribute == null)
                        {
                        LoadSimpleAttribute();
                        }

                    //Save the attribute definitions
                    SaveMetadataAttributes(conn);

                    foreach (ADOTable adotable in Tables)
                        {
                        //Exclude outright the system tables here
                        if (! IsSystemTableFiltered(adotable.TableName))
                            {
                            // Each non-excluded table is registered in the table list, with a
                            // final true argument, before any attribute values are written for it.
                            MetaDataHelper.AddOrUpdateCATMetadataTableList(conn, strDatabaseName, adotable.ConnectionName, adotable.TableType, adotable.FullTableName, true);
                            }
                        }

                    //Write each TABLE custom param to Cat Metadata
                    foreach (string strSimpleMeta in aSimpleMeta)
                        {
                        string DefaultParamValue = "";
                        string MetaDataType = "";
                        string Alternative = "";

                        DataView dvAttributes = new DataView();
                        dvAttributes.Table = SchemaCache.dsAttributes.Tables[0];
                        dvAttributes.AllowDelete = false;
                        dvAttributes.AllowEdit = false;
                        dvAttributes.AllowNew = false;
                        dvAttributes.RowFilter = StringTable.ReadText39946Len92() + strSimpleMeta + StringTable.ReadStringAt838Len2();
                        dvAttributes.Sort = StringTable.Text1340L26();
                        foreach (DataRowView rv in dvAttributes)
                            {
                            // The default, metadata type and alternative come from the last
                            // matching attribute row, just as the enrichment takes its default.
                            DefaultParamValue = rv[StringTable.Text6976L24()].ToString();
                            MetaDataType = rv[StringTable.MetaDataTypeColumn()].ToString();
                            Alternative = rv[StringTable.AlternativeColumn()].ToString();
                            }

                        foreach (ADOTable adotable in Tables)
                            {
                            // Only tables that already carry the attribute are written; the stored
                            // value goes out together with the attribute's metadata type,
                            // alternative and default.
                            if (! IsSystemTableFiltered(adotable.TableName) && adotable.CustomParamExists(strSimpleMeta))
                                {
                                string DetailOut = adotable.FindCustomParamWithDefault(strSimpleMeta, DefaultParamValue);
                                MetaDataHelper.AddOrUpdateCATMetadataTable(conn, strDatabaseName, adotable.ConnectionName, adotable.FullTableName, strSimpleMeta, DetailOut, MetaDataType, Alternative, DefaultParamValue);
                                }
                            }
                        }

                    //Write each COLUMN custom param to Cat Metadata
                    foreach (string strSimpleAttribute in aSimpleAttribute)
                        {
                        string DefaultParamValue = "";
                        string MetaDataType = "";
                        string Alternative = "";
                        bool blnUseColumnName = false;

                        DataView dvAttributes = new DataView();
                        dvAttributes.Table = SchemaCache.dsAttributes.Tables[0];
                        dvAttributes.AllowDelete = false;
                        dvAttributes.AllowEdit = false;
                        dvAttributes.AllowNew = false;
                        dvAttributes.RowFilter = StringTable.ColumnAttributeFilterPrefix() + strSimpleAttribute + StringTable.ReadStringAt838Len2();
                        dvAttributes.Sort = StringTable.Text1340L26();
                        foreach (DataRowView rv in dvAttributes)
                            {
                            DefaultParamValue = rv[StringTable.Text6976L24()].ToString();
                            MetaDataType = rv[StringTable.MetaDataTypeColumn()].ToString();
                            Alternative = rv[StringTable.AlternativeColumn()].ToString();
                            blnUseColumnName = (bool) rv[StringTable.UseColumnNameColumn()];
                            }

                        foreach (ADOTable adotable in Tables)
                            {
                            if (! IsSystemTableFiltered(adotable.TableName))
                                {
                                foreach (ADOColumn adocolumn in adotable.Columns)
                                    {
                                    string DataType = adocolumn.DataType;
                                    // Columns without the attribute are skipped, so only
                                    // parameters present on the column reach the CAT database.
                                    if (adocolumn.CustomParamExists(strSimpleAttribute))
                                        {
                                        string ColumnAlternative = Alternative;
                                        string ColumnDefaultParamValue = DefaultParamValue;
                                        if (blnUseColumnName)
                                            {
                                            // The swapped values hold for this column only; a data
                                            // type without a row keeps the attribute's own values.
                                            SwapInLookupDataTypeFromDataTable(strSimpleAttribute, DataType, ref ColumnAlternative, ref ColumnDefaultParamValue);
                                            }
                                        string DetailOut = adocolumn.FindCustomParamWithDefault(strSimpleAttribute, ColumnDefaultParamValue);
                                        // Each column record carries its own connection name, the
                                        // owning table's full name, its ordinal position and data
                                        // type, besides the value and the per-column alternative
                                        // and default.
                                        MetaDataHelper.AddOrUpdateCATMetadataColumn(conn, strDatabaseName, adocolumn.ConnectionName, adotable.FullTableName, adocolumn.ColumnName, strSimpleAttribute, adocolumn.OrdinalPosition, DataType, DetailOut, MetaDataType, ColumnAlternative, ColumnDefaultParamValue);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Writes each attribute row that passes the ReadText1856Len28 filter, in
        /// ReadText26588Len58 order, with a sequence number rising by 10 per row: the first row
        /// gets 10, the second 20, the third 30. An error stops the loop, and rows already written
        /// stay written.
        /// </summary>
        private void SaveMetadataAttributes(OleDbConnection conn)
            {
            //Writes the attribute definitions to the CAT Database
            try
                {
                int iSequence = 0;

                DataView dv = new DataView();
                dv.Table = SchemaCache.dsAttributes.Tables[0];
                dv.AllowDelete = false;
                dv.AllowEdit = false;
                dv.AllowNew = false;
                dv.RowFilter = StringTable.ReadText1856Len28();
                dv.Sort = StringTable.ReadText26588Len58();
                foreach (DataRowView rv in dv)
                    {
                    string strConnection = rv[StringTable.ConnectionColumn()].ToString();
                    string strAttribute = rv[StringTable.Text1340L26()].ToString();
                    string strMetaDataType = rv[StringTable.MetaDataTypeColumn()].ToString();
                    string strAlternative = rv[StringTable.AlternativeColumn()].ToString();
                    string strDetail = rv[StringTable.Text6976L24()].ToString();
                    string strOption = rv[StringTable.Text33590L22()].ToString();

                    iSequence = iSequence + 10;

                    //Perform the update
                    MetaDataHelper.AddOrUpdateCATMetadataAttribute(conn, strConnection, strAttribute, strMetaDataType, strAlternative, strDetail, strOption, iSequence);
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Returns true when at least one row of the first table in SchemaCache.dsExcludedTables
        /// passes a filter built from the table name, and false when none does or, after logging,
        /// when an error occurs.
        /// </summary>
        private bool IsSystemTableFiltered(string TableName)
            {
            //Check if an entity for this table exists in the excluded entity list
            bool blnRetVal = false;
            try
                {
                DataView dvExclude = new DataView();
                dvExclude.Table = SchemaCache.dsExcludedTables.Tables[0];
                dvExclude.AllowDelete = false;
                dvExclude.AllowEdit = false;
                dvExclude.AllowNew = false;
                // Every occurrence of the ReadStringAt838Len2 string in the table name is replaced
                // by Text32774L4 before the name is placed between the filter prefix and that same
                // closing string.
                dvExclude.RowFilter = StringTable.ReadText16402Len26() + TableName.Replace(StringTable.ReadStringAt838Len2(), StringTable.Text32774L4()) + StringTable.ReadStringAt838Len2();
                dvExclude.Sort = StringTable.ReadStringAt1986Len18();
                if (dvExclude.Count != 0) blnRetVal = true;
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            return blnRetVal;
            }

		/// <summary>
		/// Adds a table entity for each non-excluded table whose Pascal-case name has no entity
		/// yet, then deletes and rewrites the whole CAT menu for the database from the entity data
		/// set. Entity creation is skipped when the ReadText31660Len32 parameter is false, which
		/// defaults to true. The menu rewrite needs a row in the ReadStringAt37064Len30 data set
		/// and otherwise returns without writing.
		/// </summary>
		internal void SynchroniseMenuEntities()
			{
			//Creates an entity for every table that has none yet and rewrites the CAT menu from the entities
			try
				{
                // The base path must be the same value GetMenuStructCodes reads, because the URL
                // built below is later stripped with that base path to recognise the table.
                string strBasePath = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt32230Len24(), StringTable.ReadStringAt8946Len4());
                DataSet ds = SchemaCache.GlobalEntities.GetEntityDataSet();

                // The keys are upper-cased names recovered from existing entity URLs, so the check
                // against PascalCaseName below is case-insensitive.
                SortedList slStructCodes = GetMenuStructCodes(StringTable.ReadStringAt12316Len8(), ds);

                if (ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText31660Len32(), true))
                    {
                    foreach (ADOTable adotable in Tables)
                        {
                        if (IsSystemTableFiltered(adotable.TableName))
                            {
                            continue;
                            }

                        string strPascalName = adotable.PascalCaseName;
                        // Example: if an entity URL of basePath, ReadStringAt450Len2, a name and
                        // ReadStringAt28558Len18 exists and that name upper-cases to this table's
                        // upper-cased PascalCaseName, the table is skipped.
                        if (slStructCodes.ContainsKey(strPascalName.ToUpper()))
                            {
                            continue;
                            }

                        string strParentEntityType = StringTable.ReadStringAt12316Len8();
                        string strEntityType = StringTable.ReadText32706Len16();
                        // All new table entities hang under parent entity 102, the id to which
                        // WriteCatMenuEntities gives a URL built from the base path; the new
                        // entity id and sequence number come from the global entity store.
                        int iParentEntityId = 102;
                        int iEntityId = SchemaCache.GlobalEntities.GetNextEntityId(strParentEntityType);
                        string strLabel = strPascalName;
                        string strTableName = adotable.TableName;
                        int iIcon = SchemaCache.GlobalEntities.GetEntityTypeIcon(strEntityType);
                        string strSubEntityTypes = SchemaCache.GlobalEntities.GetEntityTypeSubEntityTypes(strEntityType);
                        SchemaCache.GlobalEntities.GetEntityTypeDropObjectTypes(strEntityType);
                        SchemaCache.GlobalEntities.GetEntityTypeDescriptionAttribute(strEntityType);
                        int iSequenceNo = SchemaCache.GlobalEntities.GetNextParentSequence(strParentEntityType, iParentEntityId);

                        //Collect the lookup columns that do not point back at a child relationship
                        string strLookupColumns = "";
                        // Each column's ReadStringAt30778Len26 detail string is parsed with
                        // ExtractElementValue. A column counts when its Text22172L32 element
                        // equals ReadStringAt4430Len8 and IsParentRelationMatch finds no child
                        // relationship of this table whose FK table is the lookup table and whose
                        // key column is the lookup column. Each entry is lookup table,
                        // ReadStringAt272Len2 and lookup column, followed by ListSeparator.
                        foreach (ADOColumn adocolumn in adotable.Columns)
                            {
                            string strDetail = adocolumn.FindCustomParam(StringTable.ReadStringAt30778Len26());
                            string strLookupTable = ExtractElementValue(strDetail, StringTable.Text14244L32());
                            string strLookupColumn = ExtractElementValue(strDetail, StringTable.Text4530L34());
                            if (ExtractElementValue(strDetail, StringTable.Text22172L32()) == StringTable.ReadStringAt4430Len8() && ! IsParentRelationMatch(adotable, strLookupTable, strLookupColumn))
                                {
                                strLookupColumns = strLookupColumns + strLookupTable + StringTable.ReadStringAt272Len2() + strLookupColumn + StringTable.ListSeparator();
                                }
                            }
                        // Cuts off the final character of the accumulated list, which belongs to
                        // the separator appended after the last entry; an empty or one-character
                        // string is left as it is.
                        if (strLookupColumns.Length > 1)
                            {
                            strLookupColumns = strLookupColumns.Substring(0, strLookupColumns.Length - 1);
                            }

                        EntityDomain objEntityDomain = new EntityDomain(SchemaCache.GlobalEntities, strParentEntityType, iEntityId, strEntityType, strLabel, strTableName, iIcon, strSubEntityTypes, true, true, iParentEntityId, iSequenceNo);
                        // The URL attribute is basePath, ReadStringAt450Len2, the Pascal name and
                        // ReadStringAt28558Len18; GetMenuStructCodes removes exactly these pieces,
                        // so the table is recognised and not added again on a later run.
                        objEntityDomain.SetAttribute(StringTable.ReadStringAt19372Len14(), strBasePath + StringTable.ReadStringAt450Len2() + strPascalName + StringTable.ReadStringAt28558Len18());
                        objEntityDomain.SetAttribute(StringTable.ReadStringAt28240Len28(), strLookupColumns);
                        // Every ReadStringAt8692Len2 in the AppPathKey parameter becomes
                        // ListSeparator before the value is stored on the entity.
                        string strAppPath = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.AppPathKey(), "").Replace(StringTable.ReadStringAt8692Len2(), StringTable.ListSeparator());
                        objEntityDomain.SetAttribute(StringTable.ReadStringAt6Len10(), strAppPath);
                        objEntityDomain.SaveParameters();

                        //Now using this information, populate the Global Entity domain
                        string strKey = strParentEntityType + StringTable.ReadStringAt8692Len2() + iEntityId.ToString();
                        // The entity is keyed by its parent type, ReadStringAt8692Len2 and its id,
                        // upper-cased, and added to the global store that the entity data set is
                        // read from again below.
                        SchemaCache.GlobalEntities.Add(strKey.ToUpper(), objEntityDomain);
                        }
                    }

                // The entity data set is read again after the additions, so the menu rewrite works
                // from the current contents of the global store.
                ds = SchemaCache.GlobalEntities.GetEntityDataSet();
                string strDatabaseName = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt5878Len18());

                //Set up the database connection appropriately
                DataSet dsDatabase = null;
                try
                    {
                    dsDatabase = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
                    }
                catch
                    {
                    // Failure to read the connection data set returns without logging and without
                    // touching the menu.
                    return;
                    }
                DataRow drDatabase = null;
                if (dsDatabase != null && dsDatabase.Tables.Count != 0 && dsDatabase.Tables[0].Rows.Count != 0)
                    {
                    drDatabase = dsDatabase.Tables[0].Rows[0];
                    }
                if (drDatabase == null)
                    {
                    return;
                    }
                string strConnectionName = drDatabase[StringTable.ReadStringAt5338Len28()].ToString();
                string strConnectionStringSaveMetaData = drDatabase[StringTable.ReadStringAt36442Len34()].ToString();
                using (OleDbConnection conn = new OleDbConnection(strConnectionStringSaveMetaData))
                    {
                    conn.Open();

                    // All menu rows for the database are deleted first, so the recursive rewrite
                    // starting from entity type ReadStringAt12316Len8 and parent id 1 rebuilds the
                    // menu in full each time.
                    MetaDataHelper.DeleteAllCatMenu(conn, strDatabaseName);
                    WriteCatMenuEntities(conn, strDatabaseName, strConnectionName, ds, StringTable.ReadStringAt12316Len8(), 1);
                    }
				}
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
			}

		/// <summary>
		/// Returns true when some child relationship's FK table, written as FKSchema,
		/// ReadStringAt272Len2 and FKTableName, equals customparamstargetentity and its first
		/// relationship column's PK column name equals AttributeName. The loop checks every child
		/// relationship even after a match.
		/// </summary>
		private bool IsParentRelationMatch(ADOTable table, string customparamstargetentity, string AttributeName)
			{
			//Checks whether the column is the key column of a child relationship to the given table
			bool isMatch = false;
			foreach (ADORelationship childRelationship in table.ChildRelationships)
				{
				if (childRelationship.FKSchema + StringTable.ReadStringAt272Len2() + childRelationship.FKTableName == customparamstargetentity)
					{
					ADORelationshipColumn firstColumn = childRelationship.RelationshipColumns[0];
					if (firstColumn.PKColumnName == AttributeName)
						{
						isMatch = true;
						}
					}
				}
			return isMatch;
		}

		/// <summary>
		/// Returns the text between an opening marker of ReadStringAt3406Len2, element and
		/// ReadStringAt3442Len2 and a closing marker of ReadStringAt3406Len4, element and
		/// ReadStringAt3442Len2. If either marker is missing, the range is invalid or an error
		/// occurs, it returns an empty string. Only the first occurrence of each marker is used.
		/// </summary>
		private string ExtractElementValue(string input, string element)
			{
			//Parses the composite detail string to extract its components
			try
				{
				int posStart = 0;
				int posEnd = 0;
				int elementLength = 0;
				string oReturned = "";
	
				// A null input makes IndexOf throw, which the outer catch logs before returning an
				// empty string.
				posStart = input.IndexOf(StringTable.ReadStringAt3406Len2() + element + StringTable.ReadStringAt3442Len2());

				if (posStart != -1)
					{
					posEnd = input.IndexOf(StringTable.ReadStringAt3406Len4() + element + StringTable.ReadStringAt3442Len2());
					if (posEnd != -1)
						{
						elementLength = element.Length;
						try
							{
							// The start skips the element name plus two characters from posStart.
							// Example: posStart 10, element length 5 and posEnd 30 give a
							// substring from index 17 of length 13, ending just before the closing
							// marker. A closing marker found before the opening one gives a
							// negative length, which throws and is turned into an empty string.
							oReturned = input.Substring(posStart + elementLength + 2, posEnd - posStart - elementLength - 2);
							return oReturned;
							}
						catch
							{
							return "";
							}
						}
					else
						{
						return "";
						}
					}
				else
					{
					return "";
					}
				}
			catch (Exception ex)
				{
				ExceptionLogger.PublishCATException(ex);
				return "";
				}
			}

        /// <summary>
        /// Writes a menu record for each entity of the given type selected by the ParentEntityId
        /// filter, then recurses once for each entity selected by a second filter, passing that
        /// entity's id as the new ParentEntityId. The connection, database name and connection name
        /// are passed unchanged down every level.
        /// </summary>
        private void WriteCatMenuEntities(OleDbConnection connection, string DatabaseName, string ConnectionName, DataSet Entities, string EntityTypeCode, int ParentEntityId)
            {
            //Writes the menu records for the entities below the given parent entity, then recurses into the child entities
            string strBasePath = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt32230Len24(), StringTable.ReadStringAt8946Len4());
            // Both paths are read before the try, once per recursion level; the metadata path
            // defaults to ReadText16312Len4.
            string strMetadataPath = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadText16852Len28(), StringTable.ReadText16312Len4());

            try
                {
                int iMinimumEntityId = 0;

                DataView dv = new DataView();
                dv.Table = Entities.Tables[0];
                dv.AllowDelete = false;
                dv.AllowEdit = false;
                dv.AllowNew = false;
                // The ReadText25682Len34 infix decides which entities are written at this level;
                // the ReadStringAt12324Len46 infix used further down decides which ones the
                // recursion descends into.
                dv.RowFilter = StringTable.ReadStringAt12286Len30() + EntityTypeCode + StringTable.ReadText25682Len34() + ParentEntityId;
                dv.Sort = StringTable.ReadStringAt14762Len28();

                string strMenuText = "";
                string strImage = "";
                string strUrl = "";
                string strAppPath = "";
                foreach (DataRowView rv in dv)
                    {
                    int iEntityId = (int) rv[StringTable.ReadStringAt5948Len16()];
                    EntityDomain objEntityDomain = SchemaCache.GlobalEntities.GetEntity(EntityTypeCode, iEntityId);
                    int iMenuId = 0;
                    strMenuText = objEntityDomain.GetAttribute(StringTable.ReadStringAt3664Len10());
                    strImage = objEntityDomain.GetAttribute(StringTable.ReadStringAt9570Len8());
                    strUrl = objEntityDomain.GetAttribute(StringTable.ReadStringAt19372Len14());
                    strAppPath = objEntityDomain.GetAttribute(StringTable.ReadStringAt6Len10());
                    bool blnMenuOption = objEntityDomain.GetAttributeBoolean(StringTable.ReadStringAt1620Len14());

                    // Fixed entity ids override the stored attributes: 1 gets a fixed menu text
                    // and is always a menu option, 101 gets a fixed text and URL, 102 and 104 get
                    // URLs built from the base and metadata paths, and 103 gets a fixed URL. Any
                    // other id keeps the entity's own attributes.
                    switch (iEntityId)
                        {
                        case 1:
                            strMenuText = StringTable.ReadText2004Len8();
                            blnMenuOption = true;
                            break ;
                        case 101:
                            strMenuText = StringTable.ReadText23198Len18();
                            strUrl = StringTable.ReadText1218Len28();
                            break ;
                        case 102:
                            strUrl = StringTable.ReadText448Len4() + strBasePath + StringTable.ReadText32862Len34();
                            break ;
                        case 103:
                            strUrl = StringTable.ReadText11280Len50();
                            break ;
                        case 104:
                            strUrl = StringTable.ReadText448Len4() + strMetadataPath + StringTable.ReadText10284Len30();
                            break ;
                        }

                    string strMenuType = StringTable.ReadStringAt3488Len8();
                    string strLookupColumns = objEntityDomain.GetAttribute(StringTable.ReadStringAt28240Len28());
                    // The parent menu id is looked up by the entity's ParentEntityId. Rows at this
                    // level are written before the method descends, so each lower level's lookup
                    // runs after the rows above it were written.
                    int iParentMenuId = MetaDataHelper.GetCatMenuRecordMenuId(connection, DatabaseName, strMenuType, objEntityDomain.ParentEntityId);
                    int iSequenceNo = objEntityDomain.ParentSequence;

                    // iMinimumEntityId stays 0, so every entity with a positive id is written.
                    // iMenuId is passed in as 0, and the returned id is stored back on the entity
                    // together with the final menu text and URL.
                    if (iEntityId > iMinimumEntityId)
                        {
                        //Perform the update
                        iMenuId = MetaDataHelper.AddOrUpdateCatMenu(connection, iMenuId, DatabaseName, ConnectionName, strMenuText, strImage, strUrl, blnMenuOption, strMenuType, strLookupColumns, iParentMenuId, iSequenceNo, strAppPath, iEntityId);
                        objEntityDomain.SetAttribute(StringTable.ReadStringAt26394Len12(), iMenuId.ToString());
                        objEntityDomain.SetAttribute(StringTable.ReadStringAt3664Len10(), strMenuText);
                        objEntityDomain.SetAttribute(StringTable.ReadStringAt19372Len14(), strUrl);
                        objEntityDomain.SaveParameters();
                        }
                    }

                //Now go through the child entities
                dv = new DataView();
                dv.Table = Entities.Tables[0];
                dv.AllowDelete = false;
                dv.AllowEdit = false;
                dv.AllowNew = false;
                dv.RowFilter = StringTable.ReadStringAt12286Len30() + EntityTypeCode + StringTable.ReadStringAt12324Len46() + ParentEntityId;
                dv.Sort = StringTable.ReadStringAt14762Len28();
                foreach (DataRowView rv in dv)
                    {
                    // The child id is parsed from the row's text, and each child starts a new
                    // level with the same entity type code.
                    int iChildEntityId = TextManipulator.ParseInteger(rv[StringTable.ReadStringAt5948Len16()].ToString());
                    WriteCatMenuEntities(connection, DatabaseName, ConnectionName, Entities, EntityTypeCode, iChildEntityId);
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

		/// <summary>
		/// Returns a sorted list whose keys and values are both the upper-cased names left after
		/// removing ReadStringAt28558Len18 and the basePath plus ReadStringAt450Len2 prefix from
		/// each entity's ReadStringAt19372Len14 attribute. Empty names and repeats are skipped; on
		/// an error the names collected so far are returned.
		/// </summary>
		private SortedList GetMenuStructCodes(string EntityTypeCode, DataSet Entities)
			{
			//Collects the names of the entities that already have a menu entry
			string strBasePath = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt32230Len24(), StringTable.ReadStringAt8946Len4());
			SortedList slReturned = new SortedList();

			try
				{
				DataView dv = new DataView();
				dv.Table = Entities.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				dv.RowFilter = StringTable.ReadStringAt12286Len30() + EntityTypeCode + StringTable.ReadStringAt838Len2();
				dv.Sort = StringTable.ReadStringAt14762Len28();
				foreach (DataRowView rv in dv)
					{
					int iEntityId = (int) rv[StringTable.ReadStringAt5948Len16()];
					EntityDomain objEntityDomain = SchemaCache.GlobalEntities.GetEntity(EntityTypeCode, iEntityId);
					string strName = objEntityDomain.GetAttribute(StringTable.ReadStringAt19372Len14());
					// Replace removes every occurrence, not just a trailing suffix or leading
					// prefix. Example: an attribute made of basePath, ReadStringAt450Len2, a name
					// and ReadStringAt28558Len18 reduces to the name alone.
					strName = strName.Replace(StringTable.ReadStringAt28558Len18(), "");
					strName = strName.Replace(strBasePath + StringTable.ReadStringAt450Len2(), "");
					if (strName.Length != 0 && ! slReturned.ContainsKey(strName.ToUpper()))
						{
						slReturned.Add(strName.ToUpper(), strName.ToUpper());
						}
					}
				}
			catch (Exception ex)
				{
				ExceptionLogger.PublishCATException(ex);
                }
			return slReturned;
            }

        /// <summary>
        /// Copies the CAT settings rows into the global wizard parameters. Then, when Text28964L26
        /// is true and the CAT metadata table exists, it copies the stored table and column
        /// metadata back as parameters scoped by connection, schema and table, and also by column
        /// for column metadata. It needs a row in the ReadStringAt37064Len30 data set and uses only
        /// the first one.
        /// </summary>
        internal void LoadCatSettings()
            {
            //This function loads the CAT settings and metadata back into the Global Wizard Params
            try
                {
                string strDatabaseName = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt5878Len18());

                //First Retrieve the Database connection parameters for the current ADOTables database
                DataSet dsDatabase = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
                DataRow drDatabase = null;
                if (dsDatabase != null && dsDatabase.Tables.Count != 0 && dsDatabase.Tables[0].Rows.Count != 0)
                    {
                    drDatabase = dsDatabase.Tables[0].Rows[0];
                    }
                if (drDatabase == null)
                    {
                    return;
                    }
                string strConnectionStringSaveMetaData = drDatabase[StringTable.ReadStringAt36442Len34()].ToString();
                using (OleDbConnection connection = new OleDbConnection(strConnectionStringSaveMetaData))
                    {
                    connection.Open();

                    //Now load the menu settings into the Global Wizard Params
                    DataSet dsCatSetting = null;
                    // The settings are read only when the settings store exists; otherwise
                    // dsCatSetting stays null and the copy below is skipped.
                    bool blnCatSettingExists = MetaDataHelper.CatSettingsExists(connection);
                    if (blnCatSettingExists)
                        {
                        dsCatSetting = MetaDataHelper.LoadAllCatSettings(connection, strDatabaseName);
                        }
                    if (dsCatSetting != null && dsCatSetting.Tables.Count != 0 && dsCatSetting.Tables[0].Rows.Count != 0)
                        {
                        foreach (DataRow dr in dsCatSetting.Tables[0].Rows)
                            {
                            // The two flags are always set to opposite values. A
                            // ReadText18932Len28 value other than ReadStringAt4216Len2 makes
                            // ReadText18196Len34 true and ReadText17746Len30 false; the exact
                            // value swaps them. Each settings row repeats all of these writes.
                            if (dr[StringTable.ReadText18932Len28()].ToString() != StringTable.ReadStringAt4216Len2())
                                {
                                ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText18196Len34(), true);
                                ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText17746Len30(), false);
                                }
                            else
                                {
                                ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText18196Len34(), false);
                                ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText17746Len30(), true);
                                }

                            // Each remaining setting is copied from its own column as text; for
                            // several keys the parameter name and the column name are the same
                            // StringTable value.
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText3616Len28(), dr[StringTable.ReadText3622Len22()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText35308Len40(), dr[StringTable.ReadText3968Len34()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText2976Len36(), dr[StringTable.ReadText2982Len30()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText1884Len28(), dr[StringTable.ReadText1890Len22()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText31886Len24(), dr[StringTable.ReadText31886Len24()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText12140Len40(), dr[StringTable.ReadText12146Len34()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText2018Len36(), dr[StringTable.ReadText2024Len30()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText6692Len34(), dr[StringTable.ReadText37756Len22()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText8092Len28(), dr[StringTable.ReadText8098Len22()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText33188Len40(), dr[StringTable.ReadText33194Len34()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText35348Len36(), dr[StringTable.ReadText4400Len30()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText3800Len22(), dr[StringTable.ReadText3390Len16()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText3138Len34(), dr[StringTable.ReadText2440Len28()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText37956Len30(), dr[StringTable.ReadText37962Len24()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText212Len30(), dr[StringTable.ReadText218Len24()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText38266Len50(), dr[StringTable.ReadText38272Len44()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText18552Len50(), dr[StringTable.ReadText17702Len44()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText4812Len28(), dr[StringTable.ReadText4818Len22()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText26832Len40(), dr[StringTable.ReadText26838Len34()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText35074Len36(), dr[StringTable.ReadText21636Len30()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText23946Len24(), dr[StringTable.ReadText23952Len18()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText12180Len18(), dr[StringTable.ReadText12180Len18()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText39720Len18(), dr[StringTable.ReadText39720Len18()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText39442Len20(), dr[StringTable.ReadText39442Len20()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText32160Len16(), dr[StringTable.ReadText32160Len16()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText31910Len24(), dr[StringTable.ReadText31910Len24()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText31172Len26(), dr[StringTable.ReadText31172Len26()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText31164Len34(), dr[StringTable.ReadText31164Len34()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText20366Len30(), dr[StringTable.ReadText20366Len30()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText30092Len24(), dr[StringTable.ReadText30092Len24()].ToString());
                            ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadText29752Len18(), dr[StringTable.ReadText29752Len18()].ToString());
                            }
                        }

                    //The following retrieves the table and column metadata created by CAT if we are allowed to
                    bool blnUseTableColumnMetadata = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text28964L26(), false);
                    if (! blnUseTableColumnMetadata)
                        {
                        // Returning here skips both metadata loads, while the settings copied
                        // above stay applied.
                        return;
                        }
                    if (! SchemaCache.IsXmlDataSetLoaded())
                        {
                        // No cached attribute lists are reset here, since this method never reads
                        // them.
                        SchemaCache.InitialiseXmlDataSets(true);
                        }
                    if (! MetaDataHelper.CATMetadataTableExists(connection))
                        {
                        return;
                        }

                    //Get the table metadata
                    DataSet dsMain = MetaDataHelper.LoadAllCATMetadataTable(connection, strDatabaseName);
                    if (dsMain != null && dsMain.Tables.Count != 0 && dsMain.Tables[0].Rows.Count != 0)
                        {
                        // Each table metadata row becomes one parameter scoped to its connection,
                        // schema and table, under the row's attribute name.
                        foreach (DataRow dr in dsMain.Tables[0].Rows)
                            {
                            string strConnectionName = dr[StringTable.ReadStringAt5338Len28()].ToString();
                            string strMetadataTableName = dr[StringTable.ReadStringAt1986Len18()].ToString();
                            string strSchemaName = "";
                            string strTableName = dr[StringTable.ReadStringAt1986Len18()].ToString();
                            string strAttributeName = dr[StringTable.Text1340L26()].ToString();
                            string strParamValue = dr[StringTable.ReadText18742Len28()].ToString();
                            // A table name containing the ReadStringAt272Len2 separator is split
                            // at its first occurrence. For a separator at index 3, the schema is
                            // characters 0 to 2 and the table name starts at index 4, one
                            // character past the separator's start. Without a separator the schema
                            // stays empty and the whole name is the table.
                            if (strMetadataTableName.IndexOf(StringTable.ReadStringAt272Len2()) != -1)
                                {
                                int iPos = strMetadataTableName.IndexOf(StringTable.ReadStringAt272Len2());
                                strSchemaName = strMetadataTableName.Substring(0, iPos);
                                strTableName = strMetadataTableName.Substring(iPos + 1);
                                }

                            //Set the parameters
                            ParamCache.GlobalWizardParams.AddCustomParam(strConnectionName, strSchemaName, strTableName, strAttributeName, strParamValue);
                            }
                        }

                    //Get the column metadata
                    DataSet dsSub = MetaDataHelper.LoadAllCATMetadataColumn(connection, strDatabaseName);
                    if (dsSub != null && dsSub.Tables.Count != 0 && dsSub.Tables[0].Rows.Count != 0)
                        {
                        foreach (DataRow dr in dsSub.Tables[0].Rows)
                            {
                            string strConnectionName = dr[StringTable.ReadStringAt5338Len28()].ToString();
                            string strMetadataTableName = dr[StringTable.ReadStringAt1986Len18()].ToString();
                            string strSchemaName = "";
                            string strTableName = dr[StringTable.ReadStringAt1986Len18()].ToString();
                            string strColumnName = dr[StringTable.ColumnNameColumn()].ToString();
                            string strAttributeName = dr[StringTable.Text1340L26()].ToString();
                            string strParamValue = dr[StringTable.ReadText18742Len28()].ToString();
                            // Column rows use the same split; the column name is passed as an
                            // extra scope in front of the attribute name.
                            if (strMetadataTableName.IndexOf(StringTable.ReadStringAt272Len2()) != -1)
                                {
                                int iPos = strMetadataTableName.IndexOf(StringTable.ReadStringAt272Len2());
                                strSchemaName = strMetadataTableName.Substring(0, iPos);
                                strTableName = strMetadataTableName.Substring(iPos + 1);
                                }

                            //Set the parameters
                            ParamCache.GlobalWizardParams.AddCustomParam(strConnectionName, strSchemaName, strTableName, strColumnName, strAttributeName, strParamValue);
                            }
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
			}

        /// <summary>
        /// Asks every column of every loaded table to load its simple business rules; one exception
        /// ends the whole pass.
        /// </summary>
        internal void LoadColumnBusinessRules()
            {
            try
                {
                foreach (ADOTable adotable in Tables)
                    {
                    foreach (ADOColumn column in adotable.Columns)
                        {
                        column.LoadSimpleBusinessRules();
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Only tables with no primary key columns are affected. Each column flagged by
        /// ReadText28932Len32 is marked as a key and added to the table's key collection in column
        /// order, so a table can gain several manual key columns.
        /// </summary>
        internal void LoadManualPrimaryKeys()
            {
            //Tables without primary keys take the columns that have been flagged manually as keys
            try
                {
                foreach (ADOTable adotable in Tables)
                    {
                    if (adotable.PKColumns.Count == 0)
                        {
                        foreach (ADOColumn column in adotable.Columns)
                            {
                            if (column.FindCustomParamBooleanWithDefault(StringTable.ReadText28932Len32(), false))
                                {
                                column.IsPrimaryKeyColumn = true;
                                adotable.PKColumns.LoadManualPKColumn(column);
                                }
                            }
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Builds a one-table report with four text columns. A table gets a row when it has no key
        /// columns and no column flagged by ReadText28932Len32; an object of type ReadText4564Len8,
        /// compared upper-cased, gets a row when it is not IsUpdatable. One object can produce both
        /// rows. On an error the data set is still returned with the rows gathered so far.
        /// </summary>
        internal DataSet BuildPrimaryKeyReport()
            {
            //Lists the tables without a primary key and the views that cannot be updated
            DataSet dsReport = new DataSet();
            DataTable dtReport = new DataTable();
            dtReport.Columns.Add(StringTable.ReadText28576Len18());
            dtReport.Columns.Add(StringTable.ReadStringAt1986Len18());
            dtReport.Columns.Add(StringTable.ReadText28268Len18());
            dtReport.Columns.Add(StringTable.Text5460L22());
            try
                {
                foreach (ADOTable adotable in Tables)
                    {
                    if (adotable.PKColumns.Count == 0)
                        {
                        bool blnManualKey = false;
                        foreach (ADOColumn column in adotable.Columns)
                            {
                            if (column.FindCustomParamBooleanWithDefault(StringTable.ReadText28932Len32(), false))
                                {
                                blnManualKey = true;
                                }
                            }
                        if (! blnManualKey)
                            {
                            DataRow dr = dtReport.NewRow();
                            dr[StringTable.ReadText28576Len18()] = adotable.TableType;
                            dr[StringTable.ReadStringAt1986Len18()] = adotable.FullTableName;
                            dr[StringTable.ReadText28268Len18()] = StringTable.ReadText15084Len14();
                            dr[StringTable.Text5460L22()] = StringTable.ReadText16456Len38();
                            dtReport.Rows.Add(dr);
                            }
                        }
                    if (adotable.TableType.ToUpper() == StringTable.ReadText4564Len8() && ! adotable.IsUpdatable)
                        {
                        DataRow dr = dtReport.NewRow();
                        dr[StringTable.ReadText28576Len18()] = adotable.TableType;
                        dr[StringTable.ReadStringAt1986Len18()] = adotable.FullTableName;
                        dr[StringTable.ReadText28268Len18()] = StringTable.ReadText15084Len14();
                        dr[StringTable.Text5460L22()] = StringTable.ReadText27036Len36();
                        dtReport.Rows.Add(dr);
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            dsReport.Tables.Add(dtReport);
            return dsReport;
            }

		#region Misc Functions

		internal int MinimumConfigurationStrings
			{
			get
				{
				// Minimum and maximum are both 1, so a valid configuration has exactly one string.
				return 1;
				}
			}

		internal int MaximumConfigurationStrings
			{
			get
				{
				return 1;
				}
			}

		/// <summary>
		/// A null array throws inside the try and is logged, so the result is false.
		/// </summary>
		internal bool IsValidConfiguration(string[] ConfigStrings)
			{
			try
				{
				bool blnRetVal = false;
				if (ConfigStrings.Length >= MinimumConfigurationStrings && ConfigStrings.Length <= MaximumConfigurationStrings)
					{
					blnRetVal = true;
					}
				return blnRetVal;
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return false;
                }
            }

        /// <summary>
        /// Builds an OleDbConnection from the single string and disposes it without opening it, so
        /// the result only tells whether the OleDbConnection constructor accepts the string, not
        /// whether the database can be reached.
        /// </summary>
        internal bool TestConnection(string[] ConfigStrings)
			{
			//Checks that a connection can be created from the configuration strings
			try
				{
				bool blnRetVal = true;
				OleDbConnection objConn = null;
				try
					{
					if (IsValidConfiguration(ConfigStrings))
						{
						objConn = new OleDbConnection(ConfigStrings[0]);
						}
					else
						{
						//Failed validation so return false
						blnRetVal = false;
						}
					}
				catch
					{
					// A constructor exception, such as one for a malformed connection string,
					// yields false without being logged.
					blnRetVal = false;
					}
				finally
					{
					if (objConn != null)
						{
						objConn.Dispose();
						}
					}
				return blnRetVal;
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return false;
                }
            }

        /// <summary>
        /// Keeps the combo box and aFullTableList in step: combo item i is the bare table name, and
        /// list entry i is its schema-qualified name, or the bare name when the schema is empty.
        /// Only tables of type ReadText8232Len10 or ReadText4564Len8 are included.
        /// </summary>
        internal void PopulateTableComboBox(ComboBox lstItems, ArrayList aFullTableList)
			{
			//This function loads the database tables and views into a combo box, and loads the full table name into an arraylist
			try
				{
				lstItems.Items.Clear();
				aFullTableList.Clear();
				string strFullTableName;
				foreach (ADOTable adotable in Tables)
					{
					if (adotable.TableType == StringTable.ReadText8232Len10() || adotable.TableType == StringTable.ReadText4564Len8())
						{
						strFullTableName = "";
						lstItems.Items.Add(adotable.TableName);
						if (adotable.Schema != "")
							{
							strFullTableName = adotable.Schema + StringTable.ReadStringAt272Len2() + adotable.TableName;
							}
						else
							{
							strFullTableName = adotable.TableName;
							}
						aFullTableList.Add(strFullTableName);
						}
					}
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Fills all four combo boxes with the same column names, in column order, from the table
        /// whose connection, schema and table name match exactly; if no table matches, all four
        /// stay empty.
        /// </summary>
        internal void PopulateColumnComboBoxes(string ConnectionName, string SchemaName, string TableName, ComboBox cboControlType, ComboBox cboLookupTable, ComboBox cboPopupTreeParentColumn, ComboBox cboPopupTreeChildColumn)
            {
            //This function loads the column names of the selected table
            try
                {
                cboControlType.Items.Clear();
                cboLookupTable.Items.Clear();
                cboPopupTreeParentColumn.Items.Clear();
                cboPopupTreeChildColumn.Items.Clear();
                foreach (ADOTable adotable in Tables)
                    {
                    if (adotable.TableType == StringTable.ReadText8232Len10() || adotable.TableType == StringTable.ReadText4564Len8())
                        {
                        //Limit it only to the currently selected table
                        if (adotable.ConnectionName == ConnectionName && adotable.Schema == SchemaName && adotable.TableName == TableName)
                            {
                            foreach (ADOColumn column in adotable.Columns)
                                {
                                cboControlType.Items.Add(column.ColumnName);
                                cboLookupTable.Items.Add(column.ColumnName);
                                cboPopupTreeParentColumn.Items.Add(column.ColumnName);
                                cboPopupTreeChildColumn.Items.Add(column.ColumnName);
                                }
                            }
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Works like PopulateColumnComboBoxes for any number of combo boxes; an empty array clears
        /// nothing and fills nothing.
        /// </summary>
        internal void PopulateAllColumnComboBoxes(string ConnectionName, string SchemaName, string TableName, ComboBox[] ctlArray)
            {
            //This function loads the column names of the selected table
            try
				{
				foreach (ComboBox ctl in ctlArray)
					{
					ctl.Items.Clear();
					}

				foreach (ADOTable adotable in Tables)
					{
					if (adotable.TableType == StringTable.ReadText8232Len10() || adotable.TableType == StringTable.ReadText4564Len8())
						{
						//Limit it only to the currently selected table
						if (adotable.ConnectionName == ConnectionName && adotable.Schema == SchemaName && adotable.TableName == TableName)
							{
							foreach (ADOColumn column in adotable.Columns)
								{
								foreach (ComboBox ctl in ctlArray)
									{
									ctl.Items.Add(column.ColumnName);
									}
								}
							}
						}
					}
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Clears SchemaCache, reloads the table list into Tables without columns or relationships,
        /// and rebuilds the tree with one node per configured connection. The count of added nodes
        /// is shared across connections through a ref argument, so the percentage sent to
        /// StatusChanged covers all loaded tables, not one connection.
        /// </summary>
        public void LoadItemTreeview(TreeView tvwTables)
			{
			//Load the name of the ADOTables into the Tables Treeview
			try
				{
                //Clear the Schema Cache first so that we retrieve fresh connections
                SchemaCache.Clear();

                //Reload all the tables without columns or relationships
			    LoadSchemaTables(false, false, null);

                tvwTables.Nodes.Clear();
                int iTotal = Tables.Count;
                int iCurrTotal = 0;

                //Get a list of the database connections
                DataSet dsDatabase = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
                // The loop runs over connection rows, not tables, so a connection with no loaded
                // tables still gets its node with two empty children.
                foreach (DataRow dr in dsDatabase.Tables[0].Rows)
				    {
                    string strConnectionName = dr[StringTable.ReadStringAt5338Len28()].ToString();
                    this.LoadItemTreeview(strConnectionName, ref iCurrTotal, iTotal, tvwTables);
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Adds a connection node with two children, one for tables of type ReadText8232Len10 and
        /// one for type ReadText4564Len8; all three start expanded and checked. Tables are shown
        /// unless excluded, or always when the ReadText14070Len42 parameter is on; views are shown
        /// only when not excluded.
        /// </summary>
        private void LoadItemTreeview(string ConnectionName, ref int table_count, int total_tables, TreeView tvwTables)
            {
            try
                {
                TreeNode nodConnection = new TreeNode(ConnectionName);
                nodConnection.Expand();
                nodConnection.Checked = true;
                tvwTables.Nodes.Add(nodConnection);

                //Create a new sub node of the full path
                TreeNode nodSubTable = new TreeNode(StringTable.VisibleTablesCaption());
                nodSubTable.Expand();
                nodSubTable.Checked = true;
                nodConnection.Nodes.Add(nodSubTable);

                TreeNode nodSubView = new TreeNode(StringTable.VisibleViewsCaption());
                nodSubView.Expand();
                nodSubView.Checked = true;
                nodConnection.Nodes.Add(nodSubView);

                double dblPerc;
				foreach (ADOTable adotable in Tables)
					{
					if (adotable.ConnectionName == ConnectionName && adotable.TableType == StringTable.ReadText8232Len10())
						{
                        //Don't add them if the table has been excluded, unless we want to show everything
                        if (!ParamCache.GlobalWizardParams.FindExcludedTable(adotable.TableName) || ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadText14070Len42(), false))
                            {
                            nodSubTable.Nodes.Add(new ADOTableTreeNode(adotable.ConnectionName, adotable.Schema, adotable.TableName, adotable.TableType, true));
                            table_count++;
                            // Example: the 3rd node added out of 12 loaded tables reports 25
                            // percent. Skipped tables are not counted, so the final value can stay
                            // below 100.
                            dblPerc = (double)table_count / total_tables * 100;
				            StatusChanged(adotable.TableName, (int)dblPerc);
                            }
						}
					}

                double dblPercentage;
				foreach (ADOTable adotable in Tables)
                    {
					if (adotable.ConnectionName == ConnectionName && adotable.TableType == StringTable.ReadText4564Len8() && (! ParamCache.GlobalWizardParams.FindExcludedTable(adotable.TableName)))
						{
						nodSubView.Nodes.Add(new ADOTableTreeNode(adotable.ConnectionName, adotable.Schema, adotable.TableName, adotable.TableType, true));
                        table_count++;
						dblPercentage = (double)table_count / total_tables * 100;
						StatusChanged(adotable.TableName, (int)dblPercentage);
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Collects the checked tables from the whole tree, adds the tables that must always be
        /// generated, and replaces Tables with a schema read for that list.
        /// </summary>
        public void ReadSchemaFromTreeview(TreeView tvwItems, bool LoadColumn, bool LoadRelationships)
            {
            //Look in the treeview for any nodes that have been checked
            string strSchemaName = "";
            string strConnectName = "";
            string strTableName = "";
            bool blnKeep = false;
            bool blnIncludeTables = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadStringAt24912Len34(), false);
            bool blnUseMetadata = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text28964L26(), false);

            try
                {
                ArrayList aTableList = new ArrayList();
                foreach (TreeNode n in tvwItems.Nodes)
                    {
                    AddNodes(n, aTableList);
				    }

                //Now add the tables that must always be generated
                DataSet ds = ParamCache.GlobalWizardParams.LoadMustGenerateTables();
                // The must-generate tables take the connection and schema of the first checked
                // item. A non-empty schema other than ReadText20184Len6, compared lower-cased, is
                // replaced by ReadText20184Len6, and an empty schema stays empty.
                if (ds != null && ds.Tables[0].Rows.Count != 0)
                    {
                    strConnectName = ((ADOSelectedItem) aTableList[0]).ConnectionName;
                    strSchemaName = ((ADOSelectedItem) aTableList[0]).SchemaName;
                    if (strSchemaName.Length != 0 && strSchemaName.ToLower() != StringTable.ReadText20184Len6())
                        {
                        strSchemaName = StringTable.ReadText20184Len6();
                        }

                    foreach (DataRow dr in ds.Tables[0].Rows)
                        {
                        blnKeep = false;
                        // Rows of type Text23496L16 are kept only when ReadStringAt24912Len34 is
                        // on, rows of type Text23172L16 only when Text28964L26 is on, and rows of
                        // any other type always.
                        if (dr[StringTable.Text23908L26()].ToString().ToUpper() == StringTable.Text23496L16())
                            {
                            if (blnIncludeTables)
                                {
                                blnKeep = true;
                                }
                            }
                        else if (dr[StringTable.Text23908L26()].ToString().ToUpper() == StringTable.Text23172L16())
                            {
                            if (blnUseMetadata)
                                {
                                blnKeep = true;
                                }
                            }
                        else
                            {
                            blnKeep = true;
                            }

                        if (blnKeep)
                            {
                            strTableName = dr[StringTable.ReadStringAt1986Len18()].ToString();
                            ADOSelectedItem selecteditem = new ADOSelectedItem(strConnectName, strSchemaName, strTableName);
                            aTableList.Add(selecteditem);
                            }
                        }
                    }

                // The two true arguments load columns and relationships for the listed tables, and
                // this reader is passed along as the last argument.
                Tables = new ADOTables(true, true, aTableList, this);
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

		/// <summary>
		/// Walks the subtree depth first and adds an ADOSelectedItem for each checked
		/// ADOTableTreeNode. It descends into every node that has children, checked or not, so a
		/// checked table under an unchecked connection or group node is still included.
		/// </summary>
		private void AddNodes(TreeNode node, ArrayList aTableList)
			{
			//Iterates through the nodes on the treeview looking for nodes 
			//that have been selected (.Checked = True) and adds the corresponding table to the list
			try
				{
				ADOTableTreeNode tableNode;
				string strConnectName;
				string strSchemaName;
				string strTableName;
				ADOSelectedItem selectedItem;
				foreach (TreeNode n in node.Nodes)
					{
					if (n is ADOTableTreeNode)
						{
						tableNode = (ADOTableTreeNode) n;
						if (n.Checked)
							{
							strConnectName = tableNode.ConnectionName;
							strSchemaName = tableNode.SchemaName;
							strTableName = tableNode.TableName;
							selectedItem = new ADOSelectedItem(strConnectName, strSchemaName, strTableName);
							aTableList.Add(selectedItem);
							}
						}
					if (n.Nodes.Count > 0)
						{
						AddNodes(n, aTableList);
						}
					}
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        internal object LoadSchema(bool ReadColumns, bool ReadRelationships)
            {
            //This function returns ADOTables based on the various parameters in the Global File Parameters
            try
                {
                // Reading all tables of every connection is LoadSchemaTables with no table list.
                return LoadSchemaTables(ReadColumns, ReadRelationships, null);
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return null;
                }
            }

        /// <summary>
        /// Resets Tables to an empty collection, then reads each configured connection's schema and
        /// copies it into Tables, so the result merges all connections. A null aTableList reads
        /// every table; otherwise only the listed ones are read. If a connection fails, the catch
        /// returns null while Tables keeps whatever earlier connections copied in.
        /// </summary>
        internal object LoadSchemaTables(bool ReadColumns, bool ReadRelationships, ArrayList aTableList)
			{
            //This function returns ADOTables based on the various parameters in the Global File Parameters
            try
				{
				//Look through the db connections and return a schema ADOTables object
				Tables = new  ADOTables(null);
				DataSet dsDatabase = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
				foreach (DataRow dr in dsDatabase.Tables[0].Rows)
					{
					string[] asp = new string[5];
					asp[0] = dr[StringTable.ReadStringAt36442Len34()].ToString();

					if (aTableList == null)
						{
						ADOTables adotables = new ADOTables(dr, asp[0], ReadColumns, ReadRelationships);
						adotables.CopyTo(Tables);
						}
					else
						{
						ADOTables adotables = new ADOTables(dr, asp[0], ReadColumns, ReadRelationships, aTableList, null);
						adotables.CopyTo(Tables);
						}
					}
                return ( Tables );
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return null;
                }
            }

        internal object LoadSchemaFromRow(DataRow Connection, bool ReadColumns, bool ReadRelationships)
            {
            //Read the schema for an entire connection
            try
                {
                // Reads every table of the one connection described by the row.
                return LoadSchemaRowTables(Connection, ReadColumns, ReadRelationships, null);
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return null;
                }
            }

        /// <summary>
        /// Reads one connection's schema into a fresh Tables collection. A null Connection leaves
        /// Tables empty and returns it rather than null.
        /// </summary>
        internal object LoadSchemaRowTables(DataRow Connection, bool ReadColumns, bool ReadRelationships, ArrayList aTableList)
            {
            //Read the schema for an entire connection
            try
                {
                Tables = new  ADOTables(null);
                if (Connection != null)
                    {
                    string[] asp = new string[5];
                    asp[0] = Connection[StringTable.ReadStringAt36442Len34()].ToString();
                    if (aTableList == null)
                        {
                        ADOTables adotables = new ADOTables(Connection, asp[0], ReadColumns, ReadRelationships);
                        adotables.CopyTo(Tables);
                        }
                    else
                        {
                        ADOTables adotables = new ADOTables(Connection, asp[0], ReadColumns, ReadRelationships, aTableList, null);
                        adotables.CopyTo(Tables);
                        }
                    }
                return Tables;
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return null;
                }
            }

        internal object LoadSchemaByName(string ConnectionName, bool ReadColumns, bool ReadRelationships)
            {
            //Read the schema for an entire connection
            try
                {
                return LoadSchemaByNameTables(ConnectionName, ReadColumns, ReadRelationships, null);
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return null;
                }
            }

        internal object LoadSchemaByNameTables(string ConnectionName, bool ReadColumns, bool ReadRelationships, ArrayList aTableList)
            {
            //Read the schema for an entire connection
            try
                {
                // A name with no matching row gives null here, which LoadSchemaRowTables turns
                // into an empty collection.
                DataRow connRow = FindDataRowByName(ConnectionName);
                return LoadSchemaRowTables(connRow, ReadColumns, ReadRelationships, aTableList);
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                return null;
                }
            }

        /// <summary>
        /// Compares connection names case-insensitively through ToUpper. The loop runs to the end,
        /// so with duplicate names the last matching row is returned; with no match the result is
        /// null.
        /// </summary>
        internal DataRow FindDataRowByName(string ConnectionName)
            {
            DataRow rowReturned = null;
			//This finds the matching row based on the database name that the user is trying to connect with
            try
				{
				DataSet dsDatabase = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
				foreach (DataRow dr in dsDatabase.Tables[0].Rows)
					{
					if (dr[StringTable.ReadStringAt5338Len28()].ToString().ToUpper() == ConnectionName.ToUpper())
						{
						rowReturned = dr;
						}
					}
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                rowReturned = null;
                }
            return rowReturned;
            }

        #endregion
		}
	}
