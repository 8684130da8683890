using System;
using System.IO;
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
			string sources = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../001_PelnoBexBaseServices/src"));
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
	}
}
