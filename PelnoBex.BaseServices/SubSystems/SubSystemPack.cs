using System;
using System.Data;
using System.Data.OleDb;
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.MagicLibrary;

namespace PelnoBex.BaseServices.SubSystems
{
	/// <summary>
	/// Summary description for SubSystemPack.
	/// </summary>
	[System.Xml.Serialization.XmlRoot(Namespace="", IsNullable=false)]
	public class SubSystemPack
	{

		// maintained at the SubSystemPack level for Performance reasons (overall)
		private ConnectionDetails mthConnectionDetails;

		/// <summary>
		/// Not marked as an XML element like the other fields, but as a public field it is still
		/// serialized by default; it is copied by CopyAttributesToNewSubSystemPack.
		/// </summary>
		public string FileName;

		/// <remarks/>

		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string Name;

		/// <remarks/>

		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string Description;

		/// <remarks/>

		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string SourceConnectionString;

		/// <remarks/>

		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool ShowInList;

		/// <remarks/>

		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool AutoSelect;

		/// <remarks/>

		[System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItemAttribute("SubSystemPackCondition", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackSubSystemPackCondition[] SubSystemPackConditions;

		/// <remarks/>

		[System.Xml.Serialization.XmlArrayItemAttribute("GlobalParameter", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		[System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public SubSystemPackGlobalParameter[] GlobalParameters;

		/// <remarks/>

		[System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItemAttribute("Table", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTable[] Tables;

		/// <remarks>
		/// </remarks>
		public SubSystemPack() 
		{
			// Runs on every construction, including each one made by the XmlSerializer, so a pack
			// read from XML already tries to pick up the destination connection.
			this.SetConnectionItems();
		}

		/// <summary>
		/// This method sets the connection details for where to put a SubSystemPack
		/// (the database destination)
		/// </summary>
		public void SetConnectionItems()
		{
			// get namespace connection from cache
			try 
			{
				// Any failure here, such as the parameter not being cached yet or not being a
				// DataSet, is swallowed by the empty catch and leaves mthConnectionDetails as it
				// was.
				DataSet dsNamespaceConnection = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(MagicItems.NamespaceConnectionParam());
				DataRow Record = null;
				// Only the first row of the first table is used; an empty DataSet leaves the
				// connection details unset rather than failing.
				if (dsNamespaceConnection.Tables.Count != 0) 
				{
					if (dsNamespaceConnection.Tables[0].Rows.Count != 0) 
					{
						Record = dsNamespaceConnection.Tables[0].Rows[0];
						mthConnectionDetails = new ConnectionDetails(Record);
					}
				}
			}
			catch
			{
				// if this happens, it just means we don't have the connection string here yet, but if we got to here we are virtually guaranteed to have it
				// later, when adding/setting up the subsystempack, so don't show the exception
				// anyway, on this class at this point, there is not much we would want to do, anyway.
				// however, if we set mthConnectionDetails == null, then later, on the subsystem itself, we may want to show the exception to the user
			}
		}

		/// <summary>
		/// This method sets up the sunsystempack and readies it for save
		/// </summary>
		public void ProcessBeforeSaving()
		{
			// if we did not yet get the namespace connection, try it again now..
			if (mthConnectionDetails == null) 
			{
				// Connection details may still be null after this call; later steps check for null
				// and skip their work.
				this.SetConnectionItems();
			}

			// if the user did not select the Table (for storage) with the subsystempack, set it to null on the subsystempack
			// to try to make the data cleaner (i.e. smaller data set to save)..
			if (this.Tables!=null)
			{
				// The index i runs in step with the foreach so the unselected entry can be nulled
				// in place; the array length never changes and holes are left as nulls.
				int i = 0;
				foreach (SubSystemPackTable objTable in Tables) 
				{
					if (objTable!=null) 
					{
						if (!objTable.IsSelected) {
							// Assigning to an array element does not invalidate a foreach over an
							// array, so this is allowed during the loop.
							Tables[i] = null;
						}
					}
					i++;
				}
			}

			// create the insert data for each table
			if (mthConnectionDetails!=null) 
			{
				// Runs only after unselected tables were nulled above, so insert data is built
				// only for selected tables, and only when a connection was found.
				if (Tables!=null)
				{
					int i = 0;
					foreach (SubSystemPackTable objTable in Tables) 
					{
						if (objTable!=null) 
						{
							if (objTable.CopyData) 
							{
								// Builds the data from the destination connection held by this
								// pack, so a pack without connection details saves no insert data
								// at all.
								objTable.CreateInsertData(this.mthConnectionDetails);
							} 
							else 
							{
								// by setting this to null, serialization will not serialize it
								objTable.InsertData = null;
							}
						}
						i++;
					}
				}
			}
		}

		/// <summary>
		/// This method is used when loading subsystem packs after being deserialized.  It creates a new sunsystempack and
		/// copies the attributes from the inbound subsystempack (created from xml) to the NewSubSystemPack.
		/// 
		/// NOTE: This does NOT copy the "child" objects or the sub-"parts" of the subsystempack, e.g. the tables, instead you should use other parts of the process
		/// to do that, e.g. CopyAttributesToNewSubSystemPack and select specific parts, and call them directly.
		/// </summary>
		/// <param name="NewSubSystemPack"></param>
		public void CopyAttributesToNewSubSystemPack(SubSystemPack NewSubSystemPack) 
		{
			NewSubSystemPack.Name = this.Name;
			NewSubSystemPack.FileName = this.FileName;
			NewSubSystemPack.Description = this.Description;

			NewSubSystemPack.SourceConnectionString = this.SourceConnectionString;
			NewSubSystemPack.ShowInList = this.ShowInList;
			NewSubSystemPack.AutoSelect = this.AutoSelect;

			NewSubSystemPack.SubSystemPackConditions = null;
			if (this.SubSystemPackConditions!=null)
			{
				// The conditions get a new array of MemberwiseClone copies; since they hold only
				// strings and bools, edits to the new pack's conditions do not touch this pack.
				NewSubSystemPack.SubSystemPackConditions = new SubSystemPackSubSystemPackCondition[this.SubSystemPackConditions.Length];
				int i=0;
				foreach (SubSystemPackSubSystemPackCondition objSubSystemPackCondition in this.SubSystemPackConditions) 
				{
					SubSystemPackSubSystemPackCondition objNewSubSystemPackCondition = (SubSystemPackSubSystemPackCondition) objSubSystemPackCondition.Clone();
					NewSubSystemPack.SubSystemPackConditions[i] = objNewSubSystemPackCondition;
					i++;
				}
			}

			NewSubSystemPack.GlobalParameters = null;
			if (this.GlobalParameters!=null)
			{
				NewSubSystemPack.GlobalParameters = new SubSystemPackGlobalParameter[this.GlobalParameters.Length];
				int i=0;
				foreach (SubSystemPackGlobalParameter objSubSystemPackGlobalParameter in this.GlobalParameters) 
				{
					SubSystemPackGlobalParameter objNewSubSystemPackGlobalParameter = (SubSystemPackGlobalParameter) objSubSystemPackGlobalParameter.Clone();
					NewSubSystemPack.GlobalParameters[i] = objNewSubSystemPackGlobalParameter;
					i++;
				}
			}

			// Tables are matched by name, ignoring case, and only attributes are copied into the
			// tables that already exist on the new pack; tables found only here are not added.
			if (this.Tables!=null)
			{
				foreach (SubSystemPackTable objSubSystemPackTable in this.Tables) 
				{
					// A null entry, such as one left by ProcessBeforeSaving, would throw here
					// because TableName is read with no null check.
					string TableNameCAPS = objSubSystemPackTable.TableName.ToUpper();
					SubSystemPackTable objNewSubSystemTable = NewSubSystemPack.GetTableByTableName(objSubSystemPackTable.TableName);
					if (objNewSubSystemTable!=null)
					{
						objSubSystemPackTable.CopyTableAttributesToNewSubSystemPackTable(objNewSubSystemTable);
					}
				}
			}
		}

		/// <summary>
		/// This sets the selection flags for all tables, fields, foreign keys, and primary keys to true
		/// </summary>
		public void SetSelectionFlags() 
		{
			if (this.Tables!=null)
			{
				foreach (SubSystemPackTable objSubSystemPackTable in this.Tables) 
				{
					objSubSystemPackTable.IsSelected = true;
					if (objSubSystemPackTable.InsertData!=null) 
					{
						objSubSystemPackTable.CopyData = true;
					}
					// Also marks the table's own fields and keys as selected; a null entry in
					// Tables would throw on the first line of this loop.
					objSubSystemPackTable.SetSelectionFlags();
				}
			}
		}

		/// <summary>
		/// This method returns the SubSystemPackTable from the in-memory loaded SubSystemPack objects, based on the name
		/// of the subsystempacktable
		/// </summary>
		/// <param name="TableName"></param>
		public SubSystemPackTable GetTableByTableName(string TableName)
		{
			SubSystemPackTable objReturnTable = null;
			if (this.Tables!=null)
			{
				// The loop does not stop at a match, so if two tables differ only by case, the
				// last one wins; null is returned when no table matches.
				foreach (SubSystemPackTable objSubSystemPackTable in this.Tables) 
				{
					string TableNameCAPS = objSubSystemPackTable.TableName.ToUpper();
					if (TableName.ToUpper() == TableNameCAPS)
					{
						objReturnTable = objSubSystemPackTable;
					}
				}
			}
			return objReturnTable;
		}

		/// <summary>
		/// This method creates the subsystempack (subsystempackcondition, globalparameter, table)
		/// in the database (from xml)
		/// </summary>
		public void SetupSubSystem() 
		{
			// Nothing is created when no connection details were found or when a pack condition
			// rules it out.
			if (this.mthConnectionDetails!=null)
			{
				if (this.QualifiesForSetupSubSystem()) 
				{
					this.CreateSubSystemPack(this.mthConnectionDetails);
				}
			}
		}

		/// <summary>
		/// This method creates the foreign keys for the subsystempack
		/// </summary>
		public void SetupForeignKeys() 
		{
			// set up foreign keys for all tables AFTER all tables have been created
			try 
			{
				if (this.mthConnectionDetails != null) 
				{
					// Foreign keys are created in a separate pass after every table in every pack
					// exists, so referenced tables are present; a null Tables or a null entry
					// lands in the catch and is only logged.
					foreach (SubSystemPackTable objSubSystemPackTable in this.Tables) 
					{
						objSubSystemPackTable.CreateForeignKeys(mthConnectionDetails);
					}
				}
			}
			catch (Exception objException) 
			{
				ExceptionLogger.PublishCATException(objException);
			}
		}

		// is object a valid candidate to be set up in the curr namespace?
		/// <summary>
		/// This method determines if all conditions should be met for the subsystempack to be  setup
		/// </summary>
		private bool QualifiesForSetupSubSystem() 
		{
			// Starts out true, so a pack with no failing condition qualifies; an exception is
			// logged and the method still returns true.
			bool ReturnValue = true;

			string parameterType;
			string testType;
			string parameterName;
			string parameterValue;
			string defaultValue;
			bool defaultBoolValue;

			string generateOn;
			string stringValue;

			string conditionMet;
			bool booleanValue;

			try 
			{
				// get the current conditions from namespace
				foreach (SubSystemPackSubSystemPackCondition SubSystemPackCondition in this.SubSystemPackConditions) 
				{
					parameterType = SubSystemPackCondition.ParameterType.ToUpper();
					// Any parameter type other than the recognised one is treated as the default
					// type.
					if (parameterType != MagicItems.ConditionParameterType()) 
					{
						parameterType = MagicItems.DefaultConditionParameterType();
					}

					testType = SubSystemPackCondition.TestType.ToUpper();
					// Any test type other than boolean is treated as a string test.
					if (testType != MagicItems.BooleanTestType()) 
					{
						testType = MagicItems.StringTestType();
					}

					parameterName = SubSystemPackCondition.ParameterName;
					parameterValue = SubSystemPackCondition.ParameterValue;
					defaultValue = SubSystemPackCondition.DefaultValue;
					// A DefaultValue that is missing or cannot be parsed gives false for the
					// boolean test.
					defaultBoolValue = this.ToBool(SubSystemPackCondition.DefaultValue, false);
					generateOn = SubSystemPackCondition.GenerateOn;
					stringValue = "";
					booleanValue = false;

					// try to lookup global param AND custom global param

					if (testType == MagicItems.BooleanTestType()) 
					{
						// boolean
						booleanValue = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(parameterName, defaultBoolValue);
					} 
					else
					{
						// string
						stringValue = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(parameterName, defaultValue);
					}

					conditionMet = "Y";
					if (testType == MagicItems.BooleanTestType()) 
					{
						if (!booleanValue) 
						{
							conditionMet = "N";
						}
					} 
					else 
					{
						// The string test ignores case even though the condition has a
						// CaseSensitive flag, and a null ParameterValue would throw here and be
						// caught.
						if (stringValue.ToUpper() != parameterValue.ToUpper()) 
						{
							conditionMet = "N";
						}
					}
	
					// GenerateOn flips the sense of a test: a matching value makes the condition
					// pass, and any other value makes it pass only when the test fails. The first
					// condition that fails rejects the pack.
					if (conditionMet == "Y" && generateOn.ToUpper() != MagicItems.GenerateOnMatchValue() ||
						conditionMet == "N" && generateOn.ToUpper() == MagicItems.GenerateOnMatchValue()) 
					{
						ReturnValue = false;
						return ReturnValue;
					}
				}
			} 
			catch (Exception ex) 
			{
				ExceptionLogger.PublishCATException(ex);
			}

			return ReturnValue;
		}

		/// <summary>
		/// This method creates the subsystempack on the server
		/// </summary>
		/// <param name="objConnectionDetails"></param>
		private void CreateSubSystemPack(ConnectionDetails objConnectionDetails) 
		{
			try 
			{
				string ParameterName;
				string ParameterValue;

				// assume anything in them matches!!
				// CreateSubSystemPackTables
				foreach (SubSystemPackTable objSubSystemPackTable in this.Tables) 
				{
					// Tables are created before the global parameters are added, and one exception
					// stops all later tables and all parameters. Only the log records it.
					objSubSystemPackTable.CreateTableAndParameters(objConnectionDetails);
				}

				// CreateSubSystemPackGlobalParam
				foreach (SubSystemPackGlobalParameter objSubSystemPackGlobalParameter in this.GlobalParameters) 
				{
					ParameterName = objSubSystemPackGlobalParameter.ParameterName;
					ParameterValue = objSubSystemPackGlobalParameter.ParameterValue;

					// Adds each global parameter to the shared wizard cache, so later packs'
					// condition checks can see it.
					ParamCache.GlobalWizardParams.AddCustomParam(ParameterName, ParameterValue);
				}
			} 
			catch (Exception ex) 
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// This method inserts the subsystempacktable into the database
		/// </summary>
		/// <param name="objConnectionDetails"></param>
		/// <param name="objSubSystemPackTable"></param>
		private void CreateSubSystemPackTable(ConnectionDetails objConnectionDetails, SubSystemPackTable objSubSystemPackTable) 
		{
		}

		// converters
		/// <summary>
		/// structure used to convert string to bool safely
		/// </summary>
		/// <param name="text"></param>
		/// <returns></returns>
		private bool ToBool(string text) 
		{
			return this.ToBool(text, false);
		}
		/// <summary>
		/// structure used to convert string to bool safely
		/// </summary>
		/// <param name="text"></param>
		/// <param name="defaultvalue"></param>
		/// <returns></returns>
		private bool ToBool(string text, bool defaultvalue) 
		{
			bool ReturnValue=defaultvalue;
			try 
			{
				ReturnValue = bool.Parse(text);
			} 
			catch 
			{
				ReturnValue = defaultvalue;
			}
			return ReturnValue;
		}

	}
}
