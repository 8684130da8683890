/*
 * A dialog showing a copy of a table tree. Picking a table can add its columns and relationships
 * as child nodes, and refills a combo with the editor names for the selected item's type. Edit
 * builds the chosen dialog through CreateEditor and shows it modally. For the entity name and
 * entity role dialogs, non-empty text is written back to the table as a custom parameter.
 * Connection opens ParameterPickerForm.
 */
using System;
using System.Windows.Forms;
using PelnoBex.BaseServices.SchemaReader;
using PelnoBex.SchemaHandler.SchemaHandlerADO;

namespace SchemaDialogs
{
	/// <summary>
	/// The attribute editor: the chosen tables with their columns and relationships; Edit opens
	/// the schema dialog picked for the selected item.
	/// </summary>
	internal class SchemaBrowserForm : Form
	{
		internal const string EntityNameAttribute = "EntityName";
		internal const string EntityRolesAttribute = "EntityRoles";

		private TreeView tvwItems;
		private ComboBox cboEditor;
		private Button btnEdit;
		private Button btnParameters;
		private Button btnClose;
		/// <summary>
		/// When true, AfterSelect adds column and relationship nodes to a table node that has no
		/// children yet.
		/// </summary>
		private bool loadChildren;

		/// <summary>
		/// TableNodes is the table tree of the wizard (connection, tables/views, ADOTableTreeNode);
		/// with LoadChildren a table shows its columns and relationships when selected.
		/// </summary>
		internal SchemaBrowserForm(TreeNodeCollection TableNodes, bool LoadChildren)
		{
			InitializeComponent();
			loadChildren = LoadChildren;
			if (TableNodes != null)
			{
				foreach (TreeNode node in TableNodes)
				{
					// Nodes are copied, so children added later by AfterSelect land only in this
					// form's tree.
					tvwItems.Nodes.Add(CopyNode(node));
				}
			}
		}

		/// <summary>
		/// Recursively copies text and children. A table node is stored whole in the copy's Tag so
		/// SelectedItem can resolve it later; other nodes keep their original Tag. A connection
		/// node with two tables yields three new nodes.
		/// </summary>
		private static TreeNode CopyNode(TreeNode node)
		{
			TreeNode copy = new TreeNode(node.Text);
			copy.Tag = node is ADOTableTreeNode ? node : node.Tag;
			foreach (TreeNode child in node.Nodes)
			{
				copy.Nodes.Add(CopyNode(child));
			}
			return copy;
		}

		private void InitializeComponent()
		{
			this.tvwItems = new TreeView();
			this.cboEditor = new ComboBox();
			this.btnEdit = new Button();
			this.btnParameters = new Button();
			this.btnClose = new Button();
			this.SuspendLayout();
			this.tvwItems.Location = new System.Drawing.Point(8, 8);
			this.tvwItems.Size = new System.Drawing.Size(376, 320);
			this.tvwItems.HideSelection = false;
			this.tvwItems.AfterSelect += new TreeViewEventHandler(this.tvwItems_AfterSelect);
			this.cboEditor.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cboEditor.Location = new System.Drawing.Point(8, 336);
			this.cboEditor.Size = new System.Drawing.Size(216, 21);
			this.btnEdit.Location = new System.Drawing.Point(232, 335);
			this.btnEdit.Size = new System.Drawing.Size(72, 23);
			this.btnEdit.Text = "Edit...";
			this.btnEdit.Click += new EventHandler(this.btnEdit_Click);
			this.btnParameters.Location = new System.Drawing.Point(312, 335);
			this.btnParameters.Size = new System.Drawing.Size(72, 23);
			this.btnParameters.Text = "Connection...";
			this.btnParameters.Click += new EventHandler(this.btnParameters_Click);
			this.btnClose.DialogResult = DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(312, 368);
			this.btnClose.Size = new System.Drawing.Size(72, 23);
			this.btnClose.Text = "Close";
			this.AcceptButton = this.btnEdit;
			this.CancelButton = this.btnClose;
			this.ClientSize = new System.Drawing.Size(392, 400);
			this.Controls.Add(this.tvwItems);
			this.Controls.Add(this.cboEditor);
			this.Controls.Add(this.btnEdit);
			this.Controls.Add(this.btnParameters);
			this.Controls.Add(this.btnClose);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Attributes";
			this.ResumeLayout(false);
		}

		/// <summary>
		/// The selected tree item: an ADOTable, ADOColumn or ADORelationship, else null
		/// </summary>
		internal object SelectedItem
		{
			get
			{
				TreeNode node = tvwItems.SelectedNode;
				if (node == null) return null;
				// Table nodes are looked up in the schema cache on every read rather than stored
				// as an ADOTable.
				if (node.Tag is ADOTableTreeNode) return FindTable((ADOTableTreeNode)node.Tag);
				return node.Tag;
			}
		}

		private static ADOTable FindTable(ADOTableTreeNode node)
		{
			try
			{
				// If the lookup by connection, schema and table name raises
				// IndexOutOfRangeException, the result is null, so SelectedItem is null and no
				// editors are listed.
				return SchemaCache.ADOSchemaReader.Tables[node.ConnectionName, node.SchemaName, node.TableName];
			}
			catch (IndexOutOfRangeException)
			{
				return null;
			}
		}

		/// <summary>
		/// The tree the form shows
		/// </summary>
		internal TreeView Tree
		{
			get { return tvwItems; }
		}

