using System;
using System.Windows.Forms;
using Microsoft.Win32;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.Security;
using Xunit;

namespace PelnoBex.BaseServices.Tests
{
	// The licence check the wizard's start runs (003 CheckLicense): the licence library is a
	// stand-in that holds no ticket, so no copy is licensed and the user goes on (or not) through
	// the registration dialog.
	[Collection("ParamCache")]
	public class LicenceTests : IDisposable
	{
		private const string TestAppName = "PelnoBexLicenceTest";

		public LicenceTests()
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
		public void ALicensedModeInTheRegistryIsRefusedWithoutATicket()
		{
			RegistryAccessor.SetRegistryValue(ConstantsInternal.RuntimeModeValueName, ConstantsInternal.RuntimeModeLicensed);
			ParamCache.GlobalWizardParams.ClearRuntimeMode();

			Assert.False(SecurityHelper.HasValidRegistrationTicket());
			Assert.NotEqual(ConstantsInternal.RuntimeModeLicensed, ParamCache.GlobalWizardParams.RuntimeMode);
		}

		[Fact]
		public void AnUnregisteredUserGoesOnWithTheDemoKey()
		{
			string result = CloseRegistrationScreen();

			Assert.Equal(AdobeCATEnvironmentSettings.CleanDemo_Key, result);
			Assert.True(ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(AdobeCATEnvironmentSettings.DemoGlobalParam, false));
		}

		[Fact]
		public void BlockOnInvalidKeyStopsTheUnregisteredUser()
		{
			ParamCache.GlobalWizardParams.AddCustomParam("BlockOnInvalidKey", true);

			Assert.Equal("", CloseRegistrationScreen());
		}

		// Shows the registration dialog as the wizard does and closes it with its Close button,
		// the way an unregistered user leaves it.
		private static string CloseRegistrationScreen()
		{
			Timer timer = new Timer();
			timer.Interval = 100;
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					if (form is Unregistered && form.Visible)
					{
						timer.Stop();
						((Button)form.Controls["cancelButton"]).PerformClick();
						return;
					}
				}
			};
			timer.Start();
			try
			{
				return SecurityHelper.DisplayRegistrationScreen();
			}
			finally
			{
				timer.Dispose();
			}
		}
	}
}
