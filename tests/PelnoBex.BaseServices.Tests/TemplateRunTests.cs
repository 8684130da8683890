using System;
using System.CodeDom.Compiler;
using System.IO;
using Microsoft.CSharp;
using Microsoft.Win32;
using PelnoBex.BaseServices.Generator;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using Xunit;

namespace PelnoBex.BaseServices.Tests
{
	// A template run in cache mode: ExecuteTemplate loads the deployed template assembly, runs
	// PridaDor.Template.GenerateCode with the generator and writes what it wrote to the output file.
	// Runs under xvfb-run (BaseGenerator holds a progress form).
	[Collection("ParamCache")]
	public class TemplateRunTests : IDisposable
	{
		private const string TemplateSource =
			"namespace PridaDor { public class Template { public void GenerateCode(PelnoBex.BaseServices.Generator.BaseGenerator Generator) {" +
			" Generator.WriteLine(\"namespace \" + Generator.Parameters(\"Namespace\"));" +
			" Generator.Write(Generator.CodePreservationRegion(\"Custom\"));" +
			" Generator.WriteLine(); } } }";

		private readonly string m_Folder = Path.Combine(Path.GetTempPath(), "run-" + Guid.NewGuid().ToString("N"));

		public TemplateRunTests()
		{
			ParamCache.InitCache();
			ParamCache.GlobalWizardParams.AppName = "PelnoBexTemplateRunTest";
			RegistryAccessor.SetRegistryValue("RuntimeMode", Constants.EXECUTION_CACHE_MODE);
			Directory.CreateDirectory(m_Folder);
		}

		public void Dispose()
		{
			Registry.LocalMachine.DeleteSubKeyTree(RegistryAccessor.GetRegistryRootNode(), false);
			ParamCache.InitCache();
			Directory.Delete(m_Folder, true);
		}

		[Fact]
		public void ATemplateWritesItsOutputAndKeepsTheTextOfItsPreservedRegion()
		{
			BaseGenerator generator = new BaseGenerator();
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY, m_Folder);
			ParamCache.GlobalWizardParams.AddCustomParam("Namespace", "Acme.Shop");
			Deploy(generator.GetTemplateDeployPath("Shop.tpl", "Web"));
			string output = Path.Combine(m_Folder, "Shop.cs");

			generator.ExecuteTemplate(null, null, new string[0], new string[0], "Unbound", "Shop.tpl", output, "Web", false, false);
			string first = File.ReadAllText(output);
			Assert.StartsWith("namespace Acme.Shop" + Environment.NewLine, first);

			string endMarker = first.Substring(first.LastIndexOf("// "));
			File.WriteAllText(output, first.Replace(endMarker, "int kept = 1;" + Environment.NewLine + endMarker));
			generator.ExecuteTemplate(null, null, new string[0], new string[0], "Unbound", "Shop.tpl", output, "Web", false, false);

			Assert.Contains("int kept = 1;", File.ReadAllText(output));
		}

		private static void Deploy(string deployPath)
		{
			Directory.CreateDirectory(Path.GetDirectoryName(deployPath));
			CompilerParameters cp = new CompilerParameters();
			cp.OutputAssembly = deployPath;
			cp.ReferencedAssemblies.Add(typeof(BaseGenerator).Assembly.Location);
			CompilerResults cr = new CSharpCodeProvider().CompileAssemblyFromSource(cp, TemplateSource);
			Assert.False(cr.Errors.HasErrors, cr.Errors.Count == 0 ? "" : cr.Errors[0].ToString());
		}
	}
}
