/*
 * Tests of WizardParams, the process-wide store in ParamCache.GlobalWizardParams. They cover
 * lookup that ignores the case of names, defaults, the wizard type derived from a GUID, name=value
 * text, saving to and loading from XML, and reading older SOAP files, including one holding a
 * value of a type the store refuses. Every test starts and ends with ParamCache.InitCache. The
 * ParamCache collection keeps tests that share this static store from running in parallel.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Runtime.Serialization;
using PelnoBex.BaseServices.Parameters;
using Xunit;

namespace PelnoBex.BaseServices.Tests
{
	// The wizard's parameter store (ParamCache.GlobalWizardParams) and its XML save/load.
	[Collection("ParamCache")]
	public class ParameterStoreTests : IDisposable
	{
		public ParameterStoreTests()
		{
			// Each test gets an emptied store; Dispose empties it again so no value reaches the
			// next test.
			ParamCache.InitCache();
		}

		public void Dispose()
		{
			ParamCache.InitCache();
		}

		[Fact]
		public void ParametersAreFoundWhateverTheCaseOfTheirName()
		{
			WizardParams p = ParamCache.GlobalWizardParams;
			p.AddCustomParam("Namespace", "Acme.Shop");
			// The three-argument form stores a name within a group, and the lookup below gives
			// both parts.
			p.AddCustomParam("Web", "Project_Type", "VBWEBPROJ");

			Assert.Equal("Acme.Shop", p.FindCustomParam("NameSpace"));
			Assert.Equal("VBWEBPROJ", p.FindCustomParam("web", "project_type"));
			// A missing name returns the given default instead of failing.
			Assert.Equal("none", p.FindCustomParamWithDefault("Missing", "none"));
		}

		[Fact]
		public void SavedParametersLoadBackWithTheirTypes()
		{
			string path = Path.Combine(Path.GetTempPath(), "params-" + Guid.NewGuid().ToString("N") + ".xml");
			try
			{
				DataSet items = new DataSet("ConnectionItems");
				DataTable t = items.Tables.Add("ConnectionItem");
				t.Columns.Add("ConnectionName");
				t.Rows.Add("Main");
				WizardParams p = ParamCache.GlobalWizardParams;
				p.AddCustomParam("Namespace", "Acme.Shop");
				p.AddCustomParam("Silent", true);
				p.AddCustomParam("ConnectionItem", items);
				p.SerializeParameters(path);

				// Emptying the store first ensures that every value asserted below comes from the
				// file.
				ParamCache.InitCache();
				ParamCache.GlobalWizardParams.DeserializeParameters(path);

				WizardParams loaded = ParamCache.GlobalWizardParams;
				Assert.Equal("Acme.Shop", loaded.FindCustomParam("Namespace"));
				Assert.True(loaded.FindCustomParamBoolean("Silent"));
				// The data set comes back as a DataSet object, not as text.
				DataSet back = (DataSet)loaded.FindCustomParamObject("ConnectionItem");
				Assert.Equal("Main", back.Tables[0].Rows[0]["ConnectionName"]);
			}
			finally
			{
				File.Delete(path);
			}
		}

		[Fact]
		public void LoadingKeepsParametersAlreadySet()
		{
			string path = Path.Combine(Path.GetTempPath(), "params-" + Guid.NewGuid().ToString("N") + ".xml");
			try
			{
				ParamCache.GlobalWizardParams.AddCustomParam("ProjectName", "Saved");
				ParamCache.GlobalWizardParams.SerializeParameters(path);
				ParamCache.InitCache();
				// This value is set before loading, so the file's "Saved" would replace it if
				// loading overwrote existing parameters.
				ParamCache.GlobalWizardParams.AddCustomParam("ProjectName", "Current");

				ParamCache.GlobalWizardParams.DeserializeParameters(path);

				Assert.Equal("Current", ParamCache.GlobalWizardParams.FindCustomParam("ProjectName"));
			}
			finally
			{
				File.Delete(path);
			}
		}

		[Fact]
		public void WizardTypeFollowsTheVisualStudioWizardGuid()
		{
			WizardParams p = ParamCache.GlobalWizardParams;
			p.WizardTypeGUID = Constants.VS_GUID_NEW_PROJECT;
			// The new-project GUID maps to CONTENT_GENERATION.
			Assert.Equal(WizardParams.vsWizardType.CONTENT_GENERATION, p.WizardType);
			p.WizardTypeGUID = Constants.VS_GUID_NEW_ITEM;
			Assert.Equal(WizardParams.vsWizardType.ITEM_TEMPLATE, p.WizardType);
		}

		// The name lost its last character and a missing delimiter was not noticed.
		[Fact]
		public void NameValueTextIsStoredUnderTheWholeName()
		{
			// The single string is split at "=": the text before it is the name and the text after
			// it the value.
			ParamCache.GlobalWizardParams.AddCustomParam("ProjectName=Shop");

			Assert.Equal("Shop", ParamCache.GlobalWizardParams.FindCustomParam("ProjectName"));
		}

		// A key naming the command line opened a modal dialog that stopped silent runs.
		[Fact]
		public void CommandLineParameterIsStoredWithoutADialog()
		{
			// A dialog, if one opens, is recorded and closed so that the call returns.
			bool dialog = false;
			// A Windows Forms timer ticks only while messages are pumped, as a modal dialog's loop
			// does, so it fires only if a dialog opens; any open form counts as one.
			System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer();
			timer.Interval = 200;
			timer.Tick += delegate
			{
				foreach (System.Windows.Forms.Form form in System.Windows.Forms.Application.OpenForms)
				{
					dialog = true;
					form.Close();
					return;
				}
			};
			timer.Start();
			ParamCache.GlobalWizardParams.AddCustomParam("ApplicationCommandLine", "devenv /command");
			// Disposing the timer stops it before the asserts.
			timer.Dispose();

			Assert.False(dialog);
			Assert.Equal("devenv /command", ParamCache.GlobalWizardParams.FindCustomParam("ApplicationCommandLine"));
		}

		// Writes a parameter list as the older SOAP repository files hold it.
		private static string WriteSoapFile(SortedList Params)
		{
			string path = Path.Combine(Path.GetTempPath(), "params-" + Guid.NewGuid().ToString("N") + ".xml");
			// The SoapFormatter is created by reflection from its assembly-qualified name; true
			// makes Type.GetType throw if the type cannot be loaded.
			IFormatter sf = (IFormatter)Activator.CreateInstance(Type.GetType("System.Runtime.Serialization.Formatters.Soap.SoapFormatter, System.Runtime.Serialization.Formatters.Soap, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", true));
			using (Stream f = File.Create(path))
			{
				sf.Serialize(f, Params);
			}
			return path;
		}

		[Fact]
		public void LegacySoapParametersLoad()
		{
			DataSet items = new DataSet("ConnectionItems");
			items.Tables.Add("ConnectionItem").Columns.Add("ConnectionName");
			items.Tables[0].Rows.Add("Main");
			SortedList saved = new SortedList();
			// The keys are upper-case, while the asserts look them up in mixed case.
			saved.Add("NAMESPACE", "Acme.Shop");
			saved.Add("SILENT", true);
			saved.Add("CONNECTIONITEM", items);
			// A null value must still create the parameter, as CustomParamExists checks below.
			saved.Add("DESCRIPTION", null);
			string path = WriteSoapFile(saved);
			try
			{
				ParamCache.GlobalWizardParams.DeserializeParameters(path);

				Assert.Equal("Acme.Shop", ParamCache.GlobalWizardParams.FindCustomParam("Namespace"));
				Assert.True(ParamCache.GlobalWizardParams.FindCustomParamBoolean("Silent"));
				DataSet back = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject("ConnectionItem");
				Assert.Equal("Main", back.Tables[0].Rows[0]["ConnectionName"]);
				Assert.True(ParamCache.GlobalWizardParams.CustomParamExists("Description"));
			}
			finally
			{
				File.Delete(path);
			}
		}

		// The SOAP reader built any type the file named; a parameter holds a string, a boolean or a data set.
		[Fact]
		public void LegacySoapFileWithAValueOfAnotherTypeIsNotLoaded()
		{
			SortedList saved = new SortedList();
			saved.Add("NAMESPACE", "Acme.Shop");
			// A Uri is not a string, a boolean or a data set.
			saved.Add("HOMEPAGE", new Uri("http://localhost/shop/"));
			string path = WriteSoapFile(saved);
			try
			{
				// Record.Exception captures the exception instead of failing the test, so the
				// store can still be checked afterwards.
				Exception logged = Record.Exception(() => ParamCache.GlobalWizardParams.DeserializeParameters(path));

				Assert.False(ParamCache.GlobalWizardParams.CustomParamExists("HomePage"));
				// The refused file is logged, and the error log stops at the hidden pool here (README).
				Assert.IsType<NullReferenceException>(logged);
			}
			finally
			{
				File.Delete(path);
			}
		}
	}
}
