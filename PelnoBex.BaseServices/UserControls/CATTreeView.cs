/*
 * Implements a wizard page where the user picks database tables and then watches their schema
 * being read. RootForm loads the full table tree into the hidden trvAllTables, and trvTableSchema
 * shows a copy of it pruned by the current filter. Check changes made in the visible tree are
 * copied back to the hidden tree by matching each node's full path, so trvAllTables always holds
 * the selection that is saved and read. The checked tables are stored in ParamCache as a DataSet
 * when the page is left and restored when it is first entered. The first Next click validates the
 * selection and reads the schema in a second view mode that shows progress; the following click
 * moves on.
 */
using System;
using System.Windows.Forms;
using PelnoBex.BaseServices;
using Crownwood.Magic.Controls;
using PelnoBex.BaseServices.SchemaReader;
using System.Data;
using System.Xml;
using PelnoBex.BaseServices.Parameters;
using static PelnoBex.BaseServices.SchemaReader.BaseSchemaReader;
using PelnoBex.BaseServices.Generator;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Works as a two-mode page: table view shows the filtered tree and its buttons, and
	/// schema-read view shows the status labels and progress bar.
	/// </summary>
	public class CATTreeView : CATBaseUserControl
	{
		#region Private Attributes
		
		private CheckBox chkCheckAll;
		private CheckBox chkSelectAll;
		/// <summary>
		/// Visible tree, rebuilt from trvAllTables by CreateFilteredTreeView each time the filter
		/// changes.
		/// </summary>
		private TreeView trvTableSchema;
		private Label lblTables;
		private Label lblStatus;
		private Label lblValue;
		private ProgressBar pgbReadSchema;
		/// <summary>
		/// Guard set while this control checks or unchecks nodes itself, so the AfterCheck events
		/// that those changes raise do not cascade again.
		/// </summary>
		bool m_InitializingTree = false;
		ViewMode m_CurrentViewMode = ViewMode.TableView;
		/// <summary>
		/// True until the first WizardPageEnter outside the workbench, which loads the tree and
		/// restores the saved selection once.
		/// </summary>
		bool m_FirstTime = true;
		private System.Windows.Forms.Button btnFilters;
        /// <summary>
        /// Hidden full tree; it is the source for the filtered view, the saved selection state and
        /// the schema read.
        /// </summary>
        private TreeView trvAllTables;
        /// <summary>
        /// Filter criteria read by FilterCheck and edited by the filter dialog.
        /// </summary>
        TreeViewFilterForm.FilterCriteria FilterItem;
		private bool m_AllowReadSchema = true;
		private bool m_AllowCheckAll = true;
		#endregion
		#region Private Methods

        private void InitializeComponent() 
		{
			this.trvTableSchema = new TreeView();
			this.chkCheckAll = new CheckBox();
			this.chkSelectAll = new CheckBox();
			this.lblTables = new Label();
			this.lblStatus = new Label();
			this.lblValue = new Label();
			this.pgbReadSchema = new ProgressBar();
			this.btnFilters = new System.Windows.Forms.Button();
			this.trvAllTables = new TreeView();
			this.SuspendLayout();
			// 
			// trvTableSchema
			// 
			this.trvTableSchema.Anchor = (AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Bottom) 
				| AnchorStyles.Left) 
				| AnchorStyles.Right);
			this.trvTableSchema.Location = new System.Drawing.Point(16, 16);
			this.trvTableSchema.Name = "trvTableSchema";
			this.trvTableSchema.Size = new System.Drawing.Size(628, 284);
			this.trvTableSchema.TabIndex = 0;
			this.trvTableSchema.AfterCheck += new TreeViewEventHandler(this.trvTableSchema_AfterCheck);
			// 
			// chkCheckAll
			// 
			this.chkCheckAll.Anchor = (AnchorStyles)(AnchorStyles.Bottom | AnchorStyles.Left);
			this.chkCheckAll.AutoSize = true;
			this.chkCheckAll.Location = new System.Drawing.Point(16, 308);
			this.chkCheckAll.Name = "chkCheckAll";
			this.chkCheckAll.Size = new System.Drawing.Size(167, 17);
			this.chkCheckAll.TabIndex = 1;
			this.chkCheckAll.Text = "Check all modified tables";
			this.chkCheckAll.UseVisualStyleBackColor = true;
			this.chkCheckAll.CheckedChanged += new System.EventHandler(this.OnCheckBoxCheckedChanged);
			// 
			// chkSelectAll
			// 
			this.chkSelectAll.Anchor = (AnchorStyles)(AnchorStyles.Bottom | AnchorStyles.Right);
			this.chkSelectAll.AutoSize = true;
			this.chkSelectAll.Location = new System.Drawing.Point(574, 308);
			this.chkSelectAll.Name = "chkSelectAll";
			this.chkSelectAll.Size = new System.Drawing.Size(70, 17);
			this.chkSelectAll.TabIndex = 2;
			this.chkSelectAll.Text = "Select all";
			this.chkSelectAll.UseVisualStyleBackColor = true;
			this.chkSelectAll.CheckedChanged += new System.EventHandler(this.chkSelectAll_CheckedChanged);
			// 
			// lblTables
			// 
			this.lblTables.AutoSize = true;
			this.lblTables.Location = new System.Drawing.Point(16, 24);
			this.lblTables.Name = "lblTables";
			this.lblTables.Size = new System.Drawing.Size(284, 13);
			this.lblTables.TabIndex = 3;
			this.lblTables.Text = "Please wait while we read the database schema...";
			// 
			// lblStatus
			// 
			this.lblStatus.AutoSize = true;
			this.lblStatus.Location = new System.Drawing.Point(16, 48);
			this.lblStatus.Name = "lblStatus";
			this.lblStatus.Size = new System.Drawing.Size(359, 13);
			this.lblStatus.TabIndex = 4;
			this.lblStatus.Text = "Attempting to identify primary and foreign key relationships....";
			// 
			// lblValue
			// 
			this.lblValue.AutoSize = true;
			this.lblValue.Location = new System.Drawing.Point(16, 72);
			this.lblValue.Name = "lblValue";
			this.lblValue.Size = new System.Drawing.Size(0, 13);
			this.lblValue.TabIndex = 5;
			// 
			// pgbReadSchema
			// 
			this.pgbReadSchema.Anchor = (AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) 
				| AnchorStyles.Right));
			this.pgbReadSchema.Location = new System.Drawing.Point(16, 96);
			this.pgbReadSchema.Name = "pgbReadSchema";
			this.pgbReadSchema.Size = new System.Drawing.Size(628, 16);
			this.pgbReadSchema.TabIndex = 6;
			// 
			// btnFilters
			// 
			this.btnFilters.Anchor = AnchorStyles.Bottom;
			this.btnFilters.Location = new System.Drawing.Point(293, 307);
			this.btnFilters.Name = "btnFilters";
			this.btnFilters.Size = new System.Drawing.Size(75, 23);
			this.btnFilters.TabIndex = 7;
			this.btnFilters.Text = "Filters";
			this.btnFilters.UseVisualStyleBackColor = true;
			this.btnFilters.Click += new System.EventHandler(this.btnFilters_Click);
			// 
			// trvAllTables
			// 
			this.trvAllTables.Location = new System.Drawing.Point(58, 16);
			this.trvAllTables.Name = "trvAllTables";
			this.trvAllTables.Size = new System.Drawing.Size(372, 259);
			this.trvAllTables.TabIndex = 8;
			this.trvAllTables.Visible = false;
			// 
			// BaseTableNameForm
			// 
			this.Controls.Add(this.chkSelectAll);
			this.Controls.Add(this.trvAllTables);
			this.Controls.Add(this.chkCheckAll);
			this.Controls.Add(this.btnFilters);
			this.Controls.Add(this.pgbReadSchema);
			this.Controls.Add(this.lblValue);
			this.Controls.Add(this.lblStatus);
			this.Controls.Add(this.lblTables);
			this.Controls.Add(this.trvTableSchema);
			this.Name = "BaseTableNameForm";
			this.Size = new System.Drawing.Size(655, 331);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion
		 
		/// <summary>
		/// InitializeFilterItem runs first so the criteria exist before any tree is built, and
		/// InitializeComponent runs before LoadProperties because AssignPropertyValues sets
		/// properties on both trees.
		/// </summary>
		public CATTreeView(WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
            InitializeFilterItem();
			this.InitializeComponent();

			// With a null node only ClearDefaultValues runs, so the Width and Height of 655 by 331
			// set in InitializeComponent are reset to 0.
			LoadProperties(null);

			ChangeViewMode(ViewMode.TableView);
		}

		public CATTreeView(XmlNode XmlControlNode, WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
            InitializeFilterItem();
			this.InitializeComponent();

			LoadProperties(XmlControlNode);
			ChangeViewMode(ViewMode.TableView);
		}

		/// <summary>
		/// Resets the standard properties and then overrides them from the XML node's tags when a
		/// node is given.
		/// </summary>
		private void LoadProperties(XmlNode objXmlNode)
		{
			ClearDefaultValues();
			if(objXmlNode != null)
			{
				SetCATBaseUserControlParams(objXmlNode);
				AssignPropertyValues();
			}
		}

		/// <summary>
		/// Each tag is optional; a property whose tag is absent keeps the value set by
		/// ClearDefaultValues.
		/// </summary>
		private void AssignPropertyValues()
		{
			if( ControlTagExists(CTConst.CheckboxValuesTag))
			{
				// The checkbox setting is applied to both trees so the hidden tree and its visible
				// copy show the same check state.
				this.trvAllTables.CheckBoxes = GetControlTagValueBool(CTConst.CheckboxValuesTag);
                this.trvTableSchema.CheckBoxes = GetControlTagValueBool(CTConst.CheckboxValuesTag);
			}

			if( ControlTagExists(CTConst.LeftPositionTag))
			{
				this.Left =  GetControlTagValueInt(CTConst.LeftPositionTag);
			}

			if( ControlTagExists(CTConst.TopPostionTag))
			{
				this.Top  =  GetControlTagValueInt(CTConst.TopPostionTag);
			}

			if( ControlTagExists(CTConst.NameTag))
			{
				this.Name =  GetControlTagValueString(CTConst.NameTag);
			}

			if( ControlTagExists(CTConst.WidthTag))
			{
				this.Width =  GetControlTagValueInt(CTConst.WidthTag);
			}

			if( ControlTagExists(CTConst.HeightTag))
			{
				this.Height = GetControlTagValueInt(CTConst.HeightTag);
			}

			if( ControlTagExists(CTConst.TagTag))
			{
				this.Tag =  GetControlTagValueString(CTConst.TagTag);
			}

			if( ControlTagExists(CTConst.EnabledTag))
			{
				this.Enabled = GetControlTagValueBool(CTConst.EnabledTag);
			}

			if( ControlTagExists(CTConst.VisibleTag))
			{
				this.Visible =  GetControlTagValueBool(CTConst.VisibleTag);
			}
		}

		private void ClearDefaultValues()
		{
			// These are the standard values that are initialized first

			this.Enabled= true;
			this.Left= 0;
			this.Top=0;
			this.Name="";
			this.Width=0;
			this.Height =0;
			this.Tag = "";
			this.Visible = true;
		}

        /// <summary>
        /// In the workbench nothing is loaded. Otherwise the first entry builds both trees and
        /// hides the check-all box; later entries show that box, unchecked, so it can report
        /// unsaved changes.
        /// </summary>
        public override void WizardPageEnter()
		{
		    if (! InWorkBench)
			{
				if (m_FirstTime)
				{
					RootForm.LoadADOSchemaReader();
					RootForm.LoadItemTreeView(ref this.trvAllTables);

					// The saved state is applied to the hidden tree before the filtered copy is
					// made, so the copy starts with the restored check marks.
					LoadCurrentSchemaNodeSelectionState(trvAllTables);
					CreateFilteredTreeView();

					m_FirstTime = false;

					chkCheckAll.Checked = true;
					chkCheckAll.Visible = false;
					m_AllowCheckAll = false;
					m_AllowReadSchema = true;
				}
				else
				{
					chkCheckAll.Checked = false;
					chkCheckAll.Visible = true;
					m_AllowCheckAll = true;
					m_AllowReadSchema = true;
				}
			}

		}

        /// <summary>
        /// Clears the visible tree and copies every node of trvAllTables that passes the filter,
        /// together with its check state. A filtered-out table node is skipped along with its whole
        /// subtree, so every copied node keeps the same chain of ancestors and the same FullPath as
        /// in the full tree.
        /// </summary>
        private void CreateFilteredTreeView()
        {
            if (trvTableSchema.SelectedNode != null)
            {
                string strLastPath = trvTableSchema.SelectedNode.FullPath;
            }

            trvTableSchema.Nodes.Clear();

            foreach (TreeNode connNode in trvAllTables.Nodes)
            {
                TreeNode newconnNode = null;
                // Check the connection node
                if (connNode is ADOTableTreeNode)
                {
                    ADOTableTreeNode node = (ADOTableTreeNode)connNode;

                    if (FilterCheck(node))
                    {
                        newconnNode = new ADOTableTreeNode(
                                    node.ConnectionName,
                                    node.SchemaName,
                                    node.TableName,
                                    node.TableType, node.Checked);

                        trvTableSchema.Nodes.Add(newconnNode);
                    }
                }
                else
                {
                    // Nodes that are not table nodes are always copied, whatever the filter says.
                    newconnNode = new TreeNode(connNode.Text);
                    newconnNode.Checked = connNode.Checked;
                    trvTableSchema.Nodes.Add(newconnNode);
                }

                if (newconnNode != null)
                {
                    // Descends into the copied node's children only when the node itself was kept.
                    LoadTreeFilteredState(newconnNode, connNode);
                }
            }

            trvTableSchema.ExpandAll();
            if (trvTableSchema.Nodes.Count > 0)
            {
                trvTableSchema.SelectedNode = trvTableSchema.Nodes[0];
            }
        }

        /// <summary>
        /// Recursive form of the copy in CreateFilteredTreeView: each child of parentSavedNode is
        /// filtered and copied under parentCurrentNode, and its own children follow.
        /// </summary>
        private void LoadTreeFilteredState(TreeNode parentCurrentNode, TreeNode parentSavedNode)
        {
            foreach (TreeNode node in parentSavedNode.Nodes)
            {
                TreeNode newnode = null;
                if (node is ADOTableTreeNode)
                {
                    ADOTableTreeNode tablenode = (ADOTableTreeNode)node;
                    if (FilterCheck(tablenode))
                    {
                        newnode = new ADOTableTreeNode(
                            tablenode.ConnectionName,
                            tablenode.SchemaName,
                            tablenode.TableName,
                            tablenode.TableType, tablenode.Checked);

                        parentCurrentNode.Nodes.Add(newnode);
                    }
                }
                else
                {
                    newnode = new TreeNode(node.Text);
                    newnode.Checked = node.Checked;
                    parentCurrentNode.Nodes.Add(newnode);
                }

                if (newnode != null)
                {
                    LoadTreeFilteredState(newnode, node);
                }
            }
        }

        /// <summary>
        /// A table node passes only when its connection, schema and table names all pass their own
        /// criteria.
        /// </summary>
        private bool FilterCheck(ADOTableTreeNode node)
        {
            if (!FilterOk(node.ConnectionName, FilterItem.ft_conn, FilterItem.conn)) return false;
            if (!FilterOk(node.SchemaName, FilterItem.ft_schema, FilterItem.schema)) return false;
            if (!FilterOk(node.TableName, FilterItem.ft_tab, FilterItem.tab)) return false; 

            return true;
        }

        /// <summary>
        /// Compares case-insensitively by lowering both strings. For example, StartsWith with the
        /// value "dbo" accepts the name "DBO_Orders", and ExactMatch with "dbo" rejects it. A
        /// filter type that is not handled below returns false.
        /// </summary>
        private bool FilterOk(string TestString, TreeViewFilterForm.FilterType ft_conn, string conn)
        {
            if (ft_conn == TreeViewFilterForm.FilterType.ShowAll) return true;

            if (ft_conn == TreeViewFilterForm.FilterType.ExactMatch)
                return (TestString.ToLower() == conn.ToLower());

            if (ft_conn == TreeViewFilterForm.FilterType.StartsWith)
                return (TestString.ToLower().StartsWith(conn.ToLower()));

            if (ft_conn == TreeViewFilterForm.FilterType.Contains)
                return (TestString.ToLower().Contains(conn.ToLower()));

            if (ft_conn == TreeViewFilterForm.FilterType.EndsWith)
                return (TestString.ToLower().EndsWith(conn.ToLower()));

            return false;
        }

		/// <summary>
		/// Saves the selection from the hidden tree; IsSaveNeeded later compares the tree against
		/// this saved copy.
		/// </summary>
		public override void WizardPageLeave()
		{
			SaveCurrentTableSelectionState();

			trvTableSchema.ExpandAll();
			if (trvTableSchema.Nodes.Count > 0)
			{
				trvTableSchema.SelectedNode = trvTableSchema.Nodes[0];
			}
		}

		/// <summary>
		/// Going back from the schema-read view returns to table view; true lets the wizard carry
		/// out the Back move.
		/// </summary>
		public override bool OnBackClick()
		{

			if(m_CurrentViewMode == ViewMode.SchemaReadView)
			{

				ChangeViewMode(ViewMode.TableView);
				
			}

			return true;
		}

		public override bool OnNextClick()
		{
			// Stores the hidden tree's nodes on every Next click, whatever the view mode.
			ParamCache.GlobalWizardParams.AddCustomParam("TreeViewModifiedTables", trvAllTables.Nodes);

			if (m_CurrentViewMode == ViewMode.TableView)	
			{

				// The descendants of every top-level node are searched; an empty tree has no table.
				bool blnFindCheckedTable = false;
				foreach (TreeNode connNode in trvAllTables.Nodes)
				{
					// The search for a checked table starts with the children of each top-level
					// node; a top-level node's own check mark does not count.
					blnFindCheckedTable |= FindCheckedTable(connNode);
				}

				if(!blnFindCheckedTable)
				{
					MessageBox.Show("Select at least one table.", "Cat Wizard");
					return false;
				}

				// The schema is read in the same click. Returning false keeps the wizard on this
				// page to show the progress; after a successful read the next click takes the
				// SchemaReadView branch and moves on.
				if(this.m_AllowReadSchema)
				{
					ChangeViewMode(ViewMode.SchemaReadView);

					// All wizard buttons are disabled during the read. If ReadTheSchema rethrows a
					// CancelWizardException, the lines that re-enable them are skipped and the
					// exception leaves this method.
					RootForm.Wizard.EnableFinishButton = WizardControl.Status.No;
					RootForm.Wizard.EnableCancelButton = WizardControl.Status.No;
					RootForm.Wizard.EnableNextButton = WizardControl.Status.No;
					RootForm.Wizard.EnableBackButton = WizardControl.Status.No;


					ReadTheSchema();

					RootForm.Wizard.EnableFinishButton = WizardControl.Status.No;
					RootForm.Wizard.EnableCancelButton = WizardControl.Status.Yes;
					RootForm.Wizard.EnableNextButton = WizardControl.Status.Yes;
					RootForm.Wizard.EnableBackButton = WizardControl.Status.Yes;
					return false;
				}

				return true;
			}
			else
			{

				
				// Schema-read view: the read has already happened, so the page goes back to table
				// view and returns true to move on.
				ChangeViewMode(ViewMode.TableView);
				chkCheckAll.Checked = false;
				m_AllowReadSchema = true;

				return true;
			}
			
		}

		#region DataSet Methods

		/// <summary>
		/// Errors are logged and not rethrown, so leaving the page never fails because of this
		/// save.
		/// </summary>
		private void SaveCurrentTableSelectionState()
		{
			try
			{
				DataSet ds = SaveCurrentTableSelectionDataset(trvAllTables);
				ParamCache.GlobalWizardParams.AddCustomParam(UIConst.DatabaseTreeState, ds);
			}
			catch (Exception HandlerException)
			{
				ExceptionLogger.PublishCATException(HandlerException);
			}				
		}

		/// <summary>
		/// Builds a single DataTable with three non-null columns for connection, schema and table
		/// name, each typed by a constant type name, and one row for each checked table node below
		/// the top-level nodes.
		/// </summary>
		private DataSet SaveCurrentTableSelectionDataset(TreeView tvModifiedTables)
		{
			DataSet dsTables = new DataSet();

			try
			{

				DataTable dtNewTables = new DataTable();
				dtNewTables.TableName = UIConst.DatabaseTableSelectState;
				DataColumn columnAdded;

				columnAdded = dtNewTables.Columns.Add(CSTConst.ConnectionNameField , Type.GetType(CATCodeGenConst.SystemStringConst));
				columnAdded.AllowDBNull =false;
				columnAdded = dtNewTables.Columns.Add(CSTConst.SchemaNameField , Type.GetType(CATCodeGenConst.SystemStringConst));
				columnAdded.AllowDBNull =false;
				columnAdded = dtNewTables.Columns.Add(CSTConst.TableNameField , Type.GetType(CATCodeGenConst.SystemStringConst));
				columnAdded.AllowDBNull =false;


				foreach (TreeNode connNode in tvModifiedTables.Nodes)
				{
					SaveModifiedTable(connNode, dtNewTables);
				}

				dsTables.Tables.Add(dtNewTables);
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}

			return dsTables;
		}

		/// <summary>
		/// Walks the subtree depth-first, parents before children, so rows come out in tree order;
		/// IsSaveNeeded depends on that order. The node passed in is not itself examined, only its
		/// descendants.
		/// </summary>
		private void SaveModifiedTable (TreeNode parentNode, DataTable dtDataTree)
		{

			try
			{

				foreach (TreeNode connNode in parentNode.Nodes)
				{
					// Check if child node is a schema node
					if (connNode is ADOTableTreeNode)
					{
						ADOTableTreeNode node = (ADOTableTreeNode) connNode;

						// Add a new row for the checked node
						if(connNode.Checked)
						{
							DataRow currentRow = dtDataTree.NewRow();
							currentRow[CSTConst.ConnectionNameField] = node.ConnectionName;
							currentRow[CSTConst.SchemaNameField] = node.SchemaName;
							currentRow[CSTConst.TableNameField] = node.TableName;
							dtDataTree.Rows.Add(currentRow);
						}
					}

					// Recursively save the selected nodes in the treeview
					if(connNode.Nodes.Count>0)
					{
						SaveModifiedTable(connNode, dtDataTree);
					}
				}
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}
		}

        /// <summary>
        /// With saved state, each table node is checked only if a matching row exists. Without
        /// saved state only the top-level nodes are checked, and trvAllTables has no AfterCheck
        /// handler, so their descendants keep their current state.
        /// </summary>
        private void LoadCurrentSchemaNodeSelectionState(TreeView tvModifiedTables)
        {
            try
            {
                if (ParamCache.GlobalWizardParams.CustomParamExists(UIConst.DatabaseTreeState))
                {
                    DataSet dsTables = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(UIConst.DatabaseTreeState);
                    // The saved DataSet is the one built by SaveCurrentTableSelectionDataset, so
                    // its first table holds the selection rows.
                    DataTable dtSchemaNodeSelectionStates = dsTables.Tables[0];
                    foreach (TreeNode connNode in tvModifiedTables.Nodes)
                    {
                        LoadSchemaNodeSelectionState(connNode, dtSchemaNodeSelectionStates);
                    }
                }
                else
                {
                    // Just setting all nodes to checked for the first time
                    foreach (TreeNode connNode in tvModifiedTables.Nodes)
                    {
                        connNode.Checked = true;
                    }
                }
            }
            catch (Exception HandlerException)
            {
                ExceptionLogger.PublishCATException(HandlerException);
            }
        }


		/// <summary>
		/// Nodes that are not table nodes keep their check state; only table nodes are set from the
		/// saved rows.
		/// </summary>
		private void LoadSchemaNodeSelectionState(TreeNode parentNode,  DataTable dtTableSelectionState)
		{

			try
			{

				foreach (TreeNode connNode in parentNode.Nodes)
				{
					// Check if child node is a table node
					if (connNode is ADOTableTreeNode)
					{
						ADOTableTreeNode node = (ADOTableTreeNode) connNode;
						string connName = node.ConnectionName;
						string schemaName = node.SchemaName;
						string tableName = node.TableName;
						connNode.Checked = FindTableSelectionState(dtTableSelectionState, connName, schemaName, tableName);
					}

					// Recursively load the selection state of the nodes in the treeview
					if(connNode.Nodes.Count>0)
					{
						LoadSchemaNodeSelectionState(connNode, dtTableSelectionState);
					}
				}
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}
		}

		/// <summary>
		/// Returns true as soon as any table node in the subtree is checked. The result of a
		/// recursive search is kept only if it is true; otherwise the loop goes on to the next
		/// sibling.
		/// </summary>
		private bool FindCheckedTable(TreeNode parentNode)
		{
			bool blnFindCheckedTable = false;

			try
			{

				foreach (TreeNode connNode in parentNode.Nodes)
				{
					// Check if child node is a table node
					if (connNode is ADOTableTreeNode)
					{
						if (connNode.Checked)
						{
							blnFindCheckedTable = true;

							break;
						}

					}

					// Recursively search the child nodes in the treeview
					if(connNode.Nodes.Count>0)
					{
						blnFindCheckedTable = FindCheckedTable(connNode);

						if(blnFindCheckedTable)
						{
							break;
						}						
					}
				}
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}

			return blnFindCheckedTable;
		}

		/// <summary>
		/// Filters a read-only view of the saved rows on all three names, joined by constant
		/// operators, and reports whether any row matched.
		/// </summary>
		private bool FindTableSelectionState(DataTable dtTableSelectionState, string connName, string schemaName, string tableName)
		{
			bool blnFoundTableSelectionState = false;

			try
			{		
				DataView dvTableSelected = new DataView(dtTableSelectionState);
				dvTableSelected.AllowDelete = false;
				dvTableSelected.AllowEdit = false;
				dvTableSelected.AllowNew = false;
				dvTableSelected.RowFilter = CSTConst.ConnectionNameField 
					+ CATCodeGenConst.EqualConst 
					+ EscapeFilterValue(connName) 
					+ CATCodeGenConst.FieldAndConst 
					+ CSTConst.SchemaNameField 
					+ CATCodeGenConst.EqualConst 
					+ EscapeFilterValue(schemaName) 
					+ CATCodeGenConst.FieldAndConst 
					+ CSTConst.TableNameField 
					+ CATCodeGenConst.EqualConst 
					+ EscapeFilterValue(tableName) 
					+ CATCodeGenConst.IgnoreCaseConst;

				dvTableSelected.Sort = CSTConst.TableNameField;

				if (dvTableSelected.Count >0 )
				{
					blnFoundTableSelectionState = true;
					
				}
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}

			return blnFoundTableSelectionState;
		}

		/// <summary>
		/// Doubles each single quote, as a quoted literal in a DataColumn expression requires, so a
		/// name such as O'Brien becomes O''Brien. Null is returned unchanged, and string
		/// concatenation then adds nothing for it.
		/// </summary>
		private string EscapeFilterValue(string value)
		{
			if (value == null)
			{
				return value;
			}

			return value.Replace("'", "''");
		}

        /// <summary>
        /// Setting Checked from code also raises AfterCheck. The mirror into trvAllTables therefore
        /// runs for every cascaded change, while the guard below keeps those changes from cascading
        /// again.
        /// </summary>
        private void trvTableSchema_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (!InWorkBench)
            {
                this.chkCheckAll.Checked = IsSaveNeeded();

                string strChildNodeFullPath = e.Node.FullPath;

                // The visible tree is a copy, so the matching node in the hidden tree is found by
                // full path.
                TreeNode nodeClicked = FindNodeGlobalTreeview(strChildNodeFullPath);
                if (nodeClicked != null)
                {
                    nodeClicked.Checked = e.Node.Checked;
                }

                // Ignore the rest here so they will not generate the AfterCheck again
                if (m_InitializingTree)
                {
                    return;
                }

                // Check the children nodes as needed
                TreeNode parentNode = e.Node;
                bool blnCheckNode = parentNode.Checked;

                if (parentNode.Nodes.Count > 0)
                {
                    m_InitializingTree = true;
                    // Checking or unchecking a node applies the same state to its whole subtree.
                    CheckChildrenNodes(parentNode, blnCheckNode);
                    m_InitializingTree = false;
                }

                TreeNode parentOfParentNode = GetParentNode(parentNode);

                if (parentOfParentNode != null)
                {
                    m_InitializingTree = true;
                    // Afterwards each ancestor is recomputed from its children, up to the root.
                    CheckParentNodes(parentOfParentNode);
                    m_InitializingTree = false;
                }
            }

        }

        /// <summary>
        /// Searches the hidden tree depth-first and returns the first node whose FullPath equals
        /// the given path, or null when none matches. If two nodes share the same path, the one
        /// found first in this order is returned.
        /// </summary>
        private TreeNode FindNodeGlobalTreeview(string m_Path)
        {

            foreach (TreeNode nCat in this.trvAllTables.Nodes)
            {
                if (nCat.FullPath == m_Path) return nCat;
                TreeNode n_return = FindNodeGlobalTreeview(nCat, m_Path);
                if (n_return != null) return n_return;
            }

            return null;
        }

		private TreeNode FindNodeGlobalTreeview(TreeNode nSrch, string m_Path)
		{
			foreach (TreeNode nCat in nSrch.Nodes)
			{
				if (nCat.FullPath == m_Path) return nCat;
				TreeNode n_return = FindNodeGlobalTreeview(nCat, m_Path);
				if (n_return != null) return n_return;
			}

			return null;
		}

        



		/// <summary>
		/// Sets the node and all of its descendants to the same check state; each assignment raises
		/// AfterCheck, which only does the mirroring while the guard is set.
		/// </summary>
		private void CheckChildrenNodes(TreeNode parentNode, bool blnCheckNode)
		{

			try
			{
				parentNode.Checked = blnCheckNode;
				if(parentNode.Nodes.Count>0)
				{
					foreach(TreeNode childNode in parentNode.Nodes)
					{
						childNode.Checked = blnCheckNode;
						if(childNode.Nodes.Count>0)
						{
							CheckChildrenNodes(childNode, blnCheckNode);
						}
					}
				}
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}

		}

		/// <summary>
		/// A node becomes checked only when all its direct children are checked, and a node with no
		/// children counts as all checked. For example, a schema node with three tables, one of
		/// them unchecked, becomes unchecked, and that change then moves on to its connection node.
		/// </summary>
		private void CheckParentNodes(TreeNode parentNode)
		{

			try
			{
				bool allNodesChecked = true;

				if(parentNode.Nodes.Count > 0)
				{
					foreach(TreeNode childNode in parentNode.Nodes)
					{
						if(! childNode.Checked)
						{
							allNodesChecked = false;
						}
					}
				}

				if(allNodesChecked)
				{
					parentNode.Checked = true;
				}
				else
				{
					parentNode.Checked = false;
				}

				TreeNode parentOfParentNode = GetParentNode(parentNode);

				if(parentOfParentNode != null)
				{
					CheckParentNodes(parentOfParentNode);
				}

				
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}
		}

		/// <summary>
		/// Returns null for a root node, whose Parent is null, and also returns null if reading
		/// Parent throws.
		/// </summary>
		private TreeNode GetParentNode(TreeNode childNode)
		{
			TreeNode parentNode = null;
			try
			{
				parentNode = childNode.Parent;
			}
			catch
			{
				parentNode = null;
			}

			return parentNode;
		}

		/// <summary>
		/// Rebuilds the selection rows from the hidden tree and compares them with the state saved
		/// in ParamCache, row by row in tree order, using ordinal comparison.
		/// </summary>
		private  bool IsSaveNeeded()
		{
			bool blnSaveIsNeeded = false;

			try
			{
				DataSet dsNewChangedTables = new DataSet();

				DataTable dtNewTables = new DataTable();
				dtNewTables.TableName = UIConst.DatabaseTableSelectState;
				DataColumn columnAdded;

				columnAdded = dtNewTables.Columns.Add(CSTConst.ConnectionNameField , Type.GetType(CATCodeGenConst.SystemStringConst));
				columnAdded.AllowDBNull =false;
				columnAdded = dtNewTables.Columns.Add(CSTConst.SchemaNameField , Type.GetType(CATCodeGenConst.SystemStringConst));
				columnAdded.AllowDBNull =false;
				columnAdded = dtNewTables.Columns.Add(CSTConst.TableNameField , Type.GetType(CATCodeGenConst.SystemStringConst));
				columnAdded.AllowDBNull =false;


				foreach (TreeNode connNode in this.trvAllTables.Nodes)
				{
					SaveModifiedTable(connNode, dtNewTables);
				}

				dsNewChangedTables.Tables.Add(dtNewTables);

				DataSet dsDBTables = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(UIConst.DatabaseTreeState);

				if(dsDBTables !=null )
				{

					// A different row count, such as 2 saved rows against 3 current ones, means a
					// change without comparing any names.
					if(dsDBTables.Tables[0].Rows.Count != dsNewChangedTables.Tables[0].Rows.Count)
					{
						blnSaveIsNeeded = true;
					}
					else
					{

						for(int counter = 0 ; counter < dsDBTables.Tables[0].Rows.Count; counter++)
						{
							DataRow drPreviousTableNames = dsDBTables.Tables[0].Rows[counter];
							DataRow drCurrentTableNames = dsNewChangedTables.Tables[0].Rows[counter];

							if(drPreviousTableNames[CSTConst.ConnectionNameField].ToString() != drCurrentTableNames[CSTConst.ConnectionNameField].ToString()
								|| drPreviousTableNames[CSTConst.SchemaNameField].ToString() != drCurrentTableNames[CSTConst.SchemaNameField].ToString()	
								|| drPreviousTableNames[CSTConst.TableNameField].ToString() != drCurrentTableNames[CSTConst.TableNameField].ToString())
							{

								blnSaveIsNeeded = true;
								break;
							}

						}
					}
				}
				else
				{
					// With no saved state, any checked table counts as a change.
					if (dsNewChangedTables.Tables[0].Rows.Count >0)
					{
						blnSaveIsNeeded = true;
					}

				}
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
			}

			return blnSaveIsNeeded;
		}

		#endregion

        /// <summary>
        /// Only top-level nodes are set here; each assignment raises AfterCheck, which spreads the
        /// state to the subtree and mirrors it into the hidden tree.
        /// </summary>
        private void chkSelectAll_CheckedChanged(object sender, EventArgs e)
        {
            if (!this.InWorkBench)
			{
				foreach (TreeNode n in trvTableSchema.Nodes)
					n.Checked = chkSelectAll.Checked;
			}
        }

		

		#region View Mode

 		private enum ViewMode { TableView, SchemaReadView }

		/// <summary>
		/// The page title and subtitle change only when the wizard's selected index is above 0; the
		/// visibility of the controls changes in every case.
		/// </summary>
		private void ChangeViewMode(ViewMode nViewMode)
		{
			m_CurrentViewMode = nViewMode;
			bool blnIsTableViewMode;

			if(nViewMode == ViewMode.TableView)
			{
				if (RootForm.Wizard.SelectedIndex > 0)
				{
					((Crownwood.Magic.Controls.TabPage)RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex]).Title = "Table Selection";
                    RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex].SubTitle = "Please select the tables to generate code for.";
				}

				blnIsTableViewMode = true;				
			}
			else
			{
				if(RootForm.Wizard.SelectedIndex > 0)
				{
					((Crownwood.Magic.Controls.TabPage)RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex]).Title = "Database Schema Load";
                    RootForm.Wizard.WizardPages[RootForm.Wizard.SelectedIndex].SubTitle = "Please wait while CAT reads the database structure for the selected tables.";
				}

				blnIsTableViewMode = false;
			}

			btnFilters.Visible = blnIsTableViewMode;
			trvTableSchema.Visible = blnIsTableViewMode;

			chkSelectAll.Visible = blnIsTableViewMode;
			// The check-all box appears only in table view and only after the page has been
			// entered again.
			chkCheckAll.Visible = blnIsTableViewMode && m_AllowCheckAll;
			
			lblValue.Visible = !blnIsTableViewMode;

			lblTables.Visible = !blnIsTableViewMode;
			lblStatus.Visible = !blnIsTableViewMode;

			pgbReadSchema.Visible = !blnIsTableViewMode;
		}

		private void OnCheckBoxCheckedChanged(object sender , EventArgs e)
		{
			if (!InWorkBench)
			{
			}
		}

		#endregion

		#region Schema Reader Control
		/// <summary>
		/// Clears any cached schema, reloads the reader, subscribes to progress events and reads
		/// the schema for the checked tables in the hidden tree.
		/// </summary>
		public void ReadTheSchema()
		{
			try
			{
				RootForm.ClearSchemaCache();
				RootForm.LoadADOSchemaReader();
				RootForm.AddSchemaReadEventHandler(new SchemaReadEventHandler(OnSchemaReadevent));
				RootForm.ReadSchemaFromTreeview(ref trvAllTables, true, true);

				lblValue.Text = "Final processing.";
			}
			catch (CancelWizardException Ex)			
			{

				ExceptionLogger.PublishCATException(Ex);
                // A cancel is logged and passed on to the caller instead of being shown in a
                // message box.
                throw Ex;
			}
			catch (Exception HandlerException)
			{
                ExceptionLogger.PublishCATException(HandlerException);
				// A failed read leaves the page in table view, so the next click reads again.
				MessageBox.Show(HandlerException.Message, "Cat Wizard");
				ChangeViewMode(ViewMode.TableView);
			}
		}

		/// <summary>
		/// Updates the label and the progress bar for each schema item. If the percentage is
		/// outside the bar's range, the ProgressBar throws, and the error is logged here.
		/// </summary>
		private void OnSchemaReadevent(object sender , SchemaEventArgs e)
		{
			if (! InWorkBench)
			{
				try
				{
					lblValue.Text = e.SchemaItem;
					pgbReadSchema.Value = e.PercentageComplete;
					// Lets the form process pending messages, so the label and the bar repaint
					// while the read runs.
					Application.DoEvents();
				}
				catch (Exception HandlerException)
				{
                    ExceptionLogger.PublishCATException(HandlerException);
				}
			}
		}
		
		#endregion

        private void btnFilters_Click(object sender, EventArgs e)
        {
            if (!InWorkBench)
            {
                // FilterItem is passed by reference, so the dialog can change the criteria that
                // FilterCheck reads; the tree is rebuilt only when the user confirms with OK.
                TreeViewFilterForm tvf = new TreeViewFilterForm(trvAllTables, ref FilterItem);

                DialogResult dr = tvf.ShowDialog();


                if (dr == DialogResult.OK)
                    CreateFilteredTreeView();
            }
        }


        /// <summary>
        /// Every level starts as ShowAll, so the first filtered view copies the whole tree.
        /// </summary>
        private void InitializeFilterItem()
        {
            this.FilterItem = new TreeViewFilterForm.FilterCriteria();
            this.FilterItem.ft_conn = TreeViewFilterForm.FilterType.ShowAll;
            this.FilterItem.ft_schema = TreeViewFilterForm.FilterType.ShowAll;
            this.FilterItem.ft_tab = TreeViewFilterForm.FilterType.ShowAll;
            this.FilterItem.conn = "";
            this.FilterItem.schema = "";
            this.FilterItem.tab = "";
        }

    }
}
