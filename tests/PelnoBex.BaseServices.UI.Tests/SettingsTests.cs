using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PelnoBex.BaseServices.AboutUs;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using Xunit;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The product's registry settings (settings/PelnoBex.reg) loaded as the README's start loads
	/// them (RegistryLoader.exe, here into a private Mono registry) and read into the wizard
	/// parameters as RunStarted reads them.
	/// </summary>
	public class SettingsTests
	{
		private static readonly string[] AboutSettings = { "SetupExecutablePath", "PelnoBex-Namespace" };

		[Fact]
		public void TheShippedSettingsLetTheAboutBoxBuildItsText()
		{
			string repo = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."));
			string root = Path.Combine(Path.GetTempPath(), "pelnobex-settings-" + Guid.NewGuid().ToString("N"));
			// Mono fixes a domain's registry folder at the domain's first registry use: a new domain takes the private one.
			Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(root, "registry"));
			AppDomain settings = AppDomain.CreateDomain("settings", null, AppDomain.CurrentDomain.SetupInformation);
			try
			{
				Assert.Equal(0, settings.ExecuteAssembly(Path.Combine(repo, "settings/RegistryLoader/bin/Debug/net48/RegistryLoader.exe"),
					new[] { Path.Combine(repo, "settings/PelnoBex.reg"), Path.Combine(root, "deploy") }));
				settings.DoCallBack(LoadSettings);
				ParamCache.GlobalWizardParams.Init();
				foreach (string name in AboutSettings)
					ParamCache.GlobalWizardParams.AddCustomParam(name, (string)settings.GetData(name));
			}
			finally
			{
				AppDomain.Unload(settings);
				Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", null);
				Directory.Delete(root, true);
			}

			using (AboutUsForm about = new AboutUsForm())
			{
				RichTextBox text = about.Controls.OfType<RichTextBox>().Single();
				about.Show();
				Assert.Equal("Code generation wizard for Visual Studio.", text.Text.Trim());
			}
		}

		/// <summary>
		/// RunStarted's step: every value of the product's registry node becomes a wizard parameter.
		/// </summary>
		private static void LoadSettings()
		{
			ParamCache.InitCache();
			RegistryAccessor.LoadRegistrySubKeyToWizardParams();
			foreach (string name in AboutSettings)
				AppDomain.CurrentDomain.SetData(name, ParamCache.GlobalWizardParams.FindCustomParam(name));
		}
	}
}
