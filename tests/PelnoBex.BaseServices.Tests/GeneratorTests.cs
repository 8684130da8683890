using System;
using System.IO;
using PelnoBex.BaseServices.Generator;
using PelnoBex.BaseServices.Parameters;
using VisualStudioHost;
using Xunit;

namespace PelnoBex.BaseServices.Tests
{
	// The generator's output and project steps, against the Visual Studio stand-in (stubs/VisualStudioHost).
	// BaseGenerator holds a progress form, so these run under xvfb-run.
	[Collection("ParamCache")]
	public class GeneratorTests : IDisposable
	{
		private readonly string m_Folder = Path.Combine(Path.GetTempPath(), "gen-" + Guid.NewGuid().ToString("N"));

		public GeneratorTests()
		{
			ParamCache.InitCache();
			Directory.CreateDirectory(m_Folder);
		}

		public void Dispose()
		{
			Directory.Delete(m_Folder, true);
			ParamCache.InitCache();
		}

		[Fact]
		public void TextWrittenByATemplateIsRenderedToTheOutputFile()
		{
			BaseGenerator generator = new BaseGenerator();
			generator.Write("Public Class Shop");
			generator.WriteLine();
			generator.WriteLine("End Class");
			string output = Path.Combine(m_Folder, "Shop.vb");

			generator.RenderToFile(output);

			Assert.Equal("Public Class Shop" + Environment.NewLine + "End Class" + Environment.NewLine, File.ReadAllText(output));
		}

		// The namespace was corrected on a copy that was deleted, and the project was made
		// from the untouched template.
		[Fact]
		public void TheMainProjectIsMadeFromTheTemplateWithTheProjectNamespace()
		{
			string templates = Path.Combine(m_Folder, "Templates");
			Directory.CreateDirectory(templates);
			File.WriteAllText(Path.Combine(templates, "Main.vbproj"), "<RootNamespace>" + Constants.PELNOBEX_TEMPLATE_NAMESPACE_TOREPLACE + "</RootNamespace>");
			BaseGenerator generator = new BaseGenerator();
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM, templates);
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PROJECTINFO_NAMESPACE_PARAM, "Acme.Shop");
			EnvDTE.Solution solution = VisualStudio.CreateDte("devenv").Solution;
			string target = Path.Combine(m_Folder, "Shop");

			EnvDTE.Project project = generator.AddMainProject(solution, "Main.vbproj", target, "Shop");

			Assert.Contains("<RootNamespace>Acme.Shop</RootNamespace>", File.ReadAllText(project.FullName));
			Assert.Equal(new[] { Path.Combine(templates, "Main.vbproj") }, Directory.GetFiles(templates));
		}

		// The debug/release choice for a copied framework DLL tested the bare file name for a
		// path separator, so it never applied.
		[Fact]
		public void AWebProjectGetsTheFrameworkDllOfTheAssemblyTypeWithoutItsSuffix()
		{
			string dlls = Path.Combine(m_Folder, "dlls");
			Directory.CreateDirectory(dlls);
			string debugDll = Path.Combine(dlls, "Cyralor.Framework" + Constants.DEBUG_ASSEMBLY_EXTENSION + ".dll");
			string releaseDll = Path.Combine(dlls, "Cyralor.Framework" + Constants.RELEASE_ASSEMBLY_EXTENSION + ".dll");
			File.WriteAllText(debugDll, "debug");
			File.WriteAllText(releaseDll, "release");
			string site = Path.Combine(m_Folder, "site");
			BaseGenerator generator = new BaseGenerator();
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_FW_ASSEMBLY_PATH_PARAM, site);
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_ASSEMBLY_TYPE_PARAM, Constants.ASSEMBLY_TYPE_DEBUG);
			Automation webProject = new Automation(typeof(EnvDTE.Project));
			webProject.Members["FullName"] = site;
			webProject.Members["Object"] = "web folder";

			generator.AddProjectReferenceDLL(null, (EnvDTE.Project)webProject.Object, debugDll);
			generator.AddProjectReferenceDLL(null, (EnvDTE.Project)webProject.Object, releaseDll);

			string[] copied = Directory.GetFiles(Path.Combine(site, Constants.PELNOBEX_FW_ASSEMBLY_PREFIX));
			Assert.Equal(new[] { Path.Combine(site, Constants.PELNOBEX_FW_ASSEMBLY_PREFIX, "Cyralor.Framework.dll") }, copied);
			Assert.Equal("release", File.ReadAllText(copied[0]));
		}

		// A hand-edited output file without the generator marker was deleted before the
		// overwrite check, so a deny answer still lost the user's text.
		[Fact]
		public void AHandEditedOutputFileIsKeptWhenOverwritingIsDenied()
		{
			string output = Path.Combine(m_Folder, "Shop.cs");
			File.WriteAllText(output, "// my own code");
			// Edited later than created (Mono reads the creation time as the earlier of the change and write times).
			File.SetLastWriteTime(output, DateTime.Now.AddDays(1));
			string testAssembly = typeof(GeneratorTests).Assembly.Location;
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM, m_Folder);
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY, Path.GetDirectoryName(testAssembly));
			ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_FILEOPTION_PARAM, Constants.PELNOBEX_FILEOPTION_DENY);

			new BaseGenerator().ExecuteTemplate(null, null, new string[] { }, new string[] { }, "", Path.GetFileName(testAssembly), output, "", false, false);

			Assert.Equal("// my own code", File.ReadAllText(output));
		}
	}
}

namespace PridaDor
{
	// The template class ExecuteTemplate looks for, here in the test assembly.
	public class Template
	{
		public void GenerateCode(BaseGenerator Generator)
		{
			Generator.Write("// generated");
		}
	}
}
