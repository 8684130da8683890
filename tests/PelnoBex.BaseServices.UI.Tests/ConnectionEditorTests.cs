using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.ConnectionItem;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using Xunit;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The connection editor (ConnectionItemEdit) opened as the connection grid opens it: its
	/// Refresh button, outside Execute mode.
	/// </summary>
	public class ConnectionEditorTests
	{
		[Fact]
		public void TheEditorsListsStopAtTheHiddenPoolBeforeItShows()
		{
			ParamCache.GlobalWizardParams.Init();
			// Outside Execute mode the Refresh button opens the editor (Execute adds a row without it).
			Assert.NotEqual(GlobalResource.params_RuntimeMode_Execute, ParamCache.GlobalWizardParams.RuntimeMode);
			// The editor's data files (ConnectionTypes.xml, DatabaseTypes.xml, their schemas) are shipped here.
			string sources = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../PelnoBex.BaseServices"));
			Assert.True(File.Exists(Path.Combine(sources, "ConnectionItem/ConnectionTypes.xml")));
			ParamCache.GlobalWizardParams.AddCustomParam("BaseServices_Folder", sources);
			XmlDocument doc = new XmlDocument();
			doc.LoadXml("<Control><Name>dgConnections</Name></Control>");
			BaseWizard wizard = new BaseWizard(null, new BaseOrchestrator(), "WizardTest");
			// Not shown: the grid's own Load reads its connection list through XMLXSDWrapper as well.
			CATConnectionDataGrid grid = new CATConnectionDataGridControlHandler(wizard, doc.DocumentElement, "WizardTest").CreateControl();

			ConnectionItemEdit shown = null;
			NullReferenceException stop;
			using (Timer timer = new Timer())
			{
				timer.Interval = 200;
				timer.Tick += delegate
				{
					foreach (Form form in Application.OpenForms)
						if (form is ConnectionItemEdit) { shown = (ConnectionItemEdit)form; timer.Stop(); form.Close(); return; }
				};
				timer.Start();
				stop = Assert.Throws<NullReferenceException>(() => ((Button)grid.Controls[GlobalResource.WizardDBbtnRefresh_Control_Name]).PerformClick());
			}

			// The constructor's first list load (LoadDataSetConnectionTypes -> XMLXSDWrapper.LoadDataSetFromXML)
			// reads the pool in IsWorkbenchMode; each catch on the way out (LoadDataSetFromXML,
			// LoadDataSetConnectionTypes, InitializeMyControls, RefreshConnectionDataGrid, btnRefresh_Click)
			// hands the error to ExceptionLogger, which reads the pool too: the click handler's own one escapes.
			Assert.Equal("b.ak", stop.TargetSite.DeclaringType.FullName);
			Assert.Contains("ExceptionHandler.ExceptionLogger.PublishCATException", stop.StackTrace);
			Assert.Contains("UserControls.CATConnectionDataGrid.btnRefresh_Click", stop.StackTrace);
			Assert.Null(shown);
			// The third list (the shared connection schema, registered as "ConnectionItem") is never loaded.
			Assert.False(ParamCache.GlobalWizardParams.CustomParamExists("ConnectionItem"));
			grid.Dispose();
			wizard.Dispose();
		}

		/// <summary>
		/// The dialog stops before it shows, so its save and load are taken where they meet: the
		/// row its Save writes (SaveToDataSet, given the fields in butSaveConnection_Click's order)
		/// into the list built from the shipped ConnectionItem.xsd is read by the names
		/// LoadDataInConnectionObject reads each field back by.
		/// </summary>
		[Fact]
		public void ASavedEntryIsReadBackByTheNamesTheEditorLoadsItsFieldsBy()
		{
			ParamCache.GlobalWizardParams.Init();
			DataSet items = new DataSet();
			items.ReadXmlSchema(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../PelnoBex.BaseServices/ConnectionItem/ConnectionItem.xsd"));

			ConnectionItemHelper.SaveToDataSet("", "ADO", "SQL Server", true, true, false, true, false, true, false, true, items,
				"port", "server", "Shop", "Initial Catalog=shop", "connect", "arguments", "accessor", "runtime", "computer", "user", "database", "password");

			DataRow row = items.Tables[0].Rows[0];
			string[] read = { International.ConnectionTypes_ConnectionName, International.ConnectionTypes_CatalogConnection,
				International.ConnectionTypes_TypeName, International.ConnectionTypes_DatabaseName, International.ConnectionTypes_ApplicationName,
				International.ConnectionTypes_RunAppConnect, International.ConnectionTypes_AdditionalArguments, International.ConnectionTypes_AccessorSetup,
				International.ConnectionTypes_RuntimeAccessor, International.ConnectionTypes_InformTableChanges, International.DataConfigFieldDatabaseTypeName,
				International.ConnectionTypes_UserAndNumberID, International.ConnectionTypes_ComputerName, International.ConnectionTypes_PasswordAndNumber,
				International.ConnectionTypes_ServerName, International.ConnectionTypes_PortNumber, International.ConnectionTypes_UseMetaDataErrorMessage,
				International.ConnectionTypes_UsedRowArray, International.ConnectionTypes_PrepareStatement, International.ConnectionTypes_GetRowCount,
				International.ConnectionTypes_FetchRows, International.ConnectionTypes_AdditionalBehaviour };
			object[] saved = { "Shop", true, "ADO", "database", "Initial Catalog=shop", "connect", "arguments", "accessor", "runtime", true,
				"SQL Server", "user", "computer", "password", "server", "port", true, false, true, false, true, false };
			Assert.Equal(saved, read.Select(name => row[name]).ToArray());
		}
	}
}
