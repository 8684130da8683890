/*
 * Tests BaseWizard paging on a three-page wizard whose controls the control handlers build from
 * XML nodes, which small string helpers compose. ShowWizard creates the orchestrator and the
 * wizard, links them both ways, adds the pages in order and shows the form. The wizard is kept in
 * a field so Dispose can release it when a test leaves it open. Click finds a navigation button by
 * its caption with a recursive search of the wizard's control tree, clicks it and pumps messages.
 * The tests cover page indexes, skipping a disabled page, one-based page numbers, tagged values
 * stored on Next and an XML event that calls a wizard method by name.
 */
using System;
using System.Windows.Forms;
using System.Xml;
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
	/// The wizard form paging pages whose controls the control handlers build from XML nodes.
	/// FormHandler itself stops here: it loads its file through XMLXSDWrapper.LoadXMLDOM, which
	/// reads the hidden pool R, and the page nodes are read through Constants.my.
	/// </summary>
	public class WizardPagingTests : IDisposable
	{
		private const string Parent = "WizardTest";
		private BaseWizard m_Wizard;

		public void Dispose()
		{
			// Skips the call when ShowWizard never ran or when the wizard is already disposed, as
			// it may be after Cancel.
			if (m_Wizard != null && !m_Wizard.IsDisposed) m_Wizard.Dispose();
		}

		#region XML in the wizard's vocabulary

		private static string Element(string name, string value)
		{
			// The text is joined without escaping, so value must already be valid XML; ShowWizard
			// nests whole control nodes this way.
			return "<" + name + ">" + value + "</" + name + ">";
		}

		/// <summary>
		/// One control node as the wizard XML holds it.
		/// </summary>
		private static XmlNode Control(string type, string body)
		{
			XmlDocument doc = new XmlDocument();
			// The control type element comes first inside the control root, followed by body; the
			// root element is returned.
			doc.LoadXml(Element(TextResource.Co_ControlXMLNode, Element(Constants.cCONTROLTYPE, type) + body));
			return doc.DocumentElement;
		}

		private static string Named(string name, string tag)
		{
			// The tag is the key under which the control's value is stored as a custom parameter,
			// as the Next test checks with OVERWRITE and LANGUAGE.
			return Element(CGGlobals.Name(), name) + Element(CGGlobals.Tag(), tag);
		}

		#endregion

		/// <summary>
		/// A shown wizard of three pages built by the control handlers: options (label, check box,
		/// combo box), roles (group box holding two radio buttons) and an empty last page.
		/// </summary>
		private BaseWizard ShowWizard()
		{
			BaseOrchestrator orchestrator = new BaseOrchestrator();
			m_Wizard = new BaseWizard(null, orchestrator, Parent);
			orchestrator.frmWizard = m_Wizard;

			WizardPage options = Page("pageOptions");
			options.Controls.Add(new LabelControlHandler(m_Wizard,
				Control(CGGlobals.ControlType_Label(), Element(CGGlobals.Text(), "Options")), Parent).CreateControl());
			options.Controls.Add(new CheckBoxControlHandler(m_Wizard,
				Control(BestPractices.CheckBoxControl, Named("chkOverwrite", "OVERWRITE") + Element(CGGlobals.Checked(), "False")), Parent).CreateControl());
			options.Controls.Add(new ComboBoxControlHandler(m_Wizard,
				Control(BestPractices.ComboBoxControl, Named("cboLanguage", "LANGUAGE")
					+ Element(BestPractices.ComboBoxControlItemTagName + Constants.cATTRIBUTES, Element("Item", "CSharp") + Element("Item", "VB"))), Parent).CreateControl());

			WizardPage roles = Page("pageRoles");
			roles.Controls.Add(new GroupBoxControlHandler(m_Wizard,
				Control(CGGlobals.ControlType_GroupBox(), Named("grpRoles", "") + Element(CGGlobals.Child_Node(),
					Control(CGGlobals.ControlType_RadioButton(), Named("rdoAdmin", "ADMIN")).OuterXml
					+ Control(CGGlobals.ControlType_RadioButton(), Named("rdoUser", "USER")).OuterXml)), Parent).CreateControl());

			// Added in this order, the pages take index 0 for options, 1 for roles and 2 for
			// finish, and the tests assert these indexes.
			m_Wizard.Wizard.WizardPages.Add(options);
			m_Wizard.Wizard.WizardPages.Add(roles);
			m_Wizard.Wizard.WizardPages.Add(Page("pageFinish"));
			m_Wizard.Show();
			Application.DoEvents();
			return m_Wizard;
		}

		private static WizardPage Page(string name)
		{
			WizardPage page = new WizardPage();
			page.Name = name;
			page.Title = name;
			return page;
		}

		private static Button WizardButton(Control parent, string text)
		{
			// Searches depth first, testing each child before its descendants, so the first
			// matching button in tree order is returned; null when none matches.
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
			// A caption that matches no button gives null, and the call then throws
			// NullReferenceException.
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
			// Leaving the page should store Checked as "True" and index 1 as "VB" under the two
			// tags.
			Click("Next >");

			Assert.Equal(1, wizard.Wizard.SelectedIndex);
			Assert.True(wizard.Wizard.WizardPages[1].Visible);
			Assert.Equal("True", ParamCache.GlobalWizardParams.FindCustomParam("OVERWRITE"));
			Assert.Equal("VB", ParamCache.GlobalWizardParams.FindCustomParam("LANGUAGE"));

			Click("< Back");
			Assert.Equal(0, wizard.Wizard.SelectedIndex);

			Click("Cancel");
			// Either outcome counts as the wizard being closed.
			Assert.True(wizard.IsDisposed || !wizard.Visible);
		}

		[Fact]
		public void NextSkipsADisabledPage()
		{
			BaseWizard wizard = ShowWizard();
			// With index 1 disabled, one Next should go from index 0 straight to index 2.
			wizard.SetWizardPageEnabled("pageRoles", false);

			Click("Next >");

			Assert.Equal(2, wizard.Wizard.SelectedIndex);
		}

		[Fact]
		public void SetWizardPageCountsPagesFromOne()
		{
			BaseWizard wizard = ShowWizard();

			// The argument is a page number counted from one, so 3 selects index 2 and 1 selects
			// index 0.
			wizard.SetWizardPage(3);
			Assert.Equal(2, wizard.Wizard.SelectedIndex);
			wizard.SetWizardPage(1);
			Assert.Equal(0, wizard.Wizard.SelectedIndex);
		}

		[Fact]
		public void ControlEventRunsTheNamedWizardMethod()
		{
			// An event element that binds onpageenter to the wizard method SetLastWizardPage; the
			// check box is never added to a page, and only its enter call runs.
			string events = Element(Constants.cEVENT, Element(Constants.cEVENTTYPE,
				Element(WizardConstants.EVENTNAME, "onpageenter") + Element(WizardConstants.METHODNAME, "SetLastWizardPage")));
			BaseWizard wizard = ShowWizard();
			PelnoBex.BaseServices.UserControls.CATCheckBox jump = new CheckBoxControlHandler(wizard,
				Control(BestPractices.CheckBoxControl, Named("chkJump", "") + events), Parent).CreateControl();

			jump.WizardPageEnter();

			// The last of the three pages has index 2.
			Assert.Equal(2, wizard.Wizard.SelectedIndex);
		}
	}
}
