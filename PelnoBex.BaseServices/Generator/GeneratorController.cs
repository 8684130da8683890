using System;
using System.Collections;
using System.Windows.Forms;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using EnvDTE;
using System.Xml;
using System.Xml.Serialization;
using System.IO;
using PelnoBex.BaseServices;


namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// GeneratorController holds all the information that is
	/// needed to generate a project or projects. It will populate
	/// the GenerateSolutionRequest object and build all dependent
	/// objects from an XML file.
	/// </summary>
	public class GeneratorController
	{
		// Main class scope
		private GenerateSolutionRequest GenerateSolutionRequestItem;
		private BaseGenerator masterGenerator;
		private EnvDTE.Solution myAppSolution;

		// Scope for solution creation
		private string CreateDestination = "";
		private string CreateName = string.Empty;

		// Scope for new project creation
		private string projectName = "";
		private string templatePath = "";
		private string fullPath = "";
		private string initialProjectNodeName = "";
		private string initialProjectFile = "";
		private string parentProjectName = "";
		private ArrayList projectTemplateGroups;
		private ArrayList projectReferences;
		private ArrayList projectReferenceDLLs;
		private bool isCreateProjectRequired = false;
		private bool isPrimaryProject = false;

		// Scope for previous project re-use
		private bool isErrorFound = false;
		private string reuseProjectName = "";
		private int reuseProjectNodeIndex = -1;



		/// <summary>
		/// Constructor. Decsription:
		/// Loads and manages the main settings for code generation of a "single" target

		/// When the Constructor is invoked, the Generator Control File is read, and the 
		/// "maps" are loaded.
		/// </summary>
		public GeneratorController(GenerateSolutionRequest objGenerateSolutionRequest, BaseGenerator objBaseGenerator, string XMLControlFilePath)
		{
			GenerateSolutionRequestItem = objGenerateSolutionRequest;
			masterGenerator = objBaseGenerator;
			// The solution is captured once, when the controller is built. Reuse-by-name and
			// reuse-by-index lookups both resolve against this instance.
			myAppSolution = ParamCache.GlobalWizardParams.ApplicationObject.Solution;
			
			// All parsing happens in the constructor. XML errors are shown in a message box and
			// other errors are logged, not rethrown, so the request can be left partly filled
			// after a failure.
			ProcessXMLControlFile(XMLControlFilePath);
		}

		/// <summary>
		/// Extracts all the information needed to populate
		/// the GenerateSolutionRequest, GenerateProjectRequests
		/// and ProjectTemplateGroupRequests.
		/// </summary>
		/// <param name="strXMLControlFilePath">The physical path of the control file</param>
		private void ProcessXMLControlFile(string strXMLControlFilePath)
		{
			try
			{
				// Variable-replaced the loaded XML
				XmlDocument oXmlDoc = XMLXSDWrapper.LoadXMLDOM(strXMLControlFilePath);
				// Placeholders are replaced in the raw markup text, before any node is read. Each
				// substituted value is escaped, so it reads back as plain text when InnerXml is
				// reassigned.
				oXmlDoc.InnerXml = ProcessVarWrapUtil(oXmlDoc.InnerXml);

				ProcessXMLNode(oXmlDoc.DocumentElement);
			}
			catch (XmlException eXMLException) 
			{
				MessageBox.Show(eXMLException.Message);
			}
			catch (Exception eException)
			{
				ExceptionLogger.PublishCATException(eException);
			}
		}

		/// <summary>
		/// Loops through the child properties of the current node.
		/// Unknown child nodes are processed recursively.
		/// This is used when the name of the current node is unknown.
		/// </summary>
		/// <param name="xnRoot">The node from which to loop through it's child properties</param>
		private void ProcessXMLNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				// The child count is taken once before the loop, so the document must not change
				// while it is being walked.
				xnCurrentNode = xnRoot.ChildNodes[i];
				// Only these four names are handled at this level. Any other node is searched
				// recursively, so the known sections may sit at any depth under unknown wrappers.
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectEnvironmentOptionsNodeKey)
				{
					// Only populate the GenerateSolutionRequest if it exists
					if (GenerateSolutionRequestItem != null)
					{
						ProcessProjectEnvironmentOptionsNode(xnCurrentNode);
						// These values are copied only after the options node has been read. The
						// solution is flagged for creation whenever this node is present, even
						// when it is empty.
						GenerateSolutionRequestItem.CreateDestination = CreateDestination;
						GenerateSolutionRequestItem.CreateName = CreateName;
						GenerateSolutionRequestItem.IsCreateSolutionRequired = true;
					}
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CloseAllNodesNodeKey)
				{
					// Invalid or empty text reads as false.
					bool bolTempCloseAllNodes = ParseBoolean(xnCurrentNode.InnerText);
					if (GenerateSolutionRequestItem != null)
					{
						GenerateSolutionRequestItem.CloseAllNodes = bolTempCloseAllNodes;
					}
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ShowManifestNodeKey)
				{
					bool bolTempShowManifest = ParseBoolean(xnCurrentNode.InnerText);
					if (GenerateSolutionRequestItem != null)
					{
						GenerateSolutionRequestItem.ShowManifest = bolTempShowManifest;
					}
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectsNodeKey)
				{
					ProcessProjectsNode(xnCurrentNode);
				}
				else
				{
					ProcessXMLNode(xnCurrentNode);
				}
			}
			return;
		}

		/// <summary>
		/// Extract the project environment option files from the and store the
		/// values in the corresponding class properties.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessProjectEnvironmentOptionsNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CreateTypeNodeKey)
				{
					CreateDestination = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.ProjectFileLocationInfo.ConfiguredCreateNameNodeKey)
				{
					CreateName = xnCurrentNode.InnerText;
				}
			}
		}

		/// <summary>
		/// Extract the project items from the section pased in.
		/// This section read out all the files associated with a project
		/// to either use an exisitng one or to create a completely new
		/// one all together.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessProjectsNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectNodeKey)
				{
					// Reset values back to default
					projectName = "";
					templatePath = "";
					fullPath = "";
					initialProjectNodeName = "";
					initialProjectFile = "";
					parentProjectName = "";
					projectTemplateGroups = new ArrayList();
					projectReferences = new ArrayList();
					projectReferenceDLLs = new ArrayList();
					isErrorFound = false;
					isCreateProjectRequired = false;

					// Used for re-use project option
					reuseProjectName = "";
					reuseProjectNodeIndex = -1;

					// Options for primary project objects or not
					isPrimaryProject = false;

					// Only populate the GenerateProjectRequests if 
					// the GenerateSolutionRequest exists
					if (GenerateSolutionRequestItem != null)
					{
						ProcessSingleProjectNode(xnCurrentNode);
						// The branches are checked in a fixed order: create, then reuse by name,
						// then reuse by index. When a node sets more than one option, only the
						// first match is used. A node with none of them, or with a failed rule,
						// adds no request.
						if ((isErrorFound == false) && (isCreateProjectRequired == true))
						{
							// Prepare the struct for a new project
							GenerateProjectRequest generateProjectRequest = new GenerateProjectRequest(
								null,projectName);
							generateProjectRequest.CreateTemplatePath = templatePath;
							generateProjectRequest.CreateFullPath = fullPath;
							generateProjectRequest.CreateProjectNodeName = initialProjectNodeName;
							generateProjectRequest.CreateProjectFileName = initialProjectFile;
							generateProjectRequest.ParentProjectName = parentProjectName;
							generateProjectRequest.IsProjectCreateRequired = isCreateProjectRequired;
							// The lists are copied with AddRange, and they are recreated for each
							// project node, so requests never share a list.
							generateProjectRequest.TemplateGroups.AddRange(projectTemplateGroups);
							generateProjectRequest.ProjectReferences.AddRange(projectReferences);
							generateProjectRequest.ProjectReferenceDLLs.AddRange(projectReferenceDLLs);
							generateProjectRequest.IsPrimaryProject = isPrimaryProject;

							GenerateSolutionRequestItem.GenerateProjectItems.Add(generateProjectRequest);
						}
						else if ((isErrorFound == false) && (reuseProjectName.Length > 0))
						{
							// Reuse an existing project
							EnvDTE.Project reuseProject = masterGenerator.GetProjectFromName(myAppSolution, 
								reuseProjectName);

							// Prepare the struct for a re-use project
							GenerateProjectRequest generateProjectRequest = 
								new GenerateProjectRequest(reuseProject, projectName);
							// Reuse requests never carry a parent name, create paths or the
							// primary flag; those are set only for new projects.
							generateProjectRequest.IsProjectCreateRequired = false;
							generateProjectRequest.TemplateGroups.AddRange(projectTemplateGroups);
							generateProjectRequest.ProjectReferences.AddRange(projectReferences);
							generateProjectRequest.ProjectReferenceDLLs.AddRange(projectReferenceDLLs);
							GenerateSolutionRequestItem.GenerateProjectItems.Add(generateProjectRequest);
						}
						else if ((isErrorFound == false) && (reuseProjectNodeIndex != -1))
						{
							// Reuse an existing project
							EnvDTE.Project reuseProject = myAppSolution.Projects.Item(reuseProjectNodeIndex);

							// Prepare the struct for a re-use project
							GenerateProjectRequest generateProjectRequest = 
								new GenerateProjectRequest(reuseProject, projectName);
							generateProjectRequest.IsProjectCreateRequired = false;
							generateProjectRequest.TemplateGroups.AddRange(projectTemplateGroups);
							generateProjectRequest.ProjectReferences.AddRange(projectReferences);
							generateProjectRequest.ProjectReferenceDLLs.AddRange(projectReferenceDLLs);
							GenerateSolutionRequestItem.GenerateProjectItems.Add(generateProjectRequest);
						}
					}
				}
			}
			return;
		}

		/// <summary>
		/// Extracts a single project's configuration out of the section 
		/// passed in and calls the corresponding functions to read the 
		/// value from the node. The sections are broken up into 
		/// subsections to allow for easier expansion of this section.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessSingleProjectNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectNameNodeKey)
				{
					projectName = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.ProjectConfiguration.PrimaryProjectNodeKey)
				{
					isPrimaryProject = ParseBoolean(xnCurrentNode.InnerText);
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ReuseProjectNameNodeKey)
				{
					// Option 2 - Reuse an existing project
					reuseProjectName = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ExistingProjectIndex)
				{
					// Option 4 - Reuse an existing project by mulitple types accross a single solution
					reuseProjectNodeIndex = ParseInt(xnCurrentNode.InnerText, -1);
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CreateProjectObjectNodeKey)
				{
					// Option 1 - Create a new project
					ProcessCreateProjectObjectNode(xnCurrentNode);
					// This is set even when the create node has no children, so creation is
					// requested with empty paths.
					isCreateProjectRequired = true;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ParentProjectNameNodeKey)
				{
					parentProjectName = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectTemplateGroupsNodeKey)
				{
					ProcessTemplateGroupsNode(xnCurrentNode);
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectRulesNodeKey)
				{
					ProcessProjectRulesNode(xnCurrentNode);
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectReferencesNodeKey)
				{
					ProcessProjectReferencesNode(xnCurrentNode);
				}
			}
		}

		/// <summary>
		/// Extracts a single project's "create object" configuration out of the 
		/// section passed in and calls the corresponding functions to read the value 
		/// from the node. The sections are broken up into subsections to allow for 
		/// easier expansion of this section.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessCreateProjectObjectNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CreateTemplatePathNodeKey)
				{
					templatePath = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CreateFullPathNodeKey)
				{
					fullPath = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CreateProjectNodeNameNodeKey)
				{
					initialProjectNodeName = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CreateProjectFileNameNodeKey)
				{
					initialProjectFile = xnCurrentNode.InnerText;
				}
			}
		}

		/// <summary>
		/// Extracts the "template to project" references out of the section 
		/// passed and stores them in the corresponding properties.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessProjectReferencesNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectReferenceNodeKey)
				{
					// Entries are added in document order. Duplicates are kept.
					projectReferences.Add(xnCurrentNode.InnerText);
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectReferenceDLLNodeKey)
				{
					projectReferenceDLLs.Add(xnCurrentNode.InnerText);
				}
			}
		}

		/// <summary>
		/// Extracts the template groups out of the section passed and 
		/// stores them in the corresponding properties.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessTemplateGroupsNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectTemplateGroupNodeKey)
				{
					// Only child nodes with the template group name are collected. Other child
					// nodes are ignored.
					projectTemplateGroups.Add(xnCurrentNode.InnerText);
				}
			}
		}

		/// <summary>
		/// Extracts the project rules files out of the section passed and 
		/// stores them in the corresponding properties.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessProjectRulesNode(XmlNode xnRoot)
		{
			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.ProjectRuleNodeKey)
				{
					ProcessProjectRuleNode(xnCurrentNode);
				}
			}
		}

		/// <summary>
		/// Extracts a single project's rule file out of the section passed in and 
		/// stores the records the corresponding functions to read the value from the node.
		/// </summary>
		/// <param name="xnRoot">The root node of the section.</param>
		private void ProcessProjectRuleNode(XmlNode xnRoot)
		{
			string strOperator = "";
			string strVariableName = "";
			string strCompareToValue = "";
			string strCustomParamsDefaultValue = "";
			bool bolParamAsBoolDefaultValue = false;
			bool isContinueRequested = true;

			if (!xnRoot.HasChildNodes)
			{
				return;
			}

			XmlNode xnCurrentNode;
			XmlNodeList oChildNodesCollection = xnRoot.ChildNodes;
			int iChildItemsCount = oChildNodesCollection.Count;
			for (int i = 0; i < iChildItemsCount; i++)
			{
				xnCurrentNode = xnRoot.ChildNodes[i];
				if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CustomParamOperatorNodeKey)
				{
					// The operator is upper-cased. Any value other than the boolean operator
					// constant, including a missing one, is treated as the string operator.
					strOperator = xnCurrentNode.InnerText.ToUpper();
					if (strOperator != Keyword.CommonNamedConstants.bCustomParamOperatorBoolean)
					{
						strOperator = Keyword.CommonNamedConstants.bCustomParamOperatorString;
					}
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CustomParamNameNodeKey)
				{
					strVariableName = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CustomParamValueNodeKey)
				{
					strCompareToValue = xnCurrentNode.InnerText;
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CustomParamContinueOnMatchNodeKey)
				{
					// Not Being Used an Not Stored
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CustomParamDefaultValueStrNodeKey)
				{
					strCustomParamsDefaultValue = xnCurrentNode.InnerText;
					// A single default node supplies both defaults. Text that is not "true" or
					// "false" gives a boolean default of false.
					bolParamAsBoolDefaultValue = ParseBoolean(xnCurrentNode.InnerText);
				}
				else if (xnCurrentNode.Name == Keyword.WizardBuildOptions.CustomParamContinueOnMatchBoolNodeKey)
				{
					isContinueRequested = ParseBoolean(xnCurrentNode.InnerText);
				}
			}
			
			// Check if variables match
			string strCustomParamsReturnValue = "";
			bool bolParamAsBoolCurrentValue = false;
			// For the boolean operator, the compare value is ignored. The rule matches only when
			// the parameter resolves to true, with the configured default used when the parameter
			// is absent.
			if (strOperator == Keyword.CommonNamedConstants.bCustomParamOperatorBoolean)
			{
				bolParamAsBoolCurrentValue = ParamCache.GlobalWizardParams.
					FindCustomParamBooleanWithDefault(
					strVariableName, bolParamAsBoolDefaultValue);
			} 
			else
			{
				strCustomParamsReturnValue = ParamCache.GlobalWizardParams.
					FindCustomParamWithDefault(
					strVariableName, strCustomParamsDefaultValue);
			}
			
			bool isVarMatching = true;
			if (strOperator == Keyword.CommonNamedConstants.bCustomParamOperatorBoolean)
			{
				if (!bolParamAsBoolCurrentValue)
				{
					isVarMatching = false;
				}
			}
			else
			{
				// String comparison ignores case by upper-casing both sides. A missing compare
				// value is empty, so it matches only an empty or absent parameter with an empty
				// default.
				if (strCustomParamsReturnValue.ToUpper() != strCompareToValue.ToUpper())
				{
					isVarMatching = false;
				}
			}

			// Check if we should continue with the node operation
			if (isVarMatching != isContinueRequested)
			{
				// Do not process the node
				isErrorFound = true;
				return;
			}
		}


		#region Process all the method calls

		// ************************
		// ** Process all methods 
		// ************************
		/// <summary>
		/// Process all the project generation requests and create the 
		/// corresponding projects.
		/// </summary>
		public void CreateAllProjects()
		{
			// Only requests that need a new project are acted on here. Reuse requests are built
			// during parsing and skipped. This method assumes a solution request was supplied,
			// because it does not check for null.
			foreach (GenerateProjectRequest generateProjectRequest in GenerateSolutionRequestItem.GenerateProjectItems)
			{
				if (generateProjectRequest.IsProjectCreateRequired)
				{
					generateProjectRequest.CreateProject(masterGenerator);
				}
			}
		}

		#endregion




		#region Variable Wrap Functions
		// *******************************
		// ** Variable Wrap Functions
		// *******************************
		private string ProcessVarWrapUtil(string strLoadedXMLDoc)
		{
			string strNewLoadedXMLDoc = strLoadedXMLDoc;
			string strParamName = GetVarWrapName(strNewLoadedXMLDoc, Keyword.XMLFileLayout.bVarWrap_Node_Value);
		
			// This repeats until no value marker is left in the text. Each pass replaces every
			// occurrence of the found name at once, so the search restarts on the updated string
			// each time.
			while (strParamName.Length != 0 )
			{
				string strVariableValue = ParamCache.GlobalWizardParams.FindCustomParam(strParamName);
				
				// This removes the whole marker GetVarWrapName found: start tag, node type, end tag,
				// name and end tag. An unknown name gets whatever FindCustomParam returns for it.
				strNewLoadedXMLDoc = strNewLoadedXMLDoc.Replace(
					Keyword.XMLFileLayout.bVarWrap_Node_Start_Tag + Keyword.XMLFileLayout.bVarWrap_Node_Value + Keyword.XMLFileLayout.bVarWrap_Node_End_Tag + strParamName + Keyword.XMLFileLayout.bVarWrap_Node_End_Tag,
					System.Security.SecurityElement.Escape(strVariableValue));

				strParamName = GetVarWrapName(strNewLoadedXMLDoc, Keyword.XMLFileLayout.bVarWrap_Node_Value);
			}

			return strNewLoadedXMLDoc;
		}
		
		private string GetVarWrapName(string strLoadedXMLDoc, string strNodeType)
		{
			string strVariableName = "";
			// The marker searched for is the start tag, the node type and the end tag joined
			// together. The name is whatever text follows it up to the next end tag. If no end tag
			// follows, the name is empty, and the loop above stops.
			string strNodeStartTag = Keyword.XMLFileLayout.bVarWrap_Node_Start_Tag+strNodeType+Keyword.XMLFileLayout.bVarWrap_Node_End_Tag;
			string strNodeEndTag = Keyword.XMLFileLayout.bVarWrap_Node_End_Tag;

			int iVariableStartIndex = strLoadedXMLDoc.IndexOf(strNodeStartTag);
			if (iVariableStartIndex != -1)
			{
				iVariableStartIndex = iVariableStartIndex + strNodeStartTag.Length;
				int iVariableEndIndex = strLoadedXMLDoc.IndexOf(strNodeEndTag, iVariableStartIndex);
				if (iVariableEndIndex != -1)
				{
					strVariableName = strLoadedXMLDoc.Substring(
						iVariableStartIndex,
						iVariableEndIndex-iVariableStartIndex);
				}
			}
			return strVariableName;
		}
		#endregion

		
		#region Convert datatypes
		//
		// *************************************************************************
		//
		// **
		// ** Convert input string to types bool & int. 
		// ** Use a catch statement to determine if
		// ** the string value could be parsed to boolean or integer.
		// ** If not, then the default value is returned.
		// **
		// ** Note: For ParseInt, the default value is 0.
		// **


		private bool ParseBoolean(string strValue)
		{
			// The default is false whenever no default is given.
			return ParseBoolean(strValue, false);
		}

		private bool ParseBoolean(string strValue, bool strDefaultValue)
		{
			bool bolReturnValue = strDefaultValue;
			try 
			{
				// bool.Parse ignores case and surrounding white space. Null or any other text
				// throws, which yields the default.
				bolReturnValue = bool.Parse(strValue);
			}
			catch
			{
				bolReturnValue = strDefaultValue;
			}

			return bolReturnValue;
		}

		private int ParseInt(string strValue) 
		{
			return ParseInt(strValue, 0);
		}

		private int ParseInt(string strValue, int strDefaultValue) 
		{
			int intReturnValue = strDefaultValue;
			try
			{
				// Overflow, null and non-numeric text all throw here and return the default. For
				// example, "12" gives 12 and "abc" gives the default.
				intReturnValue = int.Parse(strValue);
			}
			catch
			{
				intReturnValue = strDefaultValue;
			}
			return intReturnValue;
		}


		#endregion
	}
}
