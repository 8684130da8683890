/*
 * Drives template-based code generation inside Visual Studio through EnvDTE, taking its inputs
 * from the global wizard parameter store (ParamCache.GlobalWizardParams) and the cached schema and
 * artifact tables in SchemaCache. CreateSolution and AddItemToSolution choose a path from boolean
 * wizard flags. GenerateSolution or GenerateMenu then computes and publishes directory parameters
 * and builds a GenerateSolutionRequest. AutoGenerateProjectItems fills that request with one
 * GenerateRequest per artifact row, or per table, whose conditions pass, and ExecuteGenerate runs
 * each template and saves the solution. The parameter store is shared mutable state: values
 * written in one step, such as root directories and web flags, are read back in later steps and by
 * ReplaceOutputPathTokens, so the order of calls matters. A CancelWizardException is rethrown to
 * the caller, while any other exception is logged and swallowed.
 */
using System;
using System.Collections;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using EnvDTE;
using EnvDTE80;
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.Generator;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.Security;
using PelnoBex.BaseServices.ExceptionHandler;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>Generates solutions, projects and project items from templates</summary>
	public class SchemaGenerator : PelnoBex.BaseServices.Generator.BaseGenerator
	{
		/// <summary><para>Holds reference to the SchemaReader object</para></summary>
		internal SchemaReader schemaReader;
		/// <summary><para>Holds reference to all tables</para></summary>
		public ADOTables Tables;
		/// <summary><para>Holds reference to the current table object</para></summary>
		public ADOTable Table;
		/// <summary><para>Holds a reference to the Entities parameter object</para></summary>
		public Entities GlobalEntities;
		/// <summary><para>The schema problems found for the current table, one per line; "" when none</para></summary>
		public string SchemaErrorMessage
		{
			// Rebuilt on every read by scanning the whole validation table, so repeated reads
			// during one template run each repeat the scan. Column 0 of a row is matched against
			// the current table's full name and column 1 supplies the message text.
			get
			{
				string message = "";
				// Both references can be null: the reader when the constructor failed, and Table
				// until ExecuteGenerate assigns it for an item. Either case yields the empty
				// string instead of an exception.
				if (schemaReader != null && Table != null)
				{
					foreach (DataRow row in schemaReader.ValidationResults().Tables[Appendix.VALIDATION_TABLE_NAME].Rows)
					{
						if (row[0].ToString() == Table.FullTableName)
						{
							// The newline goes in only between messages, never before the first
							// one. For example, two matching rows "A" and "B" give "A" +
							// Environment.NewLine + "B", and one row gives just "A".
							message += (message == "" ? "" : Environment.NewLine) + row[1];
						}
					}
				}
				return message;
			}
		}
		/// <summary><para>Schema Generator</para></summary>
		public SchemaGenerator()
		{
			// Everything is pulled from SchemaCache, so the cache must already hold a reader and
			// entities before a generator is built. Any failure is logged and leaves the remaining
			// fields null instead of throwing to the creator.
			try
			{
				schemaReader = SchemaCache.ADOSchemaReader;
				// If SchemaCache.ADOSchemaReader is null, this dereference throws a
				// NullReferenceException, which the catch below logs, leaving Tables and
				// GlobalEntities unset.
				Tables = schemaReader.Tables;
				GlobalEntities = SchemaCache.GlobalEntities;
			}
			catch(Exception Ex)
			{
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}

		//////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////
		/// <summary><para>Create VS Solution</para></summary>
		public void CreateSolution()
		{
			// This call sits outside the try, so an exception from it reaches the caller unlogged,
			// unlike failures inside the generation steps.
			string ProjectFileGroup = BaseGenerator.GetProjectFileGroup();

			try
			{
				#region ArtifactGroup 1
				// The flags are tested in order and the first one that is true wins. All three
				// groups call GenerateSolution with CreateNewSolution set to true, so the order
				// only decides which flag is read first. When none is set the method returns
				// without doing anything.
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text40342L22(),false))
				{	
					GenerateSolution(ProjectFileGroup,true);
					return;
				}
				#endregion

				#region ArtifactGroup 2
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text16120L14(),false))
				{	
					GenerateSolution(ProjectFileGroup,true);
					return;
				}
				#endregion

				#region ArtifactGroup 3
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text19544L24(),false))
				{
					GenerateSolution(ProjectFileGroup,true);
					return;
				}
				#endregion		
			}
			catch(CancelWizardException eX)
			{
				// The cancel is rethrown as a new CancelWizardException that carries only the
				// original message, so the wizard host can stop. All other exceptions are logged
				// and end the call normally.
				throw new CancelWizardException(eX.Message);
			}
			catch(Exception Ex)
			{
                // The caller cannot tell a failed generation from a successful one, because the
                // exception is published and the method simply returns.
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}


		//////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////
		/// <summary><para>Add an item to an existing VS Solution</para></summary>
		public void AddItemToSolution()
		{
			// As in CreateSolution, a failure computing the group here is not caught by the
			// handlers below.
			string ProjectFileGroup = BaseGenerator.GetProjectFileGroup();

			try
			{
				#region ArtifactGroup 1
				// The menu flag is checked before the others and only regenerates menu items into
				// the open solution. The later groups reuse the CreateSolution flags but pass
				// false, which skips adding references, creating key files, running the external
				// tool and copying the manifest.
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text39428L14(),false))
				{	
					//Add Menu only
					GenerateMenu(ProjectFileGroup);
					return;
				}
				#endregion

				#region ArtifactGroup 2
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text40342L22(),false))
				{	
					GenerateSolution(ProjectFileGroup,false);
					return;
				}
				#endregion

				#region ArtifactGroup 3
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text16120L14(),false))
				{	
					GenerateSolution(ProjectFileGroup,false);
					return;
				}
				#endregion

				#region ArtifactGroup 4
				if(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text19544L24(),false))
				{
					GenerateSolution(ProjectFileGroup,false);
					return;
				}
				#endregion		
			}
			catch(CancelWizardException eX)
			{
				throw new CancelWizardException(eX.Message);
			}
			catch(Exception Ex)
			{
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}


		//////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////
		private void GenerateMenu(EntityDomain entity)
		{
			// Works recursively over the entity tree. The parent must already have had its
			// shortcut attribute set, which holds because each entity writes its own shortcut
			// before its children are visited.
			string EntityGroup = entity.EntityGroup;
			int ParentEntityId = entity.ParentEntityId;

			//Send back parent shortcut key
			EntityDomain parentEntity = GlobalEntities.GetEntity(EntityGroup,ParentEntityId);
			// The parent's shortcut becomes this entry's parent in AddMenuRecord. For a root
			// entity it is whatever value the stored parent entity carries under this attribute.
			string strParentMenuShortCut = parentEntity.GetAttribute(StringTable.ReadStringAt26394Len12());

			//Menu parameters
			string PCodeCSharpName1 = entity.GetAttribute(StringTable.ReadStringAt3664Len10());
			string PCodeCSharpMenuText1 = entity.GetAttribute(StringTable.ReadStringAt9570Len8());
			string PCodeCSharpCommand1 = entity.GetAttribute(StringTable.ReadStringAt19372Len14());
			string PCodeCSharpDescription1 = entity.GetAttribute(StringTable.ReadStringAt28240Len28());
			bool PCodeCSharpGlyphCheck = entity.GetAttributeBoolean(StringTable.ReadStringAt1620Len14());
			string PCodeCSharpGroupName = entity.GetAttribute(StringTable.ReadStringAt6Len10());

			// The value returned by AddMenuRecord is written back onto this entity under the same
			// attribute that children read as their parent shortcut, which chains each level to
			// the one above.
			string PHCodeCSharpMenuText = "";
			//ADD a menu
			PHCodeCSharpMenuText = 
				AddMenuRecord(
				strParentMenuShortCut,
				PCodeCSharpName1,
				PCodeCSharpMenuText1,
				PCodeCSharpGlyphCheck,
				PCodeCSharpCommand1,
				PCodeCSharpDescription1,
                PCodeCSharpGroupName);
			//Return the value as the shortcut of the children
			entity.SetAttribute(StringTable.ReadStringAt26394Len12(),PHCodeCSharpMenuText);
			//Get children of this menu, if they exist
			ArrayList children = GlobalEntities.GetEntityChildren(entity.EntityGroup,entity.EntityId);

			// Children are visited only after the SetAttribute call above, so each child sees this
			// entity's fresh shortcut. The walk is depth first, and its recursion depth equals the
			// depth of the menu tree.
			foreach( EntityDomain child in children)
			{
				GenerateMenu(child);
			}
		}
		//////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////
		private void GenerateMenu(string ProjectFileGroup)
		{
			// The project file group is stored lower-cased under two keys, here and again below,
			// and templates may read either one.
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text39182L36(),ProjectFileGroup.ToLower());
			// The menu type defaults to the StringTable default wizard type and selects which
			// manifest file is loaded further down.
			string strMenuType = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text38596L18(),StringTable.Text38346L8());
			Solution soln = ParamCache.GlobalWizardParams.ApplicationObject.Solution;
			///Add virtual directory if any
			string RootDirVirtual = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37664Len28());
			string RootDirFileName = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37254Len24());
			///Set the solution directory
			string RootDir = System.IO.Path.Combine(IISRootDir(),RootDirFileName);
			//Make sure the directory is in IIS, if not reset the RootDir
			if(RootDirVirtual.Length < 7 || RootDirVirtual.ToUpper().Substring(0,7) != StringTable.Text36802L14()) RootDir = RootDirVirtual;
			// The data-services and business-services folders are derived from the final RootDir,
			// so they follow the reset above.
			string DirDataServices = RootDir;
			DirDataServices = PathCombine(DirDataServices,StringTable.Text36392L16());
			string DirBizServices = RootDir;
			DirBizServices = PathCombine(DirBizServices,StringTable.Text14916L28());
			// These values are published to the shared parameter store so that templates and later
			// steps can read them. The project file path is RootDir combined with the file name
			// plus a StringTable suffix.
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35572L24(),RootDirVirtual);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35276L32(),RootDir); //Parent Root Dir
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text34834L48(),PathCombine(RootDir,RootDirFileName + StringTable.Text36854L8()));
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt24082Len32(),DirDataServices);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text33362L52(),DirBizServices);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text32514L20(),ProjectFileGroup.ToLower());
			
			try
			{
				// The references and imports below are the same two pairs used by GenerateSolution
				// and ExecuteTemplate, so every path compiles templates against the same set.
				GenerateSolutionRequest objGenerateSolutionRequest = new GenerateSolutionRequest(soln);

				objGenerateSolutionRequest.ReferencedAssemblies.AddRange (
					new string[] { StringTable.Text32120L40(),
									 StringTable.Text31512L32() });
						
				objGenerateSolutionRequest.ImportNamespaces.AddRange(
					new string[] { StringTable.Text30944L64(),
									 StringTable.Text29980L80() });
							

				string objManifestPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text14482L48());
				string objParametersPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text13648L48());
				string objEntityPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text12600L48());

				// The three custom directories are added in this order. ExecuteGenerate keeps the
				// last one that contains a given template, so the entity directory takes
				// precedence over the parameters directory, which in turn takes precedence over
				// the manifest directory.
				objGenerateSolutionRequest.CustomTemplateDirectories.Add(objManifestPath);
				objGenerateSolutionRequest.CustomTemplateDirectories.Add(objParametersPath);
				objGenerateSolutionRequest.CustomTemplateDirectories.Add(objEntityPath);
	
				///////////////////////////////////////////////////////////////////////////////
				string objManifestFile = "";
				string TemplateDirectory = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text38384L32());
				string TemplateGroup = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text2598L34());
				// The manifest path is TemplateDirectory/TemplateGroup/ followed by a StringTable
				// prefix, the menu type and a StringTable suffix. A different menu type therefore
				// loads a different manifest.
				objManifestFile = System.IO.Path.Combine(System.IO.Path.Combine(TemplateDirectory,TemplateGroup),StringTable.Text26054L34() + strMenuType + StringTable.Text2908L8());

				System.Windows.Forms.Application.DoEvents(); //Allow a refresh
				// The controller is constructed only for what its constructor does with the
				// request and this generator. The instance is not kept.
				new GeneratorController(objGenerateSolutionRequest,this,objManifestFile);

				// No solution or project is created on this path, so the request is pointed at the
				// already open solution.
				objGenerateSolutionRequest.soln = soln;
				System.Windows.Forms.Application.DoEvents(); //Allow a refresh

				// The root and data-services directories are read back from the parameter store
				// instead of reusing the locals, so whatever value the store holds at this point
				// is the one used.
				RootDir = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text35276L32());
				DirDataServices = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt24082Len32());
				// The business and test folders are the data-services folder, a StringTable
				// joining string and a folder name from the parameters.
				string strBizDir = DirDataServices + StringTable.ReadStringAt3348Len2() + ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text25030L22());
				string strTestDir = DirDataServices + StringTable.ReadStringAt3348Len2() + ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt40504Len22());
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text24078L36(),strBizDir);
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text39544L36(),strTestDir);
				// The test folder is stored a second time under the key that ExecuteGenerate reads
				// as the SqlMetal output directory, overriding its computed default.
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text22802L16(),strTestDir);
			
				//Iterate through and collect the items of each project
				foreach (GenerateProjectRequest Item in objGenerateSolutionRequest.GenerateProjectItems)
				{
					// The project is looked up once per project here, and then each template group
					// of that project is expanded into generate requests.
					GetProjectFromName(soln,Item.ProjectName);
					foreach ( string StrT in Item.TemplateGroups )
					{
						System.Windows.Forms.Application.DoEvents();
						// Items must be collected after the directory parameters above are set,
						// because ReplaceOutputPathTokens resolves output paths from the parameter
						// store at collection time.
						AutoGenerateProjectItems(objGenerateSolutionRequest, Item.ProjectName, StrT);
						System.Windows.Forms.Application.DoEvents();
					}
				}
				// Passing false skips the manifest and parameter copies, the reference adding and
				// the other new-solution steps inside ExecuteGenerate.
				ExecuteGenerate(objGenerateSolutionRequest,false);
			} //end of try
			catch(Exception Ex)
			{
                // A failure anywhere in menu generation is logged and the method returns without
                // saving the solution.
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}


		/////////////////////////////////////////////////////////////////////
		/////////////////////////////////////////////////////////////////////
		private void GenerateSolution(string ProjectFileGroup, bool CreateNewSolution)
		{
			// The first half of this method publishes parameters that the later steps read. The
			// second half builds the request, creates projects when required, collects items per
			// project and calls ExecuteGenerate.
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text39182L36(),ProjectFileGroup.ToLower());
			string strWizardType = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text38596L18(),StringTable.Text38346L8());
			Solution soln = ParamCache.GlobalWizardParams.ApplicationObject.Solution;
			// This is the same flag that selects the second group in CreateSolution, and from here
			// on it drives all web-only behaviour.
			bool bolIsWeb = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text16120L14(),false);
			bool bolTableFlag = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadStringAt24912Len34(),false);
			bool bolViewFlag = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text28964L26(),false);
			// Each table later gets this default under the same key, unless its name contains the
			// StringTable substring, in which case it gets the alternate value instead.
			string strDefaultValue = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt32230Len24(),StringTable.ReadStringAt8946Len4());
			string strAlternateValue = StringTable.Text11284L10();
			string RootDirVirtual = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37664Len28());
			string RootDirFileName = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt37254Len24());
			// The root starts as the virtual directory and is replaced only in the web cases
			// below.
			string RootDir = RootDirVirtual;
			bool bolIsWebSite = false;
			bool bolIsWebApplication = false;
			bool bolHasProjects = false;

			//evaluate if any of the projects are web based
			try
			{
				// Scans the projects already in the solution for extender names to detect a web
				// application or a web site. Any failure here, such as an InvalidCastException
				// when ExtenderNames is not a string array, is ignored and leaves the flags false.
				EnvDTE80.Solution2 soln2 = (EnvDTE80.Solution2)DTE.Solution;
				// This records whether the solution already had projects before generation. It
				// later decides whether the business and test folders collapse into each project's
				// own folder.
				if (soln2.Projects.Count > 0) bolHasProjects = true;
				foreach (Project p in soln2.Projects)
				{
					string[] ExtenderNames = (string[])p.ExtenderNames;
					if(ExtenderNames != null)
					{
						foreach( string type in ExtenderNames )
						{
							if(type == StringTable.Text22204L36()) 
							{
								bolIsWebApplication = true;
							}
							if(type == StringTable.Text21434L28())
							{
								bolIsWebSite = true;
							}
						}
					}
				}
			}
			catch
			{
			}
			// Both flags are stored under the same keys that their extender names were matched
			// against. ExecuteGenerate scans the projects again and overwrites these keys after
			// projects have been created.
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text21434L28(),bolIsWebSite);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text22204L36(),bolIsWebApplication);

			if (bolIsWeb)
			{
				// For web generation the root is placed under the IIS root directory.
				RootDir = System.IO.Path.Combine(IISRootDir(),RootDirFileName);
			}
			// Only for wizard types other than the StringTable default is the IIS root replaced by
			// the virtual directory when that directory lacks the prefix. With the default type
			// the IIS path set above is kept.
			if (bolIsWeb && strWizardType != StringTable.Text38346L8())
			{ //Make sure the directory is in IIS, if not reset the RootDir
				if(RootDirVirtual.Length < 7 || RootDirVirtual.ToUpper().Substring(0,7) != StringTable.Text36802L14()) RootDir = RootDirVirtual;
			}
			// The manifest and parameter directories are computed from the root chosen above.
			// ExecuteGenerate recomputes both from the stored root, and may move the parameter
			// directory into a web site folder.
			string strManifestDir = PathCombine(RootDir,StringTable.Text20706L16());
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text20706L24(),strManifestDir);
			string strParamDir = PathCombine(RootDir,StringTable.Text35208L12());
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text20254L20(),strParamDir);
			string DirDataServices = RootDir;
			DirDataServices = PathCombine(DirDataServices,StringTable.Text36392L16());
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35572L24(),RootDirVirtual);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35276L32(),RootDir);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35996L26(),strAlternateValue);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text34834L48(),PathCombine(RootDir,RootDirFileName + StringTable.Text36854L8()));
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt24082Len32(),DirDataServices);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text32514L20(),ProjectFileGroup.ToLower());
			// These two flags start false and become true only once projects have actually been
			// created further down.
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text19218L34(),false);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text18340L34(),false);

			try
			{
				// Web menus are built before any artifact rows are added, and only for web
				// generation.
				if (bolIsWeb)
				{
					GenerateMenus();
				}
				string strConnectionName = "";
				string strCatalogName = "";
				bool bolInclude = false;
				// dsMetaConfig lists the database objects to generate. Matching rows are appended
				// into the artifacts dataset and, separately, into the exclusions dataset, each
				// held in the parameter store.
				DataSet dsMetaConfig = ParamCache.GlobalWizardParams.LoadMustGenerateTables(); 
				DataSet dsMetaArtifacts = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.Text17848L38());
				if (dsMetaArtifacts != null)
				{
					// The catalog and connection names are taken from row 0 of the artifacts
					// dataset. If that table has no rows, Rows[0] throws, and the outer catch ends
					// the whole generation after logging.
					if (dsMetaConfig != null && dsMetaConfig.Tables[0].Rows.Count != 0 )
					{
						strCatalogName = dsMetaArtifacts.Tables[0].Rows[0][StringTable.ReadStringAt5338Len28()].ToString();
						strConnectionName = dsMetaArtifacts.Tables[0].Rows[0][StringTable.Text2638L20()].ToString();
						foreach( DataRow drItem in dsMetaConfig.Tables[0].Rows )
						{
							bolInclude = false;
							// Only rows whose marker column, upper-cased, equals the StringTable
							// value are considered. Tables need the table flag and must pass
							// IsTableAllowed, views need the view flag, and any other object type
							// is always included.
							if(drItem[StringTable.Text16688L20()].ToString().ToUpper() == StringTable.ReadStringAt18106Len8())
							{
								if(drItem[StringTable.Text23908L26()].ToString().ToUpper() == StringTable.Text23496L16())
								{
									if (bolTableFlag) bolInclude = true;
									if (bolInclude) bolInclude = IsTableAllowed(StringTable.ReadStringAt8946Len4(),drItem[StringTable.ReadStringAt1986Len18()].ToString());
								}
								else if(drItem[StringTable.Text23908L26()].ToString().ToUpper() == StringTable.Text23172L16())
								{
									if (bolViewFlag) bolInclude = true;
								}
								else
								{
									bolInclude = true;
								}
								if (bolInclude)
								{
									ParamCache.GlobalWizardParams.FindExcludedTable(drItem[StringTable.ReadStringAt1986Len18()].ToString());
									DataRow drMetaItem = dsMetaArtifacts.Tables[0].NewRow();
									// The key column is the connection name, a StringTable joining
									// string and the object name, so the same object name under
									// two connections gives two distinct keys.
									drMetaItem[StringTable.Text16316L18()] = strConnectionName + StringTable.ReadStringAt272Len2() + drItem[StringTable.ReadStringAt1986Len18()].ToString();
									drMetaItem[StringTable.ReadStringAt5338Len28()] = strCatalogName;
									drMetaItem[StringTable.Text2638L20()] = strConnectionName;
									drMetaItem[StringTable.ReadStringAt1986Len18()] = drItem[StringTable.ReadStringAt1986Len18()].ToString();
									drMetaItem[StringTable.Text3480L8()] = true;
									drMetaItem[StringTable.Text2424L8()] = true;
									drMetaItem[StringTable.Text6744L8()] = true;
									drMetaItem[StringTable.Text15960L22()] = false;
									dsMetaArtifacts.Tables[0].Rows.Add(drMetaItem); 
								}
							}
						}
					}
				}
				// Built like the artifacts block, but with its own marker column. Here
				// IsTableAllowed, with a different scope string, is applied to every included
				// object type, views as well as tables, and the rows set two other flag columns.
				DataSet dsMetaExclusions = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.Text15448L38());
				if(dsMetaExclusions != null )
				{
					if (dsMetaConfig != null && dsMetaConfig.Tables[0].Rows.Count != 0 )
					{
						strCatalogName = dsMetaExclusions.Tables[0].Rows[0][StringTable.ReadStringAt5338Len28()].ToString();
						strConnectionName = dsMetaExclusions.Tables[0].Rows[0][StringTable.Text2638L20()].ToString();
						foreach( DataRow drItem in dsMetaConfig.Tables[0].Rows )
						{
							bolInclude = false;
							if(drItem[StringTable.Text14652L24()].ToString().ToUpper() == StringTable.ReadStringAt18106Len8())
							{
								if(drItem[StringTable.Text23908L26()].ToString().ToUpper() == StringTable.Text23496L16())
								{
									if (bolTableFlag) bolInclude = true;
								}
								else if(drItem[StringTable.Text23908L26()].ToString().ToUpper() == StringTable.Text23172L16())
								{
									if (bolViewFlag) bolInclude = true;
								}
								else
								{
									bolInclude = true;
								}
								if (bolInclude)
								{
									bolInclude = IsTableAllowed(StringTable.Text14230L8(),drItem[StringTable.ReadStringAt1986Len18()].ToString());
								}
								if (bolInclude)
								{
									DataRow drMetaItem = dsMetaExclusions.Tables[0].NewRow();
									drMetaItem[StringTable.Text16316L18()] = strConnectionName + StringTable.ReadStringAt272Len2() + drItem[StringTable.ReadStringAt1986Len18()].ToString();
									drMetaItem[StringTable.ReadStringAt5338Len28()] = strCatalogName;
									drMetaItem[StringTable.Text2638L20()] = strConnectionName;
									drMetaItem[StringTable.ReadStringAt1986Len18()] = drItem[StringTable.ReadStringAt1986Len18()].ToString();
									drMetaItem[StringTable.Text13992L20()] = true;
									drMetaItem[StringTable.Text13726L28()] = true;
									dsMetaExclusions.Tables[0].Rows.Add(drMetaItem); 
								}
							}
						}
					}
				}
				///////////////////////////////////////////////////////////////
				//Set the per table value
				foreach (ADOTable TableSch in SchemaCache.ADOSchemaReader.Tables)
				{
					// For example, a table whose lower-cased name contains the StringTable
					// substring gets strAlternateValue, and every other table gets
					// strDefaultValue. The substring is the same name that IsTableAllowed rejects.
					string strValue = "";
					if (TableSch.TableName.ToLower().IndexOf(StringTable.Text13206L24()) != -1)
					{
						strValue = strAlternateValue;
					}
					else
					{
						strValue = strDefaultValue;
					}
					TableSch.AddCustomParam(StringTable.ReadStringAt32230Len24(),strValue);
				}
				//Store the layer options of each included table
				foreach (ADOTable TableSch in SchemaCache.ADOSchemaReader.Tables)
				{
					// Layer choices are stored per connection, schema and table in the global
					// store, so templates can look them up for a specific table. Excluded tables
					// are skipped.
					if (!TableSch.IsExcluded)
					{
						ParamCache.GlobalWizardParams.AddCustomParam(TableSch.ConnectionName,TableSch.Schema,TableSch.TableName,StringTable.Text12782L42(),TableSch.BusinessLayer);
						ParamCache.GlobalWizardParams.AddCustomParam(TableSch.ConnectionName,TableSch.Schema,TableSch.TableName,StringTable.Text12034L34(),TableSch.DataLayer);
						ParamCache.GlobalWizardParams.AddCustomParam(TableSch.ConnectionName,TableSch.Schema,TableSch.TableName,StringTable.Text11128L32(),TableSch.ListForm);
						ParamCache.GlobalWizardParams.AddCustomParam(TableSch.ConnectionName,TableSch.Schema,TableSch.TableName,StringTable.Text10592L32(),TableSch.ViewForm);
						ParamCache.GlobalWizardParams.AddCustomParam(TableSch.ConnectionName,TableSch.Schema,TableSch.TableName,StringTable.Text9834L32(),TableSch.EditForm);
						ParamCache.GlobalWizardParams.AddCustomParam(TableSch.ConnectionName,TableSch.Schema,TableSch.TableName,StringTable.Text26288L36(),TableSch.WebService);
					}
				}
				// In web mode, excluded tables have their list, view and edit form flags and their
				// web service flag forced false on the table object itself. Their business and
				// data layer flags are left untouched.
				if (bolIsWeb)
				{
					//Excluded tables get no forms
					foreach (ADOTable TableSch in SchemaCache.ADOSchemaReader.Tables)
					{
						if (TableSch.IsExcluded)
						{
							TableSch.AddCustomParam(StringTable.Text11128L32(),false);
							TableSch.AddCustomParam(StringTable.Text10592L32(),false);
							TableSch.AddCustomParam(StringTable.Text9834L32(),false);
							TableSch.AddCustomParam(StringTable.Text26288L36(),false);
						}
					}
				}

				// The request setup repeats the GenerateMenu path, except that the manifest name
				// is built from the wizard type instead of the menu type.
				GenerateSolutionRequest objGenerateSolutionRequest = new GenerateSolutionRequest(soln);

				objGenerateSolutionRequest.ReferencedAssemblies.AddRange (
					new string[] { StringTable.Text32120L40(),
									 StringTable.Text31512L32() });
						
				objGenerateSolutionRequest.ImportNamespaces.AddRange(
					new string[] { StringTable.Text30944L64(),
									 StringTable.Text29980L80() });

				string objManifestPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text14482L48());
				string objParametersPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text13648L48());
				string objEntityPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text12600L48());

				objGenerateSolutionRequest.CustomTemplateDirectories.Add(objManifestPath);
				objGenerateSolutionRequest.CustomTemplateDirectories.Add(objParametersPath);
				objGenerateSolutionRequest.CustomTemplateDirectories.Add(objEntityPath);

				string objManifestFile = "";
				string TemplateDirectory = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text38384L32());
				string TemplateGroup = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text2598L34());
				objManifestFile = System.IO.Path.Combine(System.IO.Path.Combine(TemplateDirectory,TemplateGroup),StringTable.Text26054L34() + strWizardType + StringTable.Text2908L8());
				System.Windows.Forms.Application.DoEvents(); //Allow a refresh
				// The controller is kept this time, because it also creates the projects below.
				GeneratorController objController = new GeneratorController(objGenerateSolutionRequest,this,objManifestFile);

				// The solution is created first, then all projects. Projects must exist before the
				// child-project pass below, because that pass resolves their Project objects by
				// name.
				if (objGenerateSolutionRequest.IsProjectCreateRequired)
				{
					System.Windows.Forms.Application.DoEvents();
					objGenerateSolutionRequest.CreateSolution();
					System.Windows.Forms.Application.DoEvents();
					objController.CreateAllProjects();
					System.Windows.Forms.Application.DoEvents();
					// With two or more projects, the last project in the list is treated as the
					// parent. Every other project whose ParentProjectName matches it, ignoring
					// case, is added by a DTE command built from StringTable text around its
					// project file name. For example, with projects A, B and C, where only B names
					// C as its parent, only B is added this way.
					if (objGenerateSolutionRequest.GenerateProjectItems.Count > 1)
					{
						//Add the child projects of the last project
						GenerateProjectRequest objLastProject = objGenerateSolutionRequest.GenerateProjectItems[objGenerateSolutionRequest.GenerateProjectItems.Count - 1];
						string strParentName = objLastProject.ProjectName.ToUpper();
						foreach (GenerateProjectRequest Item in objGenerateSolutionRequest.GenerateProjectItems)
						{
							if (Item.ParentProjectName.ToUpper() == strParentName && Item.ProjectName.ToUpper() != strParentName)
							{
								string strCommandArgs = "";
								string strCommand = "";
								strCommand = StringTable.Text26646L50() + Item.CreateProjectFileName + StringTable.Text26694L2();
								DTE.ExecuteCommand(strCommand,strCommandArgs);
								Item.proj = GetProjectFromName(soln,Item.CreateProjectNodeName);
							}
						}
					}
					System.Windows.Forms.Application.DoEvents();
					// Marks project creation as done, so templates that read these keys can tell
					// this run apart from one that reused existing projects.
					ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text19218L34(),true);
					ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text18340L34(),true);
				}
				else
				{
					// When no project creation is required, the request simply reuses the open
					// solution.
					objGenerateSolutionRequest.soln = soln;
					System.Windows.Forms.Application.DoEvents(); //Allow a refresh
				}
				if (CreateNewSolution)
				{
					// References are added only when a new solution is being created.
					objGenerateSolutionRequest.AddReferences(this);
					System.Windows.Forms.Application.DoEvents();
				}
				// The key file path is always published, but the key files themselves are created
				// only for a new solution.
				string strKeyFile = System.IO.Path.Combine(RootDir,StringTable.Text798L6());
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text7176L32(),strKeyFile);
				if (CreateNewSolution)
				{
					SecurityHelper.CreateKeyFiles(strKeyFile,StringTable.Text6616L14(),StringTable.Text40126L12());
				}
				if (CreateNewSolution)
				{
					// The external tool is optional and an empty path skips it. It runs hidden,
					// and WaitForExit has no timeout, so generation blocks until the tool exits.
					// Its argument is a StringTable prefix plus the project file path.
					string strToolPath = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text24370L28(),"");
					if (strToolPath != "")
					{
						ProcessStartInfo objStartInfo = new ProcessStartInfo(PathCombine(strToolPath,StringTable.Text5482L20()));
						objStartInfo.WindowStyle = ProcessWindowStyle.Hidden;
						objStartInfo.Arguments = StringTable.Text4780L6() + PathCombine(RootDir,RootDirFileName + StringTable.Text4580L8());
						System.Diagnostics.Process objProcess = System.Diagnostics.Process.Start(objStartInfo);
						objProcess.WaitForExit();
						objProcess.Dispose();
					}
				}

				// For web generation that is not a web site, every project keeps the shared root
				// directories. Otherwise each project's own folder becomes the root while its
				// items are collected.
				bool bolKeepRootDirs = false;
				if (bolIsWeb && !bolIsWebSite)
				{
					bolKeepRootDirs = true;
				}
				// The root and data-services values are saved here so they can be restored after
				// the per-project loop changes them.
				RootDir = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text35276L32());
				string strSaveRootDir = RootDir;
				DirDataServices = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt24082Len32());
				string strSaveDataServices = DirDataServices;
				string strBizDir = DirDataServices + StringTable.ReadStringAt3348Len2() + ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text25030L22());
				string strTestDir = DirDataServices + StringTable.ReadStringAt3348Len2() + ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt40504Len22());
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text24078L36(),strBizDir);
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text39544L36(),strTestDir);
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text22802L16(),strTestDir);

				//Iterate through and collect the items of each project
				foreach (GenerateProjectRequest Item in objGenerateSolutionRequest.GenerateProjectItems)
				{
					// The project file's folder becomes both the root and the data-services
					// folder. For example, C:\Work\Data\Data.csproj gives C:\Work\Data. When the
					// solution already had projects, the business and test folders are that same
					// folder; otherwise they are subfolders named by the parameters.
					if (Item.proj != null && !bolKeepRootDirs)
					{
						string strProjectFile = Item.proj.FileName;
						DirDataServices = System.IO.Path.GetDirectoryName(strProjectFile);
						RootDir = DirDataServices;
						ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35276L32(),RootDir);
						if (bolHasProjects)
						{
							strBizDir = DirDataServices;
							strTestDir = DirDataServices;
						}
						else
						{
							strBizDir = DirDataServices + StringTable.ReadStringAt3348Len2() + ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text25030L22());
							strTestDir = DirDataServices + StringTable.ReadStringAt3348Len2() + ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt40504Len22());
						}
						ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35276L32(),RootDir);
						ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt24082Len32(),DirDataServices);
						ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text24078L36(),strBizDir);
						ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text39544L36(),strTestDir);
						// The SqlMetal directory is moved only for projects that contain the same
						// template group that ExecuteGenerate tests before running SqlMetal.
						if (Item.ContainsTemplateGroup(StringTable.Text196L8()))
						{
							ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text22802L16(),strTestDir);
						}
					}
					GetProjectFromName(soln,Item.ProjectName);
					foreach ( string StrT in Item.TemplateGroups )
					{
						System.Windows.Forms.Application.DoEvents();
						// Items are collected while the store still points at this project's
						// folders, so every output path resolved during collection lands in that
						// project.
						AutoGenerateProjectItems(objGenerateSolutionRequest, Item.ProjectName, StrT);
						System.Windows.Forms.Application.DoEvents();
					}
				}
				//Restore the root directories
				DirDataServices = strSaveDataServices;
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt24082Len32(),DirDataServices);
				RootDir = strSaveRootDir;
				ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text35276L32(),RootDir);
				ExecuteGenerate(objGenerateSolutionRequest,CreateNewSolution);
			}
			catch(Exception Ex)
			{
                // Any failure is logged and generation stops without saving the solution.
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}
		/////////////////////////////////////////////////////////////////////
		/////////////////////////////////////////////////////////////////////
		private void GenerateMenus()
		{
			// Menus are generated only when the connections dataset from the store has at least
			// one table with rows. If the store holds no such object, the NullReferenceException
			// propagates to GenerateSolution's catch.
			bool bolTableFlag = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.ReadStringAt24912Len34(),false);
			DataSet dsConnections = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
			if (dsConnections.Tables.Count != 0 && dsConnections.Tables[0].Rows.Count != 0)
			{
				// Every child of the StringTable path is walked recursively by GenerateMenu, which
				// sets each entity's shortcut before visiting its children.
				ArrayList children = GlobalEntities.GetEntityChildrenByPath(StringTable.ReadStringAt12316Len8(),StringTable.Text22654L20());
				foreach( EntityDomain child in children)
				{
					GenerateMenu(child);
				}
				// An extra top-level menu record with an empty parent shortcut is added only when
				// tables are selected and the wizard type is the StringTable default.
				if (bolTableFlag && ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text38596L18(),StringTable.Text38346L8()) == StringTable.Text38346L8())
				{
					AddMenuRecord("",StringTable.Text23008L12(),StringTable.Text4146L40(),true,StringTable.Text22110L56(),"","");
				}
			}
		}
		////////////////////////////////////////////////////////////////////////////////
		////////////////////////////////////////////////////////////////////////////////
		public void ExecuteTemplate(Project proj, Solution soln, 
			string TemplateScope, string TemplatePath, 
			string OutputPath, bool bForAppConfig, bool AddThisItemToProject, bool FormatDocument)
		{
			// Called with one template. It handles a pending cancel, chooses the template
			// subdirectory and then delegates to the base class, using the same references and
			// imports as the request-based paths.
			System.Windows.Forms.Application.DoEvents();
			try
			{
				// The user is asked once per pending request. Yes clears the flag and throws a
				// CancelWizardException; No clears the flag and generation continues.
				if (SchemaCache.HasRequestedCancel) 
				{
					DialogResult Btn = MessageBox.Show(StringTable.Text2306L70(),StringTable.ReadStringAt782Len16(),MessageBoxButtons.YesNo,MessageBoxIcon.Question);
					if(Btn == DialogResult.Yes) 
					{
						SchemaCache.HasRequestedCancel = false;
						throw new CancelWizardException(StringTable.Text19446L46());
					}
					SchemaCache.HasRequestedCancel = false;
				}
				string[] strDLLReferences = new string[]{
															 StringTable.Text32120L40(),
															 StringTable.Text31512L32()};
				string[] strImportReferences = new string[]{
															 StringTable.Text30944L64(),
                                                             StringTable.Text29980L80()};
				// The StringTable default subdirectory is used when none of the three custom
				// directories contains the template.
				string objManifestFile = StringTable.ReadStringAt3332Len16();
				string objManifestPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text14482L48());
				string objParametersPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text13648L48());
				string objEntityPath = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text12600L48());
				if (objManifestPath != "") 
				{
					// A duplicate path is blanked so the same directory is not probed twice. Later
					// checks override earlier ones, so when the template exists in several
					// directories the entity path wins over the parameters path, which wins over
					// the manifest path.
					if (objManifestPath == objParametersPath) objParametersPath = "";
					if (objManifestPath == objEntityPath) objEntityPath = "";
					if (TemplateFileExists(TemplatePath,objManifestPath)) objManifestFile = objManifestPath;
				}
				if (objParametersPath != "")
				{
					if (objParametersPath == objEntityPath) objEntityPath = "";
					if (TemplateFileExists(TemplatePath,objParametersPath))	objManifestFile = objParametersPath;
				}
				if (objEntityPath != "")
				{
					if (TemplateFileExists(TemplatePath,objEntityPath)) objManifestFile = objEntityPath;
				}
				base.ExecuteTemplate(proj,soln,strDLLReferences,strImportReferences,TemplateScope,TemplatePath,OutputPath,objManifestFile,AddThisItemToProject,FormatDocument);
			}
			catch(CancelWizardException eX)
			{
				throw new CancelWizardException(eX.Message);
			}
			catch(Exception Ex)
			{
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}
		////////////////////////////////////////////////////////////////////////////////
		////////////////////////////////////////////////////////////////////////////////
		public void ExecuteGenerate(GenerateSolutionRequest objGenerateSolutionRequest, bool CreateNewSolution)
		{
			// Runs every collected item. It first recomputes the web flags and output folders,
			// then executes templates per project, and finally copies support files, tidies the
			// IDE, exports parameters and saves the solution.
			string strManifestDir = "";
			string strParamDir = "";
			// This holds the raw wizard type with no default. It is compared with the StringTable
			// default type to choose between designer handling, the manifest command and the start
			// page below.
			string STR_TEMPLATE_WIZARD_PATH = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text38596L18());
			string STR_PROJECT_ROOT_DIR = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text35276L32());
			string STR_VS_PROJECT_FILE_NAME = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text34834L48());
			bool bolIsWebMenuOption = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text16120L14(),false);
			bool bolIsWinMenuOption = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text40342L22(),false);
			bool bolIsClassicMenuOption = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text19544L24(),false);
			bool bolIsWEBAPP = false;
			bool bolHasWeb = false;
			string strPath = "";
			//evaluate if any of the projects are web based
			try
			{
				// Here the extender matched by Text22204L36 sets bolHasWeb and the one matched by
				// Text21434L28 sets bolIsWEBAPP. Each flag is written back under the key it was
				// matched by, as GenerateSolution does. Errors leave both flags false.
				EnvDTE80.Solution2 soln2 = (EnvDTE80.Solution2)DTE.Solution;
				foreach (Project p in soln2.Projects)
				{
					string StrPFile = p.FileName;
					string[] ExtenderNames = (string[])p.ExtenderNames;
					if(ExtenderNames != null)
					{
						foreach( string type in ExtenderNames )
						{
							if(type == StringTable.Text22204L36()) 
							{
								bolHasWeb = true;
							}
							if(type == StringTable.Text21434L28())
							{
								bolIsWEBAPP = true;
								// For a project of the second extender type, the file path up to
								// the last occurrence of the StringTable splitting string is kept.
								// If several such projects exist, the last one wins.
								int intLoc = StrPFile.LastIndexOf(StringTable.ReadStringAt3348Len2());
								if(intLoc != -1)
								{
									strPath = StrPFile.Substring(0,intLoc);
								}
							}
						}
					}
				}
			}
			catch
			{
			}

			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text21434L28(),bolIsWEBAPP);
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text22204L36(),bolHasWeb);
			strManifestDir = PathCombine(STR_PROJECT_ROOT_DIR,StringTable.Text20706L16());
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text20706L24(),strManifestDir);
			// The parameter directory normally sits under the project root, but it moves into the
			// folder found above when such a project exists.
			strParamDir = PathCombine(STR_PROJECT_ROOT_DIR,StringTable.Text35208L12());
			if (strPath.Length != 0)
			{
				strParamDir = PathCombine(strPath,StringTable.Text35208L12());
			}
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text20254L20(),strParamDir);

			// Items are added to projects except in web mode without that project type, where
			// files are only written to disk.
			bool bolAddItemsToProject = true;
			if (bolIsWebMenuOption && !bolIsWEBAPP)
			{
				bolAddItemsToProject = false;
			}
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.Text11998L36(),bolAddItemsToProject);
			string strGenerationType = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt39232Len44(),StringTable.ReadStringAt38572Len6());
			string strDataServicesDir = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt24082Len32(),"");
			string strTestFolder = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt40504Len22(),"");
			string strSqlMetalDir = PathCombine(strDataServicesDir,strTestFolder);
			// The SqlMetal directory defaults to the data-services folder combined with the test
			// folder, unless the store already holds an explicit value, such as the one
			// GenerateSolution sets.
			strSqlMetalDir = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text22802L16(),strSqlMetalDir);
			string strDatabaseName = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt5878Len18(),StringTable.ReadStringAt38572Len6());
			// The SqlMetal name is the database name, a StringTable joining string and the test
			// folder name.
			string strSqlMetalName = string.Concat(strDatabaseName,StringTable.ReadStringAt272Len2(),strTestFolder);
			string strConnectionString = "";
			// Only the first connection supplies the connection string. With no connections it
			// stays empty.
			if (ConnectionItems.Count > 0)
			{
				ConnectionItem objConnection = ConnectionItems[0];
				strConnectionString = objConnection.ConnectionString1SqlClient;
			}
			bool bolGenerateSqlMetal = false;
			// SqlMetal setup runs only when this parameter exactly equals the StringTable value.
			if (ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text10716L34(),"") == StringTable.Text37398L22())
			{
				bolGenerateSqlMetal = true;
			}
			Solution soln = ParamCache.GlobalWizardParams.ApplicationObject.Solution;

			try
			{
				//Initial status
				base.TotalItems = objGenerateSolutionRequest.StatusChangeCount + 3;
				// The progress total is the request's status count plus three, one for each fixed
				// status message sent later: closing nodes, exporting and saving. intStatusCount
				// advances once per item that has a message and once for each of those three.
				int intStatusCount = 0;

				//Get all references that needs to be added to project
				string[] objReferencedAssemblies = (string[])objGenerateSolutionRequest.ReferencedAssemblies.ToArray(typeof(string));
				
				//Get all namespaces that neeed to be added to every project
			    string[] objImportNamespaces = (string[])objGenerateSolutionRequest.ImportNamespaces.ToArray(typeof(string));

				//Generate the items of every project
				foreach(GenerateProjectRequest objGenerateProjectRequest in objGenerateSolutionRequest.GenerateProjectItems)
				{
					Project proj = objGenerateProjectRequest.proj;
					// SqlMetal runs once for each project that contains the relevant template
					// group, and only for the matching generation type. The project itself is
					// passed only when items are being added to projects; otherwise null is
					// passed.
					if (strGenerationType == StringTable.Text37158L6())
					{
						if (bolGenerateSqlMetal && objGenerateProjectRequest.ContainsTemplateGroup(StringTable.Text196L8()))
						{
							Project SqlProj = null;
							if (bolAddItemsToProject) SqlProj = proj;
							CallSqlMetalSetup(strSqlMetalDir,strSqlMetalName,strDatabaseName,strConnectionString,false,SqlProj);
						}
					}
					foreach ( GenerateRequest objItemRequest in objGenerateProjectRequest.GenerateItems)
					{
						System.Windows.Forms.Application.DoEvents();
						// Cancel is checked before every item, so a request made during a long run
						// takes effect at the next template.
						if ( SchemaCache.HasRequestedCancel ) 
						{
							DialogResult Btn = MessageBox.Show(StringTable.Text2306L70(),StringTable.ReadStringAt782Len16(),MessageBoxButtons.YesNo,MessageBoxIcon.Question);
							if(Btn == DialogResult.Yes) 
							{
								SchemaCache.HasRequestedCancel = false;
								throw new CancelWizardException(StringTable.Text19446L46());
							}
							else 
							{
								SchemaCache.HasRequestedCancel = false;
							}
						}
						string strStatusMessage = objItemRequest.StatusMessage;
						string strTemplateScope = objItemRequest.TemplateScope;
						string strTemplatePath = objItemRequest.TemplatePath;
						string strOutputPath = objItemRequest.OutputPath;
						bool bolFormatDocument = objItemRequest.FormatDocument;
						bool bolKeepExisting = false;
						// Only OverwriteEnum.No keeps existing files. Both Yes and YesNoToAll fall
						// through and regenerate the file.
						if (objItemRequest.OverwriteExisting == GenerateRequest.OverwriteEnum.No)
						{
							bolKeepExisting = true;
						}
						// The current table is exposed through Table, and through
						// SchemaErrorMessage, while its template runs. Items not bound to a table
						// set Table to null.
						Table = (ADOTable)objItemRequest.BoundObject;
						string strTemplateSubDirectory = StringTable.ReadStringAt3332Len16();
						// The last custom directory that contains the template wins. Empty
						// directory entries are skipped.
						foreach ( string strLName in objGenerateSolutionRequest.CustomTemplateDirectories ) 
						{
							if (strLName.Length != 0 && TemplateFileExists(strTemplatePath,strLName)) 
							{	strTemplateSubDirectory = strLName;	}
						}
						//Send status
						if (strStatusMessage.Length != 0 ) base.StatusChanged(strStatusMessage,base.PercentageComplete(intStatusCount++));
						// The output directory is created even when the file itself ends up being
						// skipped because it already exists.
						string strOutputDirName = GetDirectoryNameOnly(strOutputPath);
						if ( Directory.Exists(strOutputDirName) == false) Directory.CreateDirectory(strOutputDirName);
						bool blSkip = false;
						FileInfo objFile = new FileInfo(strOutputPath);
						//Does the file exist?
						if ( bolKeepExisting && objFile.Exists ) 
						{
							blSkip = true;
						}
						if (blSkip == false)
						{
							base.ExecuteTemplate(proj,soln,objReferencedAssemblies,objImportNamespaces,strTemplateScope,strTemplatePath,strOutputPath,strTemplateSubDirectory,bolAddItemsToProject,bolFormatDocument);
						}
						System.Windows.Forms.Application.DoEvents();
					}
				} //objGenerateProjectRequest loop

				// The manifest folder is copied only into a new solution, and a parameter can
				// suppress even that.
				bool bolSkipManifestCopy = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text36956L36(),false);
				if (CreateNewSolution && !bolSkipManifestCopy)
				{
					DirectoryCopy(PathCombine(ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text7398L24()),StringTable.Text36228L48()),strManifestDir,true);
				}
				string strStartProject = ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text15242L22());
				// && binds tighter than ||, so this reads as (web option and the start project
				// equals the StringTable value) or the Windows option. The Windows option alone is
				// therefore enough, although the copy still needs a new solution.
				if (bolIsWebMenuOption && strStartProject == StringTable.ReadStringAt4430Len8() || bolIsWinMenuOption)
				{
					if (CreateNewSolution)
					{
						DirectoryCopy(PathCombine(ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text7398L24()),StringTable.Text35176L44()),strParamDir,true);
					}
				}

				#region Remove Designer Folder
				if (bolIsClassicMenuOption || bolIsWinMenuOption)
				{
					// Designer files are reparented only for the classic or Windows option, with a
					// non-default wizard type, and when exactly one project was generated.
					if (STR_TEMPLATE_WIZARD_PATH != StringTable.Text38346L8() && objGenerateSolutionRequest.GenerateProjectItems.Count == 1)
					{
						Project PrpProj = objGenerateSolutionRequest.GenerateProjectItems[0].proj;
						ReparentDesignerFiles(PrpProj);
					}
				}
				#endregion
				#region Close all nodes, except start project
				bool DisplayTestScripts = false;
				bool ShowNewSolution = true;
				// In web mode without a web site project, CloseAllNodes is told to show test
				// scripts and not to show the new solution.
				if (bolIsWebMenuOption && !bolIsWEBAPP)
				{
					DisplayTestScripts = true;
					ShowNewSolution = false;
				}
				if (bolIsWebMenuOption)
				{
					if (bolIsWEBAPP)
					{
						// The database-name parameter, the same key read above as strDatabaseName,
						// is used for both arguments of ConvertToApplication.
						string strApplicationName = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt5878Len18(),"");
						ConvertToApplication(strApplicationName,strApplicationName);
					}
				}
				if (objGenerateSolutionRequest.CloseAllNodes)
				{	//send status				
					base.StatusChanged(StringTable.Text34426L46(), base.PercentageComplete(intStatusCount++)); 
					//update the display
					System.Windows.Forms.Application.DoEvents();
					CloseAllNodes(true,ShowNewSolution,DisplayTestScripts);
				}
				#endregion

				#region Export to Parameters and Entity XML
				// A silent run skips the parameter export and the final save, but still generates
				// all items.
				bool SilentRun = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(StringTable.Text33688L38(),false);
				base.StatusChanged(StringTable.Text27438L40(), base.PercentageComplete(intStatusCount++)); //send status
                string objFilePath = PathCombine(STR_PROJECT_ROOT_DIR,StringTable.Text32254L26());
				string strExportParameterFileName = PathCombine(objFilePath,StringTable.Text8480L34());
				string strExportParameterFolderName = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text7840L28(),"");
				// When an explicit export file is configured, its folder becomes everything before
				// the last occurrence of the StringTable splitting string. Without that string,
				// the folder stays the project-root default.
				if (strExportParameterFolderName.Length != 0)
				{
					strExportParameterFileName = strExportParameterFolderName;
					int lastIndex = strExportParameterFileName.LastIndexOf(StringTable.ReadStringAt3348Len2());
					if (lastIndex != -1)
					{
						objFilePath = strExportParameterFileName.Substring(0, lastIndex);
					}
				}
				if(SilentRun == false) 
				{
					CreateDirectory(objFilePath);
					SerializeParameters(strExportParameterFileName);
					SerializeParametersSQL();
				}
				#endregion
				#region Show the manifest file
				// With the default wizard type the manifest is opened with one DTE command that
				// takes the file name. Otherwise a command is executed and another is raised by
				// its StringTable identifier and numeric ID. Failures on that second route are
				// ignored.
				if (objGenerateSolutionRequest.ShowManifest && strManifestDir.Length != 0)
				{					
					string objFileName = PathCombine(strManifestDir,StringTable.Text30804L24());
					if (STR_TEMPLATE_WIZARD_PATH == StringTable.Text38346L8())
					{ 
						DTE.ExecuteCommand(StringTable.Text30506L16(),objFileName);
					}
					else 
					{
						try
						{
							DTE.ExecuteCommand(StringTable.Text30338L30(), "");
							object objVar = Convert.ChangeType(objFileName, TypeCode.Object);
							DTE.Commands.Raise(StringTable.Text29844L76(),207,ref objVar,ref objVar);
						}
						catch
						{
						}
					}
				}
				#endregion

				System.Windows.Forms.Application.DoEvents(); //Allow a refresh
				#region Web Start Page
				//Force the web site to start at a specific page, if necessary
				if (bolIsWebMenuOption && STR_TEMPLATE_WIZARD_PATH == StringTable.Text38346L8())
				{
					Project proj = null;
					if (objGenerateSolutionRequest.GenerateProjectItems.Count > 1)
					{
						// Search of the primary project type
						foreach( GenerateProjectRequest item in objGenerateSolutionRequest.GenerateProjectItems)
						{
							if (item.IsPrimaryProject == true) 
							{
								proj = item.proj;
							}
						}
					}
					if (objGenerateSolutionRequest.GenerateProjectItems.Count == 1) 
					{	proj = objGenerateSolutionRequest.GenerateProjectItems[0].proj;
					}

					if (proj != null)
					{
						SetAsStartPage(proj,StringTable.Text28720L24());
						//Copy the web resources into the client project
						DirectoryCopy(PathCombine(ParamCache.GlobalWizardParams.FindCustomParam(StringTable.Text7398L24()),StringTable.Text3332L58()),PathCombine(STR_PROJECT_ROOT_DIR,StringTable.Text2110L6()),true);
                        AddProjectReferenceDLL(soln,proj,PathCombine(PathCombine(STR_PROJECT_ROOT_DIR,StringTable.Text2110L6()),StringTable.Text27332L64()));
					}
				}
				#endregion

				// The save uses the stored project file name, not the solution's current name.
				base.StatusChanged(StringTable.Text242L36(), base.PercentageComplete(intStatusCount++)); //send status
				///Save Solution
				if( SilentRun == false ) soln.SaveAs(STR_VS_PROJECT_FILE_NAME);
			}
			catch(CancelWizardException eX)
			{
				throw new CancelWizardException(eX.Message);
			}
			catch(Exception Ex)
			{
                // A logged failure leaves the solution unsaved.
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}
		/////////////////////////////////////////////////////////////////////////////////////
		/////////////////////////////////////////////////////////////////////////////////////
		private string GetDirectoryNameOnly(string OutputPath)
		{
			// Returns the text before the last occurrence of the StringTable splitting string.
			// When that string is absent, the whole path is returned unchanged, and the caller
			// then treats it as a directory to create.
			string OutputDirName = OutputPath;
			int lastIndex = OutputPath.LastIndexOf(StringTable.ReadStringAt3348Len2());
			if (lastIndex != -1)
			{
				OutputDirName = OutputPath.Substring(0, lastIndex);
			}
			return OutputDirName;
		}
		/////////////////////////////////////////////////////////////////////////////////////
		/////////////////////////////////////////////////////////////////////////////////////
		public void AutoGenerateProjectItems(GenerateSolutionRequest objGenerateSolutionRequest, string ProjectName, string TemplateGroup)
		{
			try
			{
				// An empty group, or one with no template rows, adds nothing to the request.
				if ( TemplateGroup.Length == 0) return;
				System.Collections.SortedList TemplateGroups = LoadTemplateGroups(TemplateGroup);
				if (TemplateGroups.Count == 0 ) return;
				// TemplateDirectory is a StringTable prefix plus the wizard type and the default
				// subdirectory. It is used both as the prefix that artifact paths must start with
				// and as the part stripped off to make each template path relative.
				string TemplateDirectory = StringTable.Text148L2() + Path.Combine(ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.Text38596L18(),StringTable.Text38346L8()), StringTable.ReadStringAt3332Len16());
				DataSet DataSetArtifacts = LoadArtifacts(TemplateDirectory, TemplateGroup, TemplateGroups);
				if ( DataSetArtifacts != null ) 
				{
					if (( DataSetArtifacts.Tables[0] != null ) && ( DataSetArtifacts.Tables[0].Rows.Count != 0) )
					{
						DataView objView = new DataView();
						objView.Table = DataSetArtifacts.Tables[0];
						objView.AllowDelete = false;
						objView.AllowEdit = false;
						objView.AllowNew = false;
						// Rows are processed in the sort order given by this StringTable column
						// list, so the items are added to the project in that order.
						objView.Sort = StringTable.Text40138L60();
					
						///Add items to Project Dictionary
						foreach( DataRowView objRowView in objView)
						{
							string CodeFile = objRowView[StringTable.Text7398L24()].ToString();
							string CodeForm = objRowView[StringTable.ReadStringAt204Len8()].ToString();
							string CodeOverwrite = objRowView[StringTable.Text16918L18()].ToString();
							// The overwrite mode defaults to YesNoToAll. The code column, compared
							// upper-cased with two StringTable values, can switch it to Yes or to
							// No.
							GenerateRequest.OverwriteEnum OverwriteExisting = GenerateRequest.OverwriteEnum.YesNoToAll;

							if( CodeOverwrite.ToUpper() == StringTable.Text23758L6())
							{
								OverwriteExisting = GenerateRequest.OverwriteEnum.Yes;
							}
							if( CodeOverwrite.ToUpper() == StringTable.Text23686L4())
							{
								OverwriteExisting = GenerateRequest.OverwriteEnum.No;
							}

							// Per-table rows yield one request for each table whose conditions
							// pass in FormExistsInActiveTableSet. Each request carries the table
							// as its bound object, which ExecuteGenerate later exposes through
							// Table.
							if (CodeForm.ToUpper() == StringTable.Text16190L8() )
							{ //One item per table
								ArrayList OutputPaths = new ArrayList();
								foreach (ADOTable TableSch in SchemaCache.ADOSchemaReader.Tables)
								{
									if ( FormExistsInActiveTableSet(CodeFile,TableSch))
									{
										string TemplatePath = CodeFile.Replace(TemplateDirectory + StringTable.ReadStringAt3348Len2(), "");
										string StatusMessage = ReplaceOutputPathTokens( objRowView[StringTable.Text5460L22()].ToString(), TableSch);
										string OutputFileName = ReplaceOutputPathTokens(objRowView[StringTable.Text23292L20()].ToString(), TableSch);
										// An output name that still contains this StringTable
										// string after token replacement is shown in a message
										// box, and the request is added anyway.
										if (OutputFileName.IndexOf(StringTable.Text17992L2()) != -1)
										{
											MessageBox.Show(OutputFileName);
										}
										GenerateRequest objItemRequest = new GenerateRequest(StatusMessage, CodeForm, TemplatePath, OutputFileName, TableSch, OverwriteExisting, false);
										// The duplicate list is new for each artifact row, so two
										// tables that resolve to the same output path, compared
										// case-insensitively, keep only the first table's request.
										// Duplicates across different rows are not filtered.
										if (!containsItem(objItemRequest.OutputPath, OutputPaths)) 
										{
											// The project name must already exist in
											// GenerateProjectItems. A missing name throws here,
											// and the catch below logs it and stops expanding this
											// group.
											objGenerateSolutionRequest.GenerateProjectItems[ProjectName].GenerateItems.Add(objItemRequest);
											OutputPaths.Add(objItemRequest.OutputPath);
										}
									}
								}
							}
							else
							{ //Single item
								// Single items are tested with a null table, so every condition,
								// including per-table ones, is read from the global parameters.
								if ( FormExistsInActiveTableSet(CodeFile,null))
								{		
									string TemplatePath = CodeFile.Replace(TemplateDirectory + StringTable.ReadStringAt3348Len2(), "");
									string StatusMessage = ReplaceOutputPathTokens(objRowView[StringTable.Text5460L22()].ToString(), null);
									string OutputFileName = ReplaceOutputPathTokens(objRowView[StringTable.Text23292L20()].ToString(), null);
									GenerateRequest objItemRequest = new GenerateRequest(StatusMessage, CodeForm, TemplatePath, OutputFileName, null, OverwriteExisting, false);
									objGenerateSolutionRequest.GenerateProjectItems[ProjectName].GenerateItems.Add(objItemRequest);
								}
							}
						}
					}
				}
			}
			catch(Exception Ex)
			{
                // Any failure stops expansion of this template group only. Groups already
                // collected, and groups collected later, still generate.
                ExceptionLogger.PublishCATException(Ex); return;
			}
		}
		//////////////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////////////
		private bool containsItem(string TemplatePath, System.Collections.ArrayList TemplateReferences)
		{
			// This is a case-insensitive linear search. For example, "Out\A.cs" matches a stored
			// "out\a.cs".
			foreach(string item in TemplateReferences)
			{
				if(TemplatePath.ToLower() == item.ToLower())
				{
					return true;
				}
			}
			return false;
		}
		//////////////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////////////
		private System.Collections.SortedList LoadTemplateGroups(string ProjectGroup)
		{			
			// Template paths are collected as both key and value of a sorted list, so callers only
			// test membership.
			System.Collections.SortedList TemplateGroups = new System.Collections.SortedList();
			try
			{
				System.Data.DataView objViewBase = new System.Data.DataView();
				objViewBase.Table = SchemaCache.dsArtifacts.Tables[StringTable.Text6930L12()];
				objViewBase.AllowDelete = false;
				objViewBase.AllowEdit = false;
				objViewBase.AllowNew = false;
				// Single quotes in the group name are doubled so the DataView filter expression
				// stays well formed, and a null group is treated as an empty string.
				objViewBase.RowFilter = StringTable.Text12298L18() + (ProjectGroup ?? "").Replace("'", "''") + StringTable.ReadStringAt838Len2();
				objViewBase.Sort = StringTable.Text7398L24();
				
				foreach ( System.Data.DataRowView objRowView in objViewBase)
				{
					string TemplateGroupPath = objRowView[StringTable.Text7398L24()].ToString();
					// SortedList.Add throws on a duplicate key. The catch then logs the error and
					// returns the groups gathered so far.
					TemplateGroups.Add(TemplateGroupPath, TemplateGroupPath);
				}
			}
			catch(Exception Ex)
			{
                ExceptionLogger.PublishCATException(Ex); return TemplateGroups;
			}
			return TemplateGroups;
		}
		//////////////////////////////////////////////////////////////////////////////
		//////////////////////////////////////////////////////////////////////////////
		private System.Data.DataSet LoadArtifacts(string TemplateDirectory, string LanguageTag, System.Collections.SortedList TemplateGroups)
		{
			// Returns a new DataSet holding only the artifact rows whose template path passes
			// containsItem. When the source is missing or has no rows, the DataSet has no tables
			// at all, and the caller's Tables[0] access then fails into its own catch.
			System.Data.DataSet BindDataSet = new System.Data.DataSet();
			try
			{
				if (SchemaCache.dsArtifacts != null)
				{
					if (SchemaCache.dsArtifacts.Tables[0] != null)
					{
						if (SchemaCache.dsArtifacts.Tables[0].Rows.Count != 0)
						{
							///Copy schema inner nodes
							int TotalColumns = SchemaCache.dsArtifacts.Tables[0].Columns.Count;
							// Clone copies only the table's columns, not its rows. Values are
							// copied by column index, which works because the clone has the same
							// columns in the same order.
							System.Data.DataTable BindTable = SchemaCache.dsArtifacts.Tables[0].Clone();
							foreach(System.Data.DataRow DataRow in SchemaCache.dsArtifacts.Tables[0].Rows)
							{
								if(containsItem (TemplateDirectory, TemplateGroups, DataRow[StringTable.Text7398L24()].ToString()) == true)
								{
									System.Data.DataRow NewRow = BindTable.NewRow();
									for (int i=0; i < TotalColumns; i++)
									{
										NewRow[i] = DataRow[i];
									}
									BindTable.Rows.Add(NewRow);
								}
							}
							///Add final table
							BindDataSet.Tables.Add(BindTable);
						}
					}
				}
			}
			catch(Exception Ex)
			{
                ExceptionLogger.PublishCATException(Ex); return BindDataSet;
			}
			return BindDataSet;

		}
		/////////////////////////////////////////////////////////////////////////////
		/////////////////////////////////////////////////////////////////////////////
		private bool containsItem(string LanguageTag, System.Collections.SortedList objSortedList, string TemplatePath)
		{
			// Returns true when the path is a key in the list and either the prefix is empty or
			// longer than the path, or the path starts with the prefix ignoring case. For example,
			// prefix "AB" with path "abc\x" gives true, "AB" with "xyz" gives false, and "ABCDEF"
			// with "abc" gives true.
			bool blAdd = false;
			if(objSortedList.ContainsKey(TemplatePath))
			{
				if(LanguageTag.Length != 0 && LanguageTag.Length <= TemplatePath.Length)
				{
					if(TemplatePath.Substring(0, LanguageTag.Length).ToUpper() == LanguageTag.ToUpper())
					{
						blAdd = true;
					}
				}
				else
				{
					blAdd = true;
				}
			}
			return blAdd;
		}
		///Determines whether a form was meant to be generated for a particular table
		private bool FormExistsInActiveTableSet(string CodeFile, ADOTable objTable)
		{
			// Defaults to true, so a code file with no condition rows, or an error while reading
			// them, always counts as generated.
			bool blAdd = true;
			try
			{
				System.Data.DataView objView = new System.Data.DataView();
				objView.Table = SchemaCache.dsArtifacts.Tables[StringTable.Text6434L20()];
				objView.AllowDelete = false;
				objView.AllowEdit = false;
				objView.AllowNew = false;
				objView.RowFilter = StringTable.Text38894L32() + (CodeFile ?? "").Replace("'", "''") + StringTable.ReadStringAt838Len2();
				objView.Sort = StringTable.Text4344L34();
				
				foreach(DataRowView objRowView in objView)
				{
					// The scope collapses to either per-table or the StringTable global value, and
					// the type to either boolean or the StringTable other value. Any unrecognised
					// text falls into the second case of each.
					string strScope = objRowView[StringTable.Text3744L26()].ToString().ToUpper();
					if (strScope != StringTable.Text16190L8())
					{
						strScope = StringTable.Text37744L12();
					}
					string strType = objRowView[StringTable.Text3254L16()].ToString().ToUpper();
					if (strType != StringTable.Text18092L14())
					{
						strType = StringTable.Text22390L30();
					}
					string strParamName = objRowView[StringTable.Text2916L26()].ToString();
					string strExpectedValue = objRowView[StringTable.Text2376L28()].ToString();
					string strDefaultValue = objRowView[StringTable.Text6976L24()].ToString();
					bool bolDefaultValue = ParseBoolean(objRowView[StringTable.Text6976L24()].ToString());
					string strCondition = objRowView[StringTable.Text918L20()].ToString();
					string strValue = "";
					bool bolValue = false;
					//Table parameters or global parameters
					if (strScope == StringTable.Text16190L8() && objTable != null)
					{
						if (strType == StringTable.Text18092L14())
						{
							bolValue = objTable.FindCustomParamBooleanWithDefault(strParamName, bolDefaultValue);
						}
						else
						{
							strValue = objTable.FindCustomParamWithDefault(strParamName, strDefaultValue);
						}
					}
					else if (strType == StringTable.Text18092L14())
					{
						bolValue = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(strParamName, bolDefaultValue);
					}
					else
					{
						strValue = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(strParamName, strDefaultValue);
					}
					bool bolMatch = true;
					// A boolean condition matches when its value is true. Any other type matches
					// when its value equals the expected value, ignoring case.
					if (strType == StringTable.Text18092L14())
					{
						if (!bolValue)
						{
							bolMatch = false;
						}
					}
					else if (strValue.ToUpper() != strExpectedValue.ToUpper())
					{
						bolMatch = false;
					}
					// A row whose condition column is not the StringTable marker excludes the file
					// when it matches; a marker row excludes it when it does not match. For
					// example, a plain row on a flag that is true rejects the file, while a marker
					// row on that same flag keeps it. The first rejecting row ends the check.
					if (bolMatch && strCondition.ToUpper() != StringTable.Text21686L14() || !bolMatch && strCondition.ToUpper() == StringTable.Text21686L14())
					{
						blAdd =  false;
						return blAdd;
					}
				}			
			}
			catch(Exception Ex)
			{
                ExceptionLogger.PublishCATException(Ex); return blAdd;
			}
			return blAdd;
		}
		///////////////////////////////////////////////////////////////////////////
		///////////////////////////////////////////////////////////////////////////
		private string ReplaceOutputPathTokens(string OutputPath, ADOTable Table)
		{
			// Global parameter tokens are replaced first, then table tokens. Each pass repeats
			// until FindToken finds no complete token, so a replacement value that itself contains
			// a token is resolved in a later round.
			string FileName = OutputPath;

			//Add Parameters first
			string KeyToFind = FindToken(FileName, StringTable.Text21194L22());
			while(KeyToFind.Length != 0)
			{	
				string KeyReplaceValue = ParamCache.GlobalWizardParams.FindCustomParam(KeyToFind);
				// String.Replace substitutes every occurrence of this token text, so a token
				// repeated in the path needs only one lookup.
				FileName = FileName.Replace((StringTable.Text21190L30() + KeyToFind + StringTable.Text20648L8()), KeyReplaceValue);

				KeyToFind = FindToken(FileName, StringTable.Text21194L22());
			}
			//Then Entities
			if (Table != null)
			{
				KeyToFind = FindToken(FileName, StringTable.Text20298L18());
				while(KeyToFind.Length != 0)
				{
					string KeyReplaceValue = Table.FindCustomParam(KeyToFind); 
					FileName = FileName.Replace((StringTable.Text20294L26() + KeyToFind + StringTable.Text20648L8()), KeyReplaceValue);

					KeyToFind = FindToken(FileName, StringTable.Text20298L18());
				}
			}
			else
			{
				// Without a table, table tokens cannot be resolved. The first one found is
				// reported in a message box and the path is returned with it still in place.
				KeyToFind = FindToken(FileName, StringTable.Text20298L18());
				if ( KeyToFind.Length != 0 )
				{
					MessageBox.Show(StringTable.Text34946L28() + KeyToFind + StringTable.Text18966L50());
				}
			}
			return FileName;
		}
		////////////////////////////////////////////////////////////////////////////
		////////////////////////////////////////////////////////////////////////////
		private string FindToken(string FileName, string TokenName)
		{
			string Replacekey = "";
			// The start marker is TokenName wrapped in two StringTable strings. The result is the
			// text between the first start marker and the next end marker after it. For example,
			// with markers S and E, "aSkeyEb" gives "key". A missing start or end marker gives an
			// empty string.
			string TokenStart = StringTable.Text17992L4() + TokenName + StringTable.Text17958L4();
			string TokenEnd = StringTable.Text20648L8();
			
			int i = FileName.IndexOf(TokenStart);
			if ( i != -1 )
			{
				i += TokenStart.Length;
				int x = FileName.IndexOf(TokenEnd, i);
				if ( x != -1 )
				{
					Replacekey = FileName.Substring(i,x-i);
				}
			}
			return Replacekey;
		}
		////////////////////////////////////////////////////////////////////////////
		////////////////////////////////////////////////////////////////////////////
		private bool ParseBoolean(string Value)
		{
			return ParseBooleanWithDefault(Value, false);
		}
		////////////////////////////////////////////////////////////////////////////
		////////////////////////////////////////////////////////////////////////////
		private bool ParseBooleanWithDefault(string Value, bool DefaultValue)
		{
			// bool.Parse accepts "true" or "false" in any case, with surrounding whitespace
			// allowed. Anything else, including null, throws and yields the default. For example,
			// "yes" gives DefaultValue.
			bool blResult = DefaultValue;
			try
			{
				blResult = bool.Parse(Value);
			}
			catch
			{
				blResult = DefaultValue;
			}
			return blResult;
		}
		////////////////////////////////////////////////////////////////////////////
		////////////////////////////////////////////////////////////////////////////
		private bool IsTableAllowed(string Scope, string TableName)
		{
			// The scope and table name are compared lower-cased. One scope rejects a single table
			// name and the other rejects two; any other scope allows every table.
			bool blAllowed = true;
			string strScope = Scope.ToLower();
			if (strScope == StringTable.Text14904L4())
			{
				if (TableName.ToLower() == StringTable.Text13206L24())
				{
					blAllowed = false;
				}
			}
			else if (strScope == StringTable.Text15548L8())
			{
				string strTableName = TableName.ToLower();
				if (strTableName == StringTable.Text13206L14() || strTableName == StringTable.Text13206L24())
				{
					blAllowed = false;
				}
			}
			return blAllowed;
		}
	}
}