		/// <summary>
		/// The editors offered for an item
		/// </summary>
		internal static string[] EditorsFor(object item)
		{
			// Each name here matches a case in CreateEditor; anything else returns an empty list.
			if (item is ADOTable) return new string[] { "RoleForm", "TreeEditForm", "CodeSnippetForm", "EntityNameForm", "EntityRoleForm" };
			if (item is ADOColumn) return new string[] { "ColumnPropertiesForm", "InheritedItemForm", "frmSimpleBusinessRules", "frmStateEngine", "RegexBusinessRule" };
			if (item is ADORelationship) return new string[] { "frmRelationship" };
			return new string[0];
		}

		private void tvwItems_AfterSelect(object sender, TreeViewEventArgs e)
		{
			ADOTable table = SelectedItem as ADOTable;
			// Because of the child-count test, children are added only once per node; a table with
			// no columns or relationships is tried again on each selection.
			if (table != null && loadChildren && e.Node.Nodes.Count == 0)
			{
				if (table.Columns != null)
				{
					foreach (ADOColumn column in table.Columns)
					{
						e.Node.Nodes.Add(new TreeNode(column.ColumnName) { Tag = column });
					}
				}
				if (table.ChildRelationships != null)
				{
					foreach (ADORelationship relationship in table.ChildRelationships)
					{
						e.Node.Nodes.Add(new TreeNode(relationship.FKName) { Tag = relationship });
					}
				}
			}
			cboEditor.Items.Clear();
			cboEditor.Items.AddRange(EditorsFor(SelectedItem));
			// The first editor is preselected so Edit works without touching the combo.
			if (cboEditor.Items.Count > 0) cboEditor.SelectedIndex = 0;
		}

		/// <summary>
		/// Creates the named dialog for a table, column or relationship
		/// </summary>
		internal static Form CreateEditor(string Editor, object Item)
		{
			ADOTable table = Item as ADOTable;
			ADOColumn column = Item as ADOColumn;
			ADORelationship relationship = Item as ADORelationship;
			if (table != null)
			{
				switch (Editor)
				{
					case "RoleForm": return new RoleForm(Editor, table.ConnectionName, table.Schema, table.TableName);
					case "TreeEditForm": return new TreeEditForm(Editor, table.ConnectionName, table.Schema, table.TableName);
					case "CodeSnippetForm": return new CodeSnippetForm(Editor, table.ConnectionName, table.Schema, table.TableName);
					case "EntityNameForm": return new EntityNameForm();
					// The current EntityRoles value, or an empty string, is passed in as the
					// starting text.
					case "EntityRoleForm": return new EntityRoleForm(table.FindCustomParamWithDefault(EntityRolesAttribute, ""));
				}
			}
			if (column != null)
			{
				switch (Editor)
				{
					case "ColumnPropertiesForm": return new ColumnPropertiesForm("Column", column.ColumnName, Editor, column.ConnectionName, column.Schema, column.TableName, column);
					case "InheritedItemForm": return new InheritedItemForm("Column", column.ColumnName, Editor, column.ConnectionName, column.Schema, column.TableName, column);
					// This editor receives PARAM_CUSTOMTOOLINVOCATIONSTRING where the others
					// receive the editor name.
					case "frmSimpleBusinessRules": return new frmSimpleBusinessRules("Column", column.ColumnName, StringResources.PARAM_CUSTOMTOOLINVOCATIONSTRING, column.ConnectionName, column.Schema, column.TableName, column);
					case "frmStateEngine": return new frmStateEngine("Column", column.ColumnName, Editor, column.ConnectionName, column.Schema, column.TableName, column);
					case "RegexBusinessRule": return new RegexBusinessRule("Column", column.ColumnName, Editor, column.ConnectionName, column.Schema, column.TableName, column);
				}
			}
			if (relationship != null && Editor == "frmRelationship")
			{
				return new frmRelationship(relationship.FKName, Editor, relationship.ConnectionName, relationship.PKSchema, relationship.PKTableName, relationship);
			}
			// Null when the name does not fit the item's type, or the item is none of the three
			// types.
			return null;
		}

		private void btnEdit_Click(object sender, EventArgs e)
		{
			object item = SelectedItem;
			// With nothing chosen in the combo, or an unmatched name, editor is null and the click
			// does nothing.
			Form editor = cboEditor.SelectedItem == null ? null : CreateEditor(cboEditor.SelectedItem.ToString(), item);
			if (editor == null) return;
			using (editor)
			{
				editor.ShowDialog(this);
				// Only the two table dialogs lead to a write-back, so table is non-null whenever
				// it is used below.
				ADOTable table = item as ADOTable;
				// Neither dialog returns OK; each leaves its text empty on Cancel, so a text left is the answer.
				if (editor is EntityNameForm && ((EntityNameForm)editor).nameTextBox.Text.Length > 0)
				{
					table.AddCustomParam(EntityNameAttribute, ((EntityNameForm)editor).nameTextBox.Text);
				}
				if (editor is EntityRoleForm && ((EntityRoleForm)editor).roleTextBox.Text.Length > 0)
				{
					table.AddCustomParam(EntityRolesAttribute, ((EntityRoleForm)editor).roleTextBox.Text);
				}
			}
		}

		private void btnParameters_Click(object sender, EventArgs e)
		{
			using (ParameterPickerForm picker = new ParameterPickerForm(this))
			{
				// The picker is owned by this form and disposed once it closes.
				picker.ShowDialog(this);
			}
		}
	}
}
