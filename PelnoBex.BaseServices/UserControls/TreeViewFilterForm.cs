/*
 * Builds a dialog with three rows: connection, schema and table. Each row has a match-type list
 * and a name box. The constructor does its work in order: it keeps the caller's criteria object,
 * builds the controls, collects the distinct names of every ADOTableTreeNode at any depth of the
 * tree, and then sets the lists from the current criteria. The OK handler copies the six choices
 * back into that same object; Cancel writes nothing.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using PelnoBex.BaseServices.SchemaReader;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Dialog of the table tree's Filters button: one filter each for connection, schema and
	/// table name. OK writes the choice into the criteria the caller passed; Cancel leaves them.
	/// </summary>
	public class TreeViewFilterForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// How a name is compared with the filter text.
		/// </summary>
		public enum FilterType
		{
			ShowAll,
			ExactMatch,
			StartsWith,
			Contains,
			EndsWith
		}

		/// <summary>
		/// The three filters; shared with the caller, so OK changes the caller's copy.
		/// </summary>
		public class FilterCriteria
		{
			public FilterType ft_conn;
			public string conn;
			public FilterType ft_schema;
			public string schema;
			public FilterType ft_tab;
			public string tab;
		}

		private FilterCriteria m_Criteria;
		private ComboBox cmbConnType;
		private ComboBox cmbConn;
		private ComboBox cmbSchemaType;
		private ComboBox cmbSchema;
		private ComboBox cmbTabType;
		private ComboBox cmbTab;
		private Button btnOK;
		private Button btnCancel;

		/// <summary>
		/// Only the reference passed in is kept, so OK changes the caller's object in place.
		/// Criteria must not be null. Each FilterType value must lie in 0..4, or setting
		/// SelectedIndex throws.
		/// </summary>
		public TreeViewFilterForm(TreeView tvwTables, ref FilterCriteria Criteria)
		{
			m_Criteria = Criteria;
			InitializeComponent();

			// The names in the tree are offered in the text lists.
			ArrayList arrConn = new ArrayList();
			ArrayList arrSchema = new ArrayList();
			ArrayList arrTab = new ArrayList();
			CollectNames(tvwTables.Nodes, arrConn, arrSchema, arrTab);
			cmbConn.Items.AddRange(arrConn.ToArray());
			cmbSchema.Items.AddRange(arrSchema.ToArray());
			cmbTab.Items.AddRange(arrTab.ToArray());

			cmbConnType.SelectedIndex = (int)Criteria.ft_conn;
			cmbConn.Text = Criteria.conn;
			cmbSchemaType.SelectedIndex = (int)Criteria.ft_schema;
			cmbSchema.Text = Criteria.schema;
			cmbTabType.SelectedIndex = (int)Criteria.ft_tab;
			cmbTab.Text = Criteria.tab;
		}

		private void CollectNames(TreeNodeCollection Nodes, ArrayList arrConn, ArrayList arrSchema, ArrayList arrTab)
		{
			// Child nodes of every node are searched, table nodes included. Contains skips names
			// already seen, so each list keeps its names in first-seen order.
			foreach (TreeNode node in Nodes)
			{
				if (node is ADOTableTreeNode)
				{
					ADOTableTreeNode tablenode = (ADOTableTreeNode)node;
					if (!arrConn.Contains(tablenode.ConnectionName)) arrConn.Add(tablenode.ConnectionName);
					if (!arrSchema.Contains(tablenode.SchemaName)) arrSchema.Add(tablenode.SchemaName);
					if (!arrTab.Contains(tablenode.TableName)) arrTab.Add(tablenode.TableName);
				}
				CollectNames(node.Nodes, arrConn, arrSchema, arrTab);
			}
		}

		private void InitializeComponent()
		{
			this.cmbConnType = NewTypeBox(16);
			this.cmbConn = NewTextBox(16);
			this.cmbSchemaType = NewTypeBox(48);
			this.cmbSchema = NewTextBox(48);
			this.cmbTabType = NewTypeBox(80);
			this.cmbTab = NewTextBox(80);
			this.btnOK = new Button();
			this.btnCancel = new Button();
			this.SuspendLayout();

			this.btnOK.Location = new System.Drawing.Point(232, 120);
			this.btnOK.Name = "btnOK";
			this.btnOK.Text = "OK";
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Click += new EventHandler(this.btnOK_Click);
			this.btnCancel.Location = new System.Drawing.Point(316, 120);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Text = "Cancel";
			this.btnCancel.DialogResult = DialogResult.Cancel;

			AddRow("Connection", 16, this.cmbConnType, this.cmbConn);
			AddRow("Schema", 48, this.cmbSchemaType, this.cmbSchema);
			AddRow("Table", 80, this.cmbTabType, this.cmbTab);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(404, 156);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "TreeViewFilterForm";
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Filters";
			this.ResumeLayout(false);
		}

		private ComboBox NewTypeBox(int Top)
		{
			ComboBox cmb = new ComboBox();
			cmb.DropDownStyle = ComboBoxStyle.DropDownList;
			// The items are the enum names in declaration order, so an item's index equals its
			// FilterType value. The constructor and the OK handler cast between the two on that
			// basis; reordering one without the other breaks it. For example, index 2 is
			// StartsWith.
			cmb.Items.AddRange(Enum.GetNames(typeof(FilterType)));
			cmb.Location = new System.Drawing.Point(88, Top);
			cmb.Size = new System.Drawing.Size(104, 21);
			return cmb;
		}

		private ComboBox NewTextBox(int Top)
		{
			// The name boxes keep the default drop-down style, so the user may type any text, not
			// only a listed name.
			ComboBox cmb = new ComboBox();
			cmb.Location = new System.Drawing.Point(200, Top);
			cmb.Size = new System.Drawing.Size(192, 21);
			return cmb;
		}

		private void AddRow(string Caption, int Top, ComboBox cmbType, ComboBox cmbText)
		{
			Label lbl = new Label();
			lbl.Text = Caption;
			lbl.Location = new System.Drawing.Point(12, Top + 3);
			lbl.Size = new System.Drawing.Size(72, 16);
			this.Controls.Add(lbl);
			this.Controls.Add(cmbType);
			this.Controls.Add(cmbText);
		}

		/// <summary>
		/// The dialog closes through the button's DialogResult; this handler only copies the
		/// choices.
		/// </summary>
		private void btnOK_Click(object sender, EventArgs e)
		{
			m_Criteria.ft_conn = (FilterType)cmbConnType.SelectedIndex;
			m_Criteria.conn = cmbConn.Text;
			m_Criteria.ft_schema = (FilterType)cmbSchemaType.SelectedIndex;
			m_Criteria.schema = cmbSchema.Text;
			m_Criteria.ft_tab = (FilterType)cmbTabType.SelectedIndex;
			m_Criteria.tab = cmbTab.Text;
		}
	}
}
