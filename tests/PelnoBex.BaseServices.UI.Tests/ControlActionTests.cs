/*
 * Each wizard control is built the way a running wizard builds it: Node assembles the control's
 * XML, the matching handler's CreateControl turns it into a control, Place puts it on a shown host
 * form, and the test clicks its inner button. Each test instance gets its own
 * RecordingOrchestrator and BaseWizard, with the shared parameter cache reset first. A click that
 * opens a modal dialog does not return until that dialog closes. So a WinForms timer finds the
 * dialog while it is open and then closes it or fills it in.
 */
using System;
using System.IO;
using System.Xml;
using System.Windows.Forms;
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using Xunit;
using TextResource = PelnoBex.MagicLibrary.TextResource;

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
			/// <summary>
			/// ShowErrorList only increments this count, so a test can check how many error-list
			/// requests reached the orchestrator without any list being shown.
			/// </summary>
			public int ErrorListShown;
			public override void ShowErrorList() { ErrorListShown++; }
		}

		private readonly RecordingOrchestrator m_Orchestrator = new RecordingOrchestrator();
		private readonly BaseWizard m_Wizard;
		private readonly Form m_Host = new Form();
		private const string Parent = "WizardTest";

		public ControlActionTests()
		{
			// ParamCache is static and shared between tests, so it is reset before the wizard is
			// built and before any test adds its own parameters.
			ParamCache.GlobalWizardParams.Init();
			m_Wizard = new BaseWizard(null, m_Orchestrator, Parent);
			// The wizard receives the orchestrator in its constructor, and the orchestrator is
			// given the wizard here, so the two are linked before any control is created.
			m_Orchestrator.frmWizard = m_Wizard;
		}

		public void Dispose()
		{
			m_Host.Dispose();
			m_Wizard.Dispose();
		}

		/// <summary>
		/// One control node as the wizard XML holds it. (FormHandler's own file load stops at the
		/// hidden pool in XMLXSDWrapper, so the controls are built by their handlers.)
		/// </summary>
		private static XmlNode Node(string controlType, string body)
		{
			XmlDocument doc = new XmlDocument();
			// Every node gets the text Go and a 120 by 23 size. The body argument adds the
			// control's own children, such as Name or Caption, and must be well-formed XML or
			// LoadXml throws.
			doc.LoadXml("<" + TextResource.Co_ControlXMLNode + "><" + Constants.cCONTROLTYPE + ">" + controlType + "</" + Constants.cCONTROLTYPE + ">"
				+ "<Text>Go</Text><Width>120</Width><Height>23</Height>" + body + "</" + TextResource.Co_ControlXMLNode + ">");
			return doc.DocumentElement;
		}

		/// <summary>
		/// Puts a control the handler created on a shown form, as a wizard page holds it.
		/// </summary>
		private T Place<T>(T control) where T : Control
		{
			m_Host.Controls.Add(control);
			// Showing the host and pumping messages lets the control's handle and layout be
			// created before a test clicks it.
			m_Host.Show();
			Application.DoEvents();
			return control;
		}

		private static Button ButtonOf(Control control)
		{
			// The handler-built controls hold their button as their first child; a different first
			// child makes this cast throw InvalidCastException.
			return (Button)control.Controls[0];
		}

		/// <summary>
		/// Clicks and closes the first modal form of type T the click opens; returns that form.
		/// </summary>
		private static T ClickAndCloseDialog<T>(Button button) where T : Form
		{
			T seen = null;
			// While the modal dialog is open, its message loop keeps firing this timer, and that
			// is how the dialog is found while PerformClick is still blocked.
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
						// Closing the dialog ends its modal loop so that PerformClick returns. The
						// timer is stopped first so that it does not fire again.
						form.Close();
						return;
					}
				}
			};
			timer.Start();
			button.PerformClick();
			timer.Stop();
			timer.Dispose();
			// The result is null when no T was open at any tick before the click returned.
			return seen;
		}

		[Fact]
		public void AboutUsButtonOpensTheAboutBox()
		{
			// The About text is read from the assembly by a name built from these two settings.
			ParamCache.GlobalWizardParams.AddCustomParam("SetupExecutablePath", "");
			// The namespace value ends in the directory separator, for example "Resources/" on
			// Linux.
			ParamCache.GlobalWizardParams.AddCustomParam("PelnoBex-Namespace", "Resources" + Path.DirectorySeparatorChar);
			CATAboutUsButton button = Place(new CATAboutUsButtonControlHandler(m_Wizard, Node(Constants.cCATABOUTUSBUTTON, "<Name>btnAbout</Name>"), Parent).CreateControl());
			Assert.Equal("btnAbout", button.Name);
			Assert.Equal("Go", ButtonOf(button).Text);

			Assert.NotNull(ClickAndCloseDialog<PelnoBex.BaseServices.AboutUs.AboutUsForm>(ButtonOf(button)));
		}

		[Fact]
		public void ErrorListButtonAsksTheWizardForTheErrorList()
		{
			CATErrorListButton button = Place(new CATErrorListButtonControlHandler(m_Wizard, Node(Constants.cCATERRORLISTBUTTON, ""), Parent).CreateControl());

			ButtonOf(button).PerformClick();

			Assert.Equal(1, m_Orchestrator.ErrorListShown);
		}

		[Fact]
		public void RegisterButtonOpensTheRegistrationScreen()
		{
			CATRegisterButton button = Place(new CATRegisterButtonControlHandler(m_Wizard, Node(Constants.cCATREGISTERBUTTON, ""), Parent).CreateControl());

			Assert.NotNull(ClickAndCloseDialog<PelnoBex.BaseServices.Security.Unregistered>(ButtonOf(button)));
		}

		[Fact]
		public void BalloonHelpButtonShowsCaptionContentAndLink()
		{
			CATBalloonHelpButton button = Place(new CATBalloonHelpButtonControlHandler(m_Wizard, Node(Constants.cCATBALLOONHELPBUTTON,
				"<Caption>Tables</Caption><Content>Pick the tables to generate.</Content><HelpLink>help/tables.html</HelpLink>"), Parent).CreateControl());

			ButtonOf(button).PerformClick();

			// The tooltip is private, so reflection reads the ttBalloonHelp field; renaming that
			// field breaks this test.
			ToolTip balloon = (ToolTip)typeof(CATBalloonHelpButton).GetField("ttBalloonHelp",
				System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(button);
			Assert.True(balloon.IsBalloon);
			Assert.Equal("Tables", balloon.ToolTipTitle);
			// The content and the link are joined by a newline into one tooltip text.
			Assert.Equal("Pick the tables to generate." + Environment.NewLine + "help/tables.html", balloon.GetToolTip(ButtonOf(button)));
		}

		[Fact]
		public void GlobalSettingsButtonEditsTheSettingsInItsDialog()
		{
			ParamCache.GlobalWizardParams.AddCustomParam("MaxProperties", "10");
			CATGlobalSettingsButton button = Place(new CATGlobalSettingsButtonControlHandler(m_Wizard,
				Node(BestPractices.CATGlobalSettingsButtonControl, ""), Parent).CreateControl());

			// The value is changed in the dialog's grid, then OK.
			Timer timer = new Timer();
			timer.Interval = 200;
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					if (!(form is PelnoBex.BaseServices.Dialogs.GlobalSettingsForm)) continue;
					timer.Stop();
					System.Data.DataTable settings = (System.Data.DataTable)((DataGrid)form.Controls["dgSettings"]).DataSource;
					// The dialog's grid lists the setting's name in upper case, so the row is
					// found as MAXPROPERTIES even though the parameter was added as MaxProperties.
					settings.Select("Name = 'MAXPROPERTIES'")[0]["Value"] = "25";
					((Button)form.AcceptButton).PerformClick();
					return;
				}
			};
			timer.Start();
			ButtonOf(button).PerformClick();
			timer.Dispose();

			// Pressing OK writes the edited grid value back into the parameter under its original
			// name.
			Assert.Equal("25", ParamCache.GlobalWizardParams.FindCustomParam("MaxProperties"));
		}

		[Fact]
		public void ButtonsDoNothingInTheWorkbench()
		{
			XmlDocument doc = new XmlDocument();
			doc.LoadXml("<Control />");
			CATErrorListButton button = new CATErrorListButton(doc.DocumentElement, m_Wizard);
			// A button built directly, with InWorkBench set, ignores the click, so the counter
			// stays at zero.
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
			CATUserRoleDataGrid grid = Place(new CATUserRoleDataGridControlHandler(m_Wizard, Node(CGGlobals.ControlType_UserRoleDataGrid(), ""), Parent).CreateControl());

			grid.WizardPageEnter();
			DataGrid dg = (DataGrid)grid.Controls[0];
			System.Data.DataTable roles = (System.Data.DataTable)dg.DataSource;
			// Only the two role parameters become rows; Language is left out even though its value
			// is pipe-separated too.
			Assert.Equal(2, roles.Rows.Count);
			Assert.Equal("EDITROLES", roles.Rows[0]["Attribute"]);

			roles.Rows[0]["Roles"] = "TRUE|Admin|Editor";
			// Leaving the page writes the edited Roles cell back to EditRoles and leaves Language
			// unchanged.
			grid.WizardPageLeave();

			Assert.Equal("TRUE|Admin|Editor", ParamCache.GlobalWizardParams.FindCustomParam("EditRoles"));
			Assert.Equal("VB|CS", ParamCache.GlobalWizardParams.FindCustomParam("Language"));
		}
	}
}
