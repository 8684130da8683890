using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.SchemaReader;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using Xunit;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The table tree page: loading the schema tree on the first page entry and the Filters
	/// dialog narrowing the shown tables. The tree is made as its handler's CreateControl makes it
	/// (the handler itself reads its control type from the hidden pool Constants.my).
	/// </summary>
	public class TableTreeTests : System.IDisposable
	{
		/// <summary>
		/// An orchestrator whose schema tree is one connection with three tables and a second
		/// connection with one; it counts the tree loads.
		/// </summary>
		private class SchemaOrchestrator : BaseOrchestrator
		{
			public int TreeLoads;
			public override void LoadItemTreeView(ref TreeView tvwTables)
			{
				TreeLoads++;
				TreeNode conn = new TreeNode("Shop");
				conn.Nodes.Add(new ADOTableTreeNode("Shop", "dbo", "Orders", "TABLE", true));
				conn.Nodes.Add(new ADOTableTreeNode("Shop", "dbo", "OrderLines", "TABLE", true));
				conn.Nodes.Add(new ADOTableTreeNode("Shop", "dbo", "Customers", "TABLE", true));
				tvwTables.Nodes.Add(conn);
				TreeNode store = new TreeNode("Store");
				store.Nodes.Add(new ADOTableTreeNode("Store", "dbo", "Stock", "TABLE", true));
				tvwTables.Nodes.Add(store);
			}
		}

		private readonly SchemaOrchestrator m_Orchestrator = new SchemaOrchestrator();
		private readonly BaseWizard m_Wizard;
		private readonly Form m_Host = new Form();
		private readonly CATTreeView m_Tree;

		public TableTreeTests()
		{
			ParamCache.GlobalWizardParams.Init();
			m_Wizard = new BaseWizard(null, m_Orchestrator, "WizardTest");
			m_Orchestrator.frmWizard = m_Wizard;
			XmlDocument doc = new XmlDocument();
			doc.LoadXml("<Control />");
			m_Tree = new CATTreeView(doc.DocumentElement, m_Wizard);
			m_Tree.InWorkBench = false;
			m_Tree.Size = new System.Drawing.Size(655, 331);
			m_Host.Controls.Add(m_Tree);
			m_Host.Show();
			Application.DoEvents();
		}

		public void Dispose()
		{
			m_Host.Dispose();
			m_Wizard.Dispose();
		}

		private TreeView Shown { get { return (TreeView)m_Tree.Controls["trvTableSchema"]; } }

		[Fact]
		public void TheSchemaTreeIsLoadedOnTheFirstEntryOnly()
		{
			m_Tree.WizardPageEnter();
			Assert.Equal(3, Shown.Nodes[0].Nodes.Count);
			Assert.False(m_Tree.Controls["chkCheckAll"].Visible);

			m_Tree.WizardPageLeave();
			m_Tree.WizardPageEnter();

			Assert.Equal(1, m_Orchestrator.TreeLoads);
			Assert.True(m_Tree.Controls["chkCheckAll"].Visible);
		}

		[Fact]
		public void FiltersDialogShowsOnlyTheMatchingTables()
		{
			m_Tree.WizardPageEnter();

			// The dialog is filled as a user would: table names starting with "Order", then OK.
			Timer timer = new Timer();
			timer.Interval = 200;
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					if (!(form is TreeViewFilterForm)) continue;
					timer.Stop();
					ComboBox tableType = null, tableText = null;
					foreach (Control child in form.Controls)
					{
						if (child is ComboBox && child.Top == 80)
						{
							if (((ComboBox)child).DropDownStyle == ComboBoxStyle.DropDownList) tableType = (ComboBox)child;
							else tableText = (ComboBox)child;
						}
					}
					tableType.SelectedIndex = (int)TreeViewFilterForm.FilterType.StartsWith;
					tableText.Text = "order";
					((Button)form.AcceptButton).PerformClick();
					return;
				}
			};
			timer.Start();
			((Button)m_Tree.Controls["btnFilters"]).PerformClick();
			timer.Dispose();

			TreeNodeCollection tables = Shown.Nodes[0].Nodes;
			Assert.Equal(2, tables.Count);
			Assert.Equal("Orders", tables[0].Text);
			Assert.Equal("OrderLines", tables[1].Text);
		}

		[Fact]
		public void NextTakesTablesCheckedOnlyUnderTheSecondConnection()
		{
			m_Tree.WizardPageEnter();
			Shown.Nodes[0].Checked = false;

			// A refusal shows a message box; it is recorded and closed so that the click returns.
			bool refused = false;
			Timer timer = new Timer();
			timer.Interval = 200;
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					if (form.Text != "Cat Wizard") continue;
					refused = true;
					form.Close();
					return;
				}
			};
			timer.Start();
			m_Tree.OnNextClick();
			timer.Dispose();

			Assert.False(refused);
			Assert.True(m_Tree.Controls["pgbReadSchema"].Visible);
		}
	}
}
