using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Crownwood.Magic.Controls;
using PelnoBex.BaseServices.BaseClasses;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.WizardForm;
using Xunit;
using TextResource = PelnoBex.MagicLibrary.TextResource;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The wizard form paging pages whose controls FormHandler builds from XML. The pages
	/// themselves are made here: the wizard's own page nodes are read through Constants.my, a
	/// hidden pool, so WizardPageControlHandler stops there.
	/// </summary>
	public class WizardPagingTests : IDisposable
	{
		private const string Parent = "WizardTest";
		private readonly string m_Folder;
		private BaseWizard m_Wizard;

		public WizardPagingTests()
		{
			m_Folder = Path.Combine(Path.GetTempPath(), "wizard-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(m_Folder);
		}

		public void Dispose()
		{
			if (m_Wizard != null && !m_Wizard.IsDisposed) m_Wizard.Dispose();
			Directory.Delete(m_Folder, true);
		}

		#region XML in the wizard's vocabulary

		private static string Element(string name, string value)
		{
			return "<" + name + ">" + value + "</" + name + ">";
		}

		private static string Control(string type, string body)
		{
			return Element(TextResource.Co_ControlXMLNode, Element(Constants.cCONTROLTYPE, type) + body);
		}

		private string WriteControls(string fileName, string controls)
		{
			string path = Path.Combine(m_Folder, fileName);
			File.WriteAllText(path, Element("Wizard", Element(TextResource.Co_XMLControlsNode, controls)), Encoding.UTF8);
			return path;
		}

		private string OptionsPage()
		{
			return WriteControls("options.xml",
				Control(CGGlobals.ControlType_Label(), Element(CGGlobals.Name(), "lblIntro") + Element(CGGlobals.Text(), "Options"))
				+ Control(BestPractices.CheckBoxControl, Element(CGGlobals.Name(), "chkOverwrite") + Element(CGGlobals.Tag(), "OVERWRITE")
					+ Element(CGGlobals.Checked(), "False") + Element(CGGlobals.Text(), "Overwrite"))
				+ Control(BestPractices.ComboBoxControl, Element(CGGlobals.Name(), "cboLanguage") + Element(CGGlobals.Tag(), "LANGUAGE")
					+ Element(BestPractices.ComboBoxControlItemTagName + Constants.cATTRIBUTES, Element("Item", "CSharp") + Element("Item", "VB"))));
		}

		private string RolesPage()
		{
			return WriteControls("roles.xml",
				Control(CGGlobals.ControlType_GroupBox(), Element(CGGlobals.Name(), "grpRoles")
					+ Element(CGGlobals.Child_Node(),
						Control(CGGlobals.ControlType_RadioButton(), Element(CGGlobals.Name(), "rdoAdmin") + Element(CGGlobals.Tag(), "ADMIN"))
						+ Control(CGGlobals.ControlType_RadioButton(), Element(CGGlobals.Name(), "rdoUser") + Element(CGGlobals.Tag(), "USER")))));
		}

		#endregion

		private WizardPage Page(string name, string controlsFile)
		{
			WizardPage page = new WizardPage();
			page.Name = name;
			page.Title = name;
			if (controlsFile != null)
			{
				new FormHandler(m_Wizard, page, controlsFile, Parent);
			}
			return page;
		}

		/// <summary>
		/// A shown wizard of three pages: options (check box, combo box), roles (group box with
		/// radio buttons) and an empty last page.
		/// </summary>
		private BaseWizard ShowWizard()
		{
			BaseOrchestrator orchestrator = new BaseOrchestrator();
			m_Wizard = new BaseWizard(null, orchestrator, Parent);
			orchestrator.frmWizard = m_Wizard;
			m_Wizard.Wizard.WizardPages.Add(Page("pageOptions", OptionsPage()));
			m_Wizard.Wizard.WizardPages.Add(Page("pageRoles", RolesPage()));
			m_Wizard.Wizard.WizardPages.Add(Page("pageFinish", null));
			m_Wizard.Show();
			Application.DoEvents();
			return m_Wizard;
		}

		private static Button WizardButton(Control parent, string text)
		{
			foreach (Control child in parent.Controls)
			{
				if (child is Button && child.Text == text) return (Button)child;
				Button found = WizardButton(child, text);
				if (found != null) return found;
			}
			return null;
		}

		private void Click(string text)
		{
			WizardButton(m_Wizard.Wizard, text).PerformClick();
			Application.DoEvents();
		}

		[Fact]
		public void NextStoresTheTaggedValuesAndMovesOn_BackReturns_CancelCloses()
		{
			BaseWizard wizard = ShowWizard();
			Assert.Equal(0, wizard.Wizard.SelectedIndex);
			Assert.IsType<PelnoBex.BaseServices.UserControls.CATCheckBox>(wizard.FindControlByName("chkOverwrite"));
			Assert.NotNull(wizard.FindControlByName("rdoUser"));

			((CheckBox)wizard.FindControlByName("chkOverwrite")).Checked = true;
			((ComboBox)wizard.FindControlByName("cboLanguage")).SelectedIndex = 1;
			Click("Next >");

			Assert.Equal(1, wizard.Wizard.SelectedIndex);
			Assert.True(wizard.Wizard.WizardPages[1].Visible);
			Assert.Equal("True", ParamCache.GlobalWizardParams.FindCustomParam("OVERWRITE"));
			Assert.Equal("VB", ParamCache.GlobalWizardParams.FindCustomParam("LANGUAGE"));

			Click("< Back");
			Assert.Equal(0, wizard.Wizard.SelectedIndex);

			Click("Cancel");
			Assert.True(wizard.IsDisposed || !wizard.Visible);
		}

		[Fact]
		public void NextSkipsADisabledPage()
		{
			BaseWizard wizard = ShowWizard();
			wizard.SetWizardPageEnabled("pageRoles", false);

			Click("Next >");

			Assert.Equal(2, wizard.Wizard.SelectedIndex);
		}

		[Fact]
		public void SetWizardPageCountsPagesFromOne()
		{
			BaseWizard wizard = ShowWizard();

			wizard.SetWizardPage(3);
			Assert.Equal(2, wizard.Wizard.SelectedIndex);
			wizard.SetWizardPage(1);
			Assert.Equal(0, wizard.Wizard.SelectedIndex);
		}

		[Fact]
		public void ControlEventRunsTheNamedWizardMethod()
		{
			string events = Element(Constants.cEVENT, Element(Constants.cEVENTTYPE,
				Element(WizardConstants.EVENTNAME, "onpageenter") + Element(WizardConstants.METHODNAME, "SetLastWizardPage")));
			string file = WriteControls("events.xml",
				Control(BestPractices.CheckBoxControl, Element(CGGlobals.Name(), "chkJump") + Element(CGGlobals.Text(), "Jump") + events));
			BaseWizard wizard = ShowWizard();
			Panel host = new Panel();
			new FormHandler(wizard, host, file, Parent);

			((PelnoBex.BaseServices.UserControls.CATCheckBox)host.Controls[0]).WizardPageEnter();

			Assert.Equal(2, wizard.Wizard.SelectedIndex);
		}

		[Fact]
		public void IncludeWithParentTokenOnAFolderWithoutBackslashesStillLoads()
		{
			// The folder has no "\" to climb by, so the included file is looked for beside the
			// main one.
			File.WriteAllText(Path.Combine(m_Folder, "label.xml"),
				Control(CGGlobals.ControlType_Label(), Element(CGGlobals.Name(), "lblIncluded")));
			string main = WriteControls("main.xml",
				"<" + TextResource.Co_Include + " " + TextResource.Co_FileName + "=\"" + TextResource.Co_FilePathObject + "label.xml\" />");
			BaseWizard wizard = ShowWizard();
			Panel host = new Panel();

			new FormHandler(wizard, host, main, Parent);

			Assert.Equal(1, host.Controls.Count);
			Assert.Equal("lblIncluded", host.Controls[0].Name);
		}
	}
}
