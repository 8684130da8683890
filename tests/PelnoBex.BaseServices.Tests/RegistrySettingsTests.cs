using System;
using Microsoft.Win32;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using Xunit;

namespace PelnoBex.BaseServices.Tests
{
	// The wizard's settings in the (Mono) registry, under the node RegistryAccessor computes from the
	// application name.
	[Collection("ParamCache")]
	public class RegistrySettingsTests : IDisposable
	{
		private const string TestAppName = "PelnoBexSettingsTest";

		public RegistrySettingsTests()
		{
			ParamCache.InitCache();
			ParamCache.GlobalWizardParams.AppName = TestAppName;
		}

		public void Dispose()
		{
			Registry.LocalMachine.DeleteSubKeyTree(RegistryAccessor.GetRegistryRootNode(), false);
			ParamCache.InitCache();
		}

		[Fact]
		public void AStoredSettingIsReadBackFromTheApplicationNode()
		{
			RegistryAccessor.SetRegistryValue("TemplateDeployPath", "/opt/wizard/deploy");

			Assert.EndsWith(TestAppName + ".exe", RegistryAccessor.GetRegistryRootNode());
			Assert.Equal("/opt/wizard/deploy", RegistryAccessor.GetLocalMachineStringValue("TemplateDeployPath"));
			Assert.Equal("fallback", RegistryAccessor.GetLocalMachineStringValueWithDefault("PostPersistPath", "fallback"));
		}

		// A missing key was logged, and the logger read its own folder from the missing key
		// again, until the stack overflowed.
		[Fact]
		public void AMissingKeyGivesTheDefault()
		{
			Assert.Equal("fallback", RegistryAccessor.GetLocalMachineStringValueWithDefault(@"SOFTWARE\NoSuchVendor\NoSuchProduct", "InstallPath", "fallback"));
			Assert.Equal("fallback", RegistryAccessor.GetLocalMachineStringValueWithDefault("InstallPath", "fallback"));
		}
	}
}
