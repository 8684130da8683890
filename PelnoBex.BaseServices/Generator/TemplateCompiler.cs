using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// Turns a template source into the Visual Basic source that CompileTemplate compiles: the import
	/// lines first (the template's own and the requested ones), then the template inside the template
	/// namespace. A source that declares no class is taken as the body of the generation method and is
	/// wrapped into the Template class with the given parameter list.
	/// </summary>
	public class TemplateCompiler
	{
		private string _SourcePath;
		private string _CompilePath;
		private string _Namespace;
		private string _Parameters;
		private string[] _ImportNamespaces;

		public TemplateCompiler(string SourcePath, string CompilePath, string Namespace, string Parameters, string[] ImportNamespaces)
		{
			_SourcePath = SourcePath;
			_CompilePath = CompilePath;
			_Namespace = Namespace;
			_Parameters = Parameters;
			_ImportNamespaces = ImportNamespaces == null ? new string[0] : ImportNamespaces;
		}

		/// <summary>
		/// Writes the Visual Basic source to the compile path and returns it. AppendToOutput adds it to an
		/// existing file; otherwise an existing file is replaced only when OverwriteOutput is set.
		/// </summary>
		public string ProduceOutputCode(bool AppendToOutput, bool OverwriteOutput)
		{
			StringBuilder Imports = new StringBuilder();
			StringBuilder Body = new StringBuilder();
			foreach (string ImportName in _ImportNamespaces)
			{
				if (ImportName != null && ImportName.Trim().Length != 0)
				{
					Imports.AppendLine("Imports " + ImportName.Trim());
				}
			}
			Regex ImportLine = new Regex(@"^\s*Imports\s+", RegexOptions.IgnoreCase);
			Regex ClassLine = new Regex(@"^\s*((Public|Friend|Partial|MustInherit|NotInheritable)\s+)*Class\s+\w+", RegexOptions.IgnoreCase);
			bool HasClass = false;
			foreach (string Line in File.ReadAllLines(_SourcePath))
			{
				if (ImportLine.IsMatch(Line))
				{
					Imports.AppendLine(Line.Trim());
					continue;
				}
				if (ClassLine.IsMatch(Line))
				{
					HasClass = true;
				}
				Body.AppendLine(Line);
			}

			StringBuilder Output = new StringBuilder();
			Output.Append(Imports.ToString());
			Output.AppendLine();
			Output.AppendLine("Namespace " + _Namespace);
			if (!HasClass)
			{
				Output.AppendLine("Public Class " + Constants.PELNOBEX_TEMPLATES_CLASSNAME);
				Output.AppendLine("Public Sub GenerateCode(" + _Parameters + ")");
			}
			Output.Append(Body.ToString());
			if (!HasClass)
			{
				Output.AppendLine("End Sub");
				Output.AppendLine("End Class");
			}
			Output.AppendLine("End Namespace");

			string Code = Output.ToString();
			if (AppendToOutput)
			{
				File.AppendAllText(_CompilePath, Code);
			}
			else if (OverwriteOutput || !File.Exists(_CompilePath))
			{
				File.WriteAllText(_CompilePath, Code);
			}
			return Code;
		}
	}
}
