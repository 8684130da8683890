/*
 * Groups compile-time element names in nested classes, one class per part of the build-options
 * layout. Only the outer class has a private constructor, so the nested classes can still be
 * instantiated even though they hold only constants.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Element names of the wizard build-options XML (GeneratorController) and the names of its
	/// variable wrap markers and parameter operators.
	/// </summary>
	public class Keyword
	{
		private Keyword()
		{
		}

		/// <summary>
		/// List elements pair with their entries by plural and singular names, such as Projects and
		/// Project, or ProjectRules and ProjectRule.
		/// </summary>
		public class WizardBuildOptions
		{
			public const string CloseAllNodesNodeKey = "CloseAllNodes";
			public const string CreateFullPathNodeKey = "CreateFullPath";
			public const string CreateProjectFileNameNodeKey = "CreateProjectFileName";
			public const string CreateProjectNodeNameNodeKey = "CreateProjectNodeName";
			public const string CreateProjectObjectNodeKey = "CreateProjectObject";
			public const string CreateTemplatePathNodeKey = "CreateTemplatePath";
			public const string CreateTypeNodeKey = "CreateType";
			public const string CustomParamContinueOnMatchBoolNodeKey = "CustomParamContinueOnMatchBool";
			public const string CustomParamContinueOnMatchNodeKey = "CustomParamContinueOnMatch";
			public const string CustomParamDefaultValueStrNodeKey = "CustomParamDefaultValueStr";
			public const string CustomParamNameNodeKey = "CustomParamName";
			public const string CustomParamOperatorNodeKey = "CustomParamOperator";
			public const string CustomParamValueNodeKey = "CustomParamValue";
			/// <summary>
			/// The one entry here whose constant name lacks the NodeKey suffix; its text has no
			/// suffix either.
			/// </summary>
			public const string ExistingProjectIndex = "ExistingProjectIndex";
			public const string ParentProjectNameNodeKey = "ParentProjectName";
			public const string ProjectEnvironmentOptionsNodeKey = "ProjectEnvironmentOptions";
			public const string ProjectNameNodeKey = "ProjectName";
			public const string ProjectNodeKey = "Project";
			public const string ProjectReferenceDLLNodeKey = "ProjectReferenceDLL";
			public const string ProjectReferenceNodeKey = "ProjectReference";
			public const string ProjectReferencesNodeKey = "ProjectReferences";
			public const string ProjectRuleNodeKey = "ProjectRule";
			public const string ProjectRulesNodeKey = "ProjectRules";
			public const string ProjectTemplateGroupNodeKey = "ProjectTemplateGroup";
			public const string ProjectTemplateGroupsNodeKey = "ProjectTemplateGroups";
			public const string ProjectsNodeKey = "Projects";
			public const string ReuseProjectNameNodeKey = "ReuseProjectName";
			public const string ShowManifestNodeKey = "ShowManifest";
		}

		/// <summary>
		/// Holds a single element name, as does ProjectConfiguration below.
		/// </summary>
		public class ProjectFileLocationInfo
		{
			public const string ConfiguredCreateNameNodeKey = "ConfiguredCreateName";
		}

		public class ProjectConfiguration
		{
			public const string PrimaryProjectNodeKey = "PrimaryProject";
		}

		public class XMLFileLayout
		{
			/// <summary>
			/// Start and end tags are both percent signs, so a variable X is wrapped as %X%.
			/// </summary>
			public const string bVarWrap_Node_Start_Tag = "%";
			public const string bVarWrap_Node_End_Tag = "%";
			public const string bVarWrap_Node_Value = "";
		}

		public class CommonNamedConstants
		{
			/// <summary>
			/// Both names are spelled with a leading capital, so a case-sensitive string comparison
			/// matches only Boolean and String exactly as written.
			/// </summary>
			public const string bCustomParamOperatorBoolean = "Boolean";
			public const string bCustomParamOperatorString = "String";
		}
	}
}
