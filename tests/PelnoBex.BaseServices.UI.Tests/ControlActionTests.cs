using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using Xunit;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The six wizard controls each doing their one action, as a running wizard uses them
	/// (built from their XML node, outside the workbench).
	/// </summary>
	public class ControlActionTests : IDisposable
	{
		/// <summary>
		/// An orchestrator that records the error list request the wizard passes on.
		/// </summary>
		private class RecordingOrchestrator : BaseOrchestrator
		{
			public int ErrorListShown;
			public override void ShowErrorList() { ErrorListShown++; }
		}

		private readonly RecordingOrchestrator m_Orchestrator = new RecordingOrchestrator();
		private readonly BaseWizard m_Wizard;
		private readonly Form m_Host = new Form();

		public ControlActionTests()
		{
			ParamCache.GlobalWizardParams.Init();
			m_Wizard = new BaseWizard(null, m_Orchestrator, "WizardTest");
			m_Orchestrator.frmWizard = m_Wizard;
		}

		public void Dispose()
		{
			m_Host.Dispose();
			m_Wizard.Dispose();
		}

		private static XmlNode Node(string body)
		{
			XmlDocument doc = new XmlDocument();
			doc.LoadXml("<Control><Text>Go</Text><Width>120</Width><Height>23</Height>" + body + "</Control>");
			return doc.DocumentElement;
		}

		private T Place<T>(T control) where T : CATBaseUserControl
		{
			control.InWorkBench = false;
			m_Host.Controls.Add(control);
			m_Host.Show();
			Application.DoEvents();
			return control;
		}

		private static Button ButtonOf(Control control)
		{
			return (Button)control.Controls[0];
		}

		/// <summary>
		/// Clicks and closes the first modal form of type T the click opens; returns that form.
		/// </summary>
		private static T ClickAndCloseDialog<T>(Button button) where T : Form
		{
			T seen = null;
			Timer timer = new Timer();
			timer.Interval = 200;
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					if (form is T)
					{
						seen = (T)form;
						timer.Stop();
						form.Close();
						return;
					}
				}
			};
			timer.Start();
			button.PerformClick();
			timer.Stop();
			timer.Dispose();
			return seen;
		}

		[Fact]
		public void AboutUsButtonOpensTheAboutBox()
		{
			// The About text is read from the assembly by a name built from these two settings.
			ParamCache.GlobalWizardParams.AddCustomParam("SetupExecutablePath", "");
			ParamCache.GlobalWizardParams.AddCustomParam("PelnoBex-Namespace", "Resources" + Path.DirectorySeparatorChar);
			CATAboutUsButton button = Place(new CATAboutUsButton(Node("<Name>btnAbout</Name>"), m_Wizard));
			Assert.Equal("btnAbout", button.Name);
			Assert.Equal("Go", ButtonOf(button).Text);

			Assert.NotNull(ClickAndCloseDialog<PelnoBex.BaseServices.AboutUs.AboutUsForm>(ButtonOf(button)));
		}

		[Fact]
		public void ErrorListButtonAsksTheWizardForTheErrorList()
		{
			CATErrorListButton button = Place(new CATErrorListButton(Node(""), m_Wizard));

			ButtonOf(button).PerformClick();

			Assert.Equal(1, m_Orchestrator.ErrorListShown);
		}

		[Fact]
		public void RegisterButtonOpensTheRegistrationScreen()
		{
			CATRegisterButton button = Place(new CATRegisterButton(Node(""), m_Wizard));

			Assert.NotNull(ClickAndCloseDialog<PelnoBex.BaseServices.Security.Unregistered>(ButtonOf(button)));
		}

		[Fact]
		public void BalloonHelpButtonShowsCaptionContentAndLink()
		{
			CATBalloonHelpButton button = Place(new CATBalloonHelpButton(
				Node("<Caption>Tables</Caption><Content>Pick the tables to generate.</Content><HelpLink>help/tables.html</HelpLink>"), m_Wizard));

			ButtonOf(button).PerformClick();

			ToolTip balloon = (ToolTip)typeof(CATBalloonHelpButton).GetField("ttBalloonHelp",
				System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(button);
			Assert.True(balloon.IsBalloon);
			Assert.Equal("Tables", balloon.ToolTipTitle);
			Assert.Equal("Pick the tables to generate." + Environment.NewLine + "help/tables.html", balloon.GetToolTip(ButtonOf(button)));
		}

		[Fact]
		public void ButtonsDoNothingInTheWorkbench()
		{
			CATErrorListButton button = new CATErrorListButton(Node(""), m_Wizard);
			button.InWorkBench = true;

			ButtonOf(button).PerformClick();

			Assert.Equal(0, m_Orchestrator.ErrorListShown);
		}

		[Fact]
		public void UserRoleGridEditsTheRoleListParameters()
		{
			ParamCache.GlobalWizardParams.AddCustomParam("EditRoles", "TRUE|Admin");
			ParamCache.GlobalWizardParams.AddCustomParam("ViewRoles", "FALSE|");
			ParamCache.GlobalWizardParams.AddCustomParam("Language", "VB|CS");
			CATUserRoleDataGrid grid = Place(new CATUserRoleDataGrid(Node(""), m_Wizard));

			grid.WizardPageEnter();
			DataGrid dg = (DataGrid)grid.Controls[0];
			System.Data.DataTable roles = (System.Data.DataTable)dg.DataSource;
			Assert.Equal(2, roles.Rows.Count);
			Assert.Equal("EDITROLES", roles.Rows[0]["Attribute"]);

			roles.Rows[0]["Roles"] = "TRUE|Admin|Editor";
			grid.WizardPageLeave();

			Assert.Equal("TRUE|Admin|Editor", ParamCache.GlobalWizardParams.FindCustomParam("EditRoles"));
			Assert.Equal("VB|CS", ParamCache.GlobalWizardParams.FindCustomParam("Language"));
		}
	}
}
