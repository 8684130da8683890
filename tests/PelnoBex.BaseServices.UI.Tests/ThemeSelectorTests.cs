/*
 * Tests the theme selection control, built by its control handler from a small XML control node
 * and hosted on a shown form. The constructor resets the global wizard parameters, links a wizard
 * and an orchestrator in both directions, builds the control and pumps messages before any test
 * runs. Dispose releases the host form and then the wizard. One test narrows the icon list through
 * the palette combo box. The other selects an item between page enter and page leave, then reads
 * the stored custom parameters back from the global cache.
 */
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using Xunit;
using TextResource = PelnoBex.MagicLibrary.TextResource;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The theme page: its image list comes from the form's resources; the palette filter narrows
	/// the list and the chosen theme's palette and group are stored when the page is left.
	/// </summary>
	public class ThemeSelectorTests : System.IDisposable
	{
		private readonly BaseWizard m_Wizard;
		private readonly Form m_Host = new Form();
		private readonly CATThemeSelector m_Selector;

		public ThemeSelectorTests()
		{
			ParamCache.GlobalWizardParams.Init();
			BaseOrchestrator orchestrator = new BaseOrchestrator();
			m_Wizard = new BaseWizard(null, orchestrator, "WizardTest");
			orchestrator.frmWizard = m_Wizard;
			XmlDocument doc = new XmlDocument();
			doc.LoadXml("<" + TextResource.Co_ControlXMLNode + "><" + Constants.cCONTROLTYPE + ">" + Constants.cTHEMESELECTORCONTROL + "</" + Constants.cCONTROLTYPE + ">"
				+ "<Width>637</Width><Height>257</Height></" + TextResource.Co_ControlXMLNode + ">");
			m_Selector = new CATThemeSelectorControlHandler(m_Wizard, doc.DocumentElement, "WizardTest").CreateControl();
			m_Host.Controls.Add(m_Selector);
			m_Host.Show();
			// Pumps pending messages so the shown form finishes creating and laying out the
			// control before a test counts its list items.
			Application.DoEvents();
		}

		public void Dispose()
		{
			m_Host.Dispose();
			m_Wizard.Dispose();
		}

		private ListView Themes { get { return (ListView)m_Selector.Controls["lvIcons"]; } }

		[Fact]
		public void PaletteFilterShowsOnlyThatPalettesThemes()
		{
			Assert.Equal(42, Themes.Items.Count);

			((ComboBox)m_Selector.Controls["cmbSeeFromPal"]).SelectedItem = "PowerPoint";

			Assert.Equal(4, Themes.Items.Count);
			Assert.Equal("PowerPointRed", Themes.Items[0].Text);
		}

		[Fact]
		public void TheChosenThemeIsStoredOnLeavingThePage()
		{
			m_Selector.WizardPageEnter();
			foreach (ListViewItem item in Themes.Items)
			{
				// Selection is by item text, so it stays correct whatever position the theme holds
				// in the list.
				if (item.Text == "PowerPointDarkBlue") item.Selected = true;
			}

			m_Selector.WizardPageLeave();

			Assert.Equal("2", ParamCache.GlobalWizardParams.FindCustomParam("BkgPalette"));
			Assert.Equal("dark", ParamCache.GlobalWizardParams.FindCustomParam("IcoGroup"));
		}
	}
}
