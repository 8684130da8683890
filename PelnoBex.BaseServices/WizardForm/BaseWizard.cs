using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Crownwood.Magic.Controls;
using Crownwood.Magic.Forms;

using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.Wrappers;


namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// Summary description for BaseWizard.
	/// </summary>
	public class BaseWizard : Crownwood.Magic.Forms.WizardDialog
    {
        /// <summary>
        /// Wizard properties
        /// </summary>
        public WizardControl Wizard    { get { return wizardControl; } }

        private int              m_PreviousPageNumber;

        private DataGridTableStyle objdataGridTableStyle;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Handles the bi-directional communication between the form and the wizard orchestrator.
		/// </summary>
		private BaseOrchestrator m_Orchestrator = null;

		/// <summary>
		/// The general form and wiard orchestration engine.
		/// </summary>
		public FormHandler m_FormHandler = null;

        /// <summary>
        /// Full file path to the XML configuration model that defined the wizard.
        /// </summary>
		public string XMLConfigFilePath;

        /// <summary>
        /// The name of the parent wizard.
        /// </summary>
        private string m_ParentWizardName;



		#region " Designer Support "

		public BaseWizard(
            string XMLConfigFilePath,
            BaseOrchestrator ParentOrchestrator,
            string ParentName                    
            )
		{
            m_ParentWizardName = ParentName;
			// The parent name is set before InitializeComponent. The fields used by the Load
			// handler are filled by the end of the constructor, before Load can fire.
			InitializeComponent();
            this.XMLConfigFilePath   = XMLConfigFilePath;
            m_Orchestrator      = ParentOrchestrator;
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region " Windows Form Designer generated code "
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.objdataGridTableStyle = new DataGridTableStyle();
			this.SuspendLayout();
			// 
			// wizardControl
			// 
            this.wizardControl.AssignDefaultButton = true;
			this.wizardControl.BackColor = System.Drawing.SystemColors.Control;
			this.wizardControl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.wizardControl.Name = "wizardControl1";
            this.wizardControl.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.No;
			this.wizardControl.Size = new System.Drawing.Size(661, 466);
            this.wizardControl.Title = "";
			this.wizardControl.Load += new System.EventHandler(this.wizardControl1_Load);
            this.wizardControl.SelectionChanged += new System.EventHandler(this.wizardControl_SelectionChanged);
            
			// 
			// objdataGridTableStyle
			// 
			this.objdataGridTableStyle.DataGrid = null;
			this.objdataGridTableStyle.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.objdataGridTableStyle.MappingName = "btxxxEvolutionCAT2";
			// 
			// BaseWizard
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(661, 466);
            this.MaximizeBox = false;
			this.Name = "BaseWizard";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Load += new System.EventHandler(this.ShapeWizard_Load);
			this.ResumeLayout(false);
		}
		#endregion

		#endregion


		#region " Event Passthrus to Orchestrator "

		protected override void OnWizardPageEnter(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
		{
			// The form is repainted after the orchestrator has changed the page on entry.
			this.m_Orchestrator.OnWizardPageEnter(wp, wc);
			this.Refresh();
		}

		protected override void OnWizardPageLeave(Crownwood.Magic.Controls.WizardPage wp, Crownwood.Magic.Controls.WizardControl wc)
		{
			this.m_Orchestrator.OnWizardPageLeave(wp, wc);
		}

		protected override void OnCancelClick(object sender, System.EventArgs e)
		{
			WizardControl wc          = this.wizardControl;
			// SelectedIndex is used as a direct index, so a page must be selected when this runs.
			WizardPage    wizardpage  = this.wizardControl.WizardPages[this.wizardControl.SelectedIndex];

			// Let the custom form processes do their work.
			// If CancelClick is true (handeled in the wizard form orchestrators, continue the cancel process
			bool CancelClick = m_Orchestrator.OnCancelClick(wizardpage, wc);
		    // The dialog closes only when the orchestrator agrees to the cancel.
		    if (CancelClick == true)
		    {
			    // Fire the original handeler
                base.OnCancelClick(sender, e);
            }
        }

        protected override void OnBackClick(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Process the tag parameters for the current wizard page.
            this.ProcessWizardPageValues();

            WizardControl wc = this.wizardControl;
            WizardPage wizardpage = this.wizardControl.WizardPages[this.wizardControl.SelectedIndex];

            // Let the custom form processes do their work.
            // If not handeled, then fire the default handler
            bool isHandeled = m_Orchestrator.OnBackClick(wizardpage, wc);
            // The default Back behaviour runs only when the orchestrator did not take over the
            // click.
            if (isHandeled == false)
            {
                // Fire the original handeler
                base.OnBackClick(sender, e);
            }
        }

		protected override void OnNextClick(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Process the tag parameters for the current wizard page.
            this.ProcessWizardPageValues();

          	WizardControl wc = this.wizardControl;
          	WizardPage wizardpage = this.wizardControl.WizardPages[this.wizardControl.SelectedIndex];

            // Let the custom form processes do their work.
          	bool isHandeled = m_Orchestrator.OnNextClick(wizardpage, wc);
            // After the orchestrator has handled Next, the stored parameters are pushed back into
            // the controls on every page, not just the current one. This way values the
            // orchestrator set show up on any page the user reaches later.
            this.DoAllWizardControlTagValues();

		    // Next only moves on when the orchestrator returns true. Otherwise the event is
		    // cancelled and the user stays on the page. This is the opposite of Back, where true
		    // means the orchestrator has already handled the click.
		    if (isHandeled == true)
		    {
			    // Fire the original handeler
			    base.OnNextClick(sender, e);
            }
            else
            {
                e.Cancel = true;
            }
		}

        /// <summary>
        /// Ensures that pages that are disabled are not shown to the user.
        /// </summary>
        /// <param name="sender">The wizard</param>
        /// <param name="e"></param>
        private void wizardControl_SelectionChanged(object sender, EventArgs e)
        {
            WizardPage WizardPage = wizardControl.WizardPages[wizardControl.SelectedIndex];
            if (WizardPage.Enabled == false)
            {
                // A disabled page is skipped in the direction the user was moving. An index at or
                // below the previous one means a move backward, so step back one more; otherwise
                // step forward one. Only one step is taken here.
                if (wizardControl.SelectedIndex <= this.m_PreviousPageNumber)
                {
                    wizardControl.SelectedIndex = wizardControl.SelectedIndex-1;
                }
                else
                {
                    wizardControl.SelectedIndex = wizardControl.SelectedIndex+1;
                }
            }

            // Record the index that is finally shown, not the disabled one, so the next direction
            // check compares against a page the user actually saw.
            m_PreviousPageNumber = wizardControl.SelectedIndex;
            // Repaint so that a page change forced here shows up at once.
            this.Refresh();
        }

		#endregion



        #region " Form-level Functions "

        /// <summary>
        /// Try to populate the form parameters into a session object for wider distribution
        /// </summary>
        private void DoWizardPageTagValues()
        {
            // Only the page now showing is saved. Values on other pages stay as they were last
            // stored.
            WizardPage WizardPage = wizardControl.WizardPages[wizardControl.SelectedIndex];

            foreach (Control ChildControl in WizardPage.Controls)
            {
                RecurseDoWizardPageTagValues(ChildControl);
            }

        }


        /// <summary>
        /// Function used to retrieve the control's Tag and text values and place them in the param object
        /// </summary>
        /// <param name="ChildControl"></param>
        private void RecurseDoWizardPageTagValues(Control ChildControl)
        {
            bool DoRecursion = true;

            string TagValue = "";
            try
            {
                // A control with no Tag throws here and ends up with an empty tag. It is then not
                // saved, but its children are still searched.
                TagValue = ChildControl.Tag.ToString();
            }
            catch
            {
                TagValue = "";
            }

            // Only tagged controls are stored, and the tag is the parameter key. Two controls with
            // the same tag write to the same key, and the last one visited wins.
            if (TagValue != "")
            {
                // CheckBox Controls
                if (ChildControl is CheckBox)
                {
                    CheckBox tmpcnt = (CheckBox)ChildControl;

                    // This stores bool.ToString(), which is "True" or "False". The restore side
                    // compares against bool.TrueString.
                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, tmpcnt.Checked.ToString());

                }
                else if (ChildControl is CATCheckBox)
                {
                    CATCheckBox tmpcnt = (CATCheckBox)ChildControl;

                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, tmpcnt.Checked.ToString());
                }

                // Radio Button Controls
                else if (ChildControl is RadioButton)
                {
                    RadioButton tmpcnt = (RadioButton)ChildControl;

                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, tmpcnt.Checked.ToString());
                }
                else if (ChildControl is CATRadioButton)
                {
                    CATRadioButton tmpcnt = (CATRadioButton)ChildControl;

                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, tmpcnt.Checked.ToString());
                }

                // ComboBox Controls
                else if (ChildControl is ComboBox)
                {
                    ComboBox tmpcnt = (ComboBox)ChildControl;

                    // Find the default combo text
                    string SelectedValue = ChildControl.Text;

                    // Get the item value, if it's a list item value
                    if (tmpcnt.SelectedItem is CATListItem)
                    {
                        CATListItem selectedItem = (CATListItem)tmpcnt.SelectedItem;
                        SelectedValue = selectedItem.Value;
                    }

                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, SelectedValue);
                }

                // TextBox Controls
                else if (ChildControl is TextBox)
                {
                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, ChildControl.Text);
                }

                // DataGrid Controls
                else if (ChildControl is DataGrid)
                {
                    DataGrid DataGridItems = (DataGrid)ChildControl;
                    // The DataSet object itself is stored, not a copy of its values. Later edits
                    // in the grid show up in the parameter.
                    DataSet WizClassesForShapelets = (DataSet)DataGridItems.DataSource;

                    ParamCache.GlobalWizardParams.AddCustomParam(TagValue, WizClassesForShapelets);
                }

                // User Controls
                else if (ChildControl is CATBaseUserControl)
                {
                    CATBaseUserControl tmpcnt = (CATBaseUserControl)ChildControl;
                    tmpcnt.SaveParameters();
                    // A CATBaseUserControl saves its own contents. Its children are not visited,
                    // so the same values are not saved twice.
                    DoRecursion = false;
                }
            }



            // --------------------------------------------------------------------------
            // Breakdown hiearchy and go for the leaves
            if (ChildControl.Controls.Count > 0)
            {
                if (DoRecursion == true)
                {
                    foreach (Control SubControl in ChildControl.Controls)
                    {
                        // If one child fails, the error is logged and the remaining siblings are
                        // still processed.
                        try
                        {
                            RecurseDoWizardPageTagValues(SubControl);
                        }
                        catch (Exception ex)
                        {
                            ExceptionLogger.PublishCATException(ex);
                        }
                    }
                }
            }
        }



        /// <summary>
        /// Assigns values to the wizard controls based on the params that were supplied in a parameter object.
        /// </summary>
        private void DoAllWizardControlTagValues()
        {
            try
            {
                // Any exception that reaches this level is swallowed, so a failure part way
                // through leaves the remaining pages unrestored.
                foreach (WizardPage WizardPage in wizardControl.WizardPages)
                {
                    foreach (Control ChildControl in WizardPage.Controls)
                    {
                        RecurseDoAllWizardControlTagValues(ChildControl);
                    }
                }
            }
            catch
            {
            }
        }



        /// <summary>
        /// Recurse through the controls to extract the tag values, and assign them to controls, if they exist.
        /// </summary>
        /// <param name="ChildControl"></param>
        private void RecurseDoAllWizardControlTagValues(Control ChildControl)
        {
            bool DoRecursion = true;

            string TagValue = "";
            try
            {
                TagValue = ChildControl.Tag.ToString();
            }
            catch
            {
                TagValue = "";
            }


            // See if the TagValue exists within the generator parameters
            if ((TagValue != "") && (ParamCache.GlobalWizardParams.CustomParamExists(TagValue) == true))
            {
                // CheckBox Controls
                if (ChildControl is CheckBox)
                {
                    CheckBox cbxItem = (CheckBox)ChildControl;

                    // Any stored value other than exactly "True" unchecks the box.
                    cbxItem.Checked = (ParamCache.GlobalWizardParams.FindCustomParam(TagValue) == bool.TrueString);
                }
                else if (ChildControl is CATCheckBox)
                {
                    CATCheckBox cbxItem = (CATCheckBox)ChildControl;

                    cbxItem.Checked = (ParamCache.GlobalWizardParams.FindCustomParam(TagValue) == bool.TrueString);
                }

                // Radio Button Controls
                else if (ChildControl is RadioButton)
                {
                    RadioButton rdbItem = (RadioButton)ChildControl;

                    rdbItem.Checked = (ParamCache.GlobalWizardParams.FindCustomParam(TagValue) == bool.TrueString);
                }
                else if (ChildControl is CATRadioButton)
                {
                    CATRadioButton rdbItem = (CATRadioButton)ChildControl;

                    rdbItem.Checked = (ParamCache.GlobalWizardParams.FindCustomParam(TagValue) == bool.TrueString);
                }


                // DropDownCombo Controls
                else if (ChildControl is ComboBox)
                {
                    ComboBox cboTmp = (ComboBox)ChildControl;

                    // Find a stored parameter and select the item based on it's value
                    string DefaultValue = ParamCache.GlobalWizardParams.FindCustomParam(TagValue);
                    // An empty stored value selects the first item, if there is one.
                    if (DefaultValue.Length != 0)
                    {
                        try
                        {
                            // Items are cast to CATListItem. A non-CATListItem item throws, which
                            // ends the search silently and leaves the selection unchanged. If no
                            // Value matches, the selection is also left unchanged.
                            for (int i = 0; i < cboTmp.Items.Count; i++)
                            {
                                CATListItem Item = (CATListItem)cboTmp.Items[i];
                                if (Item.Value == DefaultValue)
                                {
                                    cboTmp.SelectedIndex = i;
                                    break;
                                }
                            }
                        }
                        catch
                        {
                        }
                    }
                    else
                    {
                        // Select the first item by default
                        if (cboTmp.Items.Count > 0)
                        {
                            cboTmp.SelectedIndex = 0;
                        }
                    }

                }

                // TextBox Controls
                else if (ChildControl is TextBox)
                {
                    ChildControl.Text = ParamCache.GlobalWizardParams.FindCustomParam(TagValue);
                }

                // DataGrid Controls
                else if (ChildControl is DataGrid)
                {
                    DataGrid DataGridItems = (DataGrid)ChildControl;
                    // The same DataSet instance that was saved is rebound to the grid.
                    DataSet WizClassesForShapelets = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(TagValue);
                    DataGridItems.DataSource = WizClassesForShapelets;
                }

                // User Controls
                else if (ChildControl is CATBaseUserControl)
                {
                    CATBaseUserControl tmpcnt = (CATBaseUserControl)ChildControl;
                    tmpcnt.SetParameters();
                    // A user control restores its own children, so recursion stops here.
                    DoRecursion = false;
                }
            }


            // --------------------------------------------------------------------------
            // Breakdown hiearchy and go for the leaves
            if (ChildControl.Controls.Count > 0)
            {
                if (DoRecursion == true)
                {
                    foreach (Control SubControl in ChildControl.Controls)
                    {
                        try
                        {
                            RecurseDoAllWizardControlTagValues(SubControl);
                        }
                        catch (Exception ex)
                        {
                            ExceptionLogger.PublishCATException(ex);
                        }
                    }
                }
            }
        }

        #endregion             
        
        
		#region " WizardPage Functions "

		/// <summary>
		/// Gets the wizard page at the given index, or null if there is none.
		/// </summary>
		public WizardPage GetWizardPage(int Index)
		{
			try
			{
				// An index out of range, such as -1, gives null instead of an exception.
				return this.wizardControl.WizardPages[Index];
			}
			catch
			{
				return null;
			}
		}

        public WizardPage GetWizardPage(string PageName)
        {
            int Index = -1;
            WizardPage CurrentPage;

            // The first page whose Name matches exactly, with case counting, is returned. No match
            // leaves the index at -1, which gives null.
            for (int i = 0; i < this.wizardControl.WizardPages.Count; i++)
            {
                CurrentPage = wizardControl.WizardPages[i];
                if (CurrentPage.Name == PageName)
                {
                    Index = i;
                    break;
                }
            }

            return GetWizardPage(Index);
        }


		/// <summary>
		/// Set specific wizard pages to enabled or disabled
		/// </summary>
		public void SetWizardPageEnabled(string PageName, bool Enabled)
		{
            WizardPage WizardPage = this.GetWizardPage(PageName);
			// An unknown page name is ignored.
			if (WizardPage != null)
			{
				WizardPage.Enabled = Enabled;
			}
		}



        /// <summary>
        /// Sets the form so that it shows the last wizard page.
        /// </summary>
        public void SetLastWizardPage()
        {
            // This is the zero-based index of the last page.
            base.wizardControl.SelectedIndex = (this.wizardControl.WizardPages.Count - 1);
        }



        /// <summary>
        /// Get the total number of wizard pages
        /// </summary>
        /// <returns></returns>
        public int GetWizardPageCount()
        {
            return this.wizardControl.WizardPages.Count;
        }



        /// <summary>
        /// Sets the form so that it shows the visible page.  Do weird stuff to make it work.
        /// </summary>
        public void SetWizardPage(int PageNumber)
        {
            // PageNumber values below 1 or above the page count are ignored. PageNumber counts
            // from 1, SelectedIndex from 0.
            if (PageNumber < 1) return;
            if (PageNumber > this.wizardControl.WizardPages.Count) return;

            this.wizardControl.SelectedIndex = PageNumber - 1;

        }


        /// <summary>
        /// Assigns the stored parameter values to all the wizard controls
        /// </summary>
        public void SetAllControls()
        {
            DoAllWizardControlTagValues();
        }


        /// <summary>
        /// Stores the current page's tag values and lets the orchestrator process the page state
        /// </summary>
        private void ProcessWizardPageValues()
        {
            DoWizardPageTagValues();
            // Tag values are stored before the orchestrator processes the page state, so it sees
            // the current values.
            this.m_Orchestrator.ProcessWizardPageState();
        }
        #endregion


        #region " Generic Control Event Delegation "

        /// <summary>
		/// Handles the wizard page events
		/// </summary>
		public void GenericEvent_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			this.m_Orchestrator.GenericEvent_SelectedIndexChanged(sender, e);
		}

        public void GenericEventDataGrid_MouseUp(object sender, MouseEventArgs e)
        {
            this.m_Orchestrator.GenericEventDataGrid_MouseUp(sender, e);
        }



        /// <summary>
        /// Toggles the value of a boolean cell when it becomes the current cell
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void GenericEventDataGrid_CurrentCellChanged(object sender, System.EventArgs e)
        {
            int RowNumber;
            int ColumnNumber;
            DataGrid dgdTmp = (DataGrid)sender;

            DataGridCell selectedCell = dgdTmp.CurrentCell;
            RowNumber = selectedCell.RowNumber;
            ColumnNumber = dgdTmp.CurrentCell.ColumnNumber;

            DataSet WizClassesForShapelets = (DataSet)dgdTmp.DataSource;
            // Only the first table of the grid's DataSet is used. The grid must be bound to a
            // DataSet, not to a bare DataTable.
            DataTable WizClassesForShapeletsTable = WizClassesForShapelets.Tables[0];

            // Clicking a Boolean cell flips its value. Cells of other types are left alone.
            if (WizClassesForShapeletsTable.Columns[ColumnNumber].DataType == System.Type.GetType("System.Boolean"))
            {
                try
                {
                    // A DBNull cell fails this cast and is skipped without any change.
                    bool BoolValue = (bool)WizClassesForShapeletsTable.Rows[RowNumber][ColumnNumber];

                    WizClassesForShapeletsTable.Rows[RowNumber].BeginEdit();
                    WizClassesForShapeletsTable.Rows[RowNumber][ColumnNumber] = !BoolValue;
                    WizClassesForShapeletsTable.Rows[RowNumber].EndEdit();
                    // AcceptChanges marks the row as unchanged, so the toggle is not reported as a
                    // pending edit.
                    WizClassesForShapeletsTable.Rows[RowNumber].AcceptChanges();
                }
                catch
                {
                }
            }
        }


        /// <summary>
        /// Finds a control in the form
        /// </summary>
        /// <param name="ControlName"></param>
        /// <returns></returns>
        public Control FindControlByName(string ControlName)
        {
            Control FoundControl = null;

            foreach (Control objControl in this.Controls)
            {
                // Matching ignores case, because both names are upper-cased. The search is
                // depth-first and returns the first match in control order.
                if ((FoundControl = Find_Control(ControlName.ToUpper(), objControl)) != null)
                {
                    break;
                }
            }

            return FoundControl;
        }


        /// <summary>
        /// Checks if a control exists
        /// </summary>
        /// <param name="ControlName"></param>
        /// <returns></returns>
        public bool ControlExists(string ControlName)
        {
            Control FoundControl = null;

            foreach (Control objControl in this.Controls)
            {
                if ((FoundControl = Find_Control(ControlName.ToUpper(), objControl)) != null)
                {
                    return true;
                }
            }

            if (FoundControl != null)
            {
                return true;
            }
            return false;
        }


        /// <summary>
        /// Recurses the subitems of a form and tries to match a control name to it
        /// </summary>
        /// <param name="ControlName"></param>
        /// <param name="SearchObject"></param>
        /// <returns></returns>
        Control Find_Control(string ControlName, Control SearchObject)
        {
            Control FoundControl = null;

            // A control matches itself before any of its children are checked.
            if (SearchObject.Name.ToUpper() == ControlName)
            {
                FoundControl = SearchObject;
                return (FoundControl);
            }

            if (SearchObject.Controls.Count > 0)
            {
                foreach (Control objControl in SearchObject.Controls)
                {
                    // Stop at the first descendant that matches.
                    if ((FoundControl = Find_Control(ControlName, objControl)) != null)
                    {
                        break;
                    }
                }
            }

            return (FoundControl);
        }


        /// <summary>
        /// Sets all boolean columns in a datagrid to the given value
        /// </summary>
        /// <param name="dgItems"></param>
        /// <param name="SelectItems"></param>
        public void SelectDeselectBooleanColumns(DataGrid dgItems, bool SelectItems)
        {
            try
            {
                ArrayList BoolColumns = new ArrayList();

                //initialize datatable and dataset
                DataSet dsItems = (DataSet)dgItems.DataSource;
                DataTable tblItems = dsItems.Tables[0];

                // Figure out which items are boolean and add them to an array
                string ColName;
                string ColType;
                foreach (DataColumn tmpDataColumn in tblItems.Columns)
                {
                    ColName = tmpDataColumn.ColumnName;
                    ColType = tmpDataColumn.DataType.ToString();
                    // The column type is compared by its full type name.
                    if (ColType == "System.Boolean")
                    {
                        BoolColumns.Add(ColName);
                    }
                }

                if (BoolColumns.Count > 0)
                {
                    // Iterate through all the true columns in the x and y collection.
                    foreach (DataRow DataRow in tblItems.Rows)
                    {
                        foreach (string ColumnName in BoolColumns)
                        {
                            //change select to desired value
                            DataRow[ColumnName] = SelectItems;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // Errors such as a missing DataSet or table are logged, and the grid is left as it
                // was.
                ExceptionLogger.PublishCATException(ex);
                return;
            }
        }


        /// <summary>
        /// Sets the given boolean column in a datagrid to the given value
        /// </summary>
        /// <param name="dgItems"></param>
        /// <param name="SelectedColumn"></param>
        /// <param name="SelectItems"></param>
        public void SelectDeselectBooleanColumns(DataGrid dgItems, string SelectedColumn, bool SelectItems)
        {
            try
            {
                ArrayList BoolColumns = new ArrayList();

                //initialize datatable and dataset
                DataSet dsItems = (DataSet)dgItems.DataSource;
                DataTable tblItems = dsItems.Tables[0];

                // Figure out which items are boolean and add them to an array
                string ColName;
                string ColType;
                foreach (DataColumn tmpDataColumn in tblItems.Columns)
                {
                    ColName = tmpDataColumn.ColumnName;
                    ColType = tmpDataColumn.DataType.ToString();
                    // The column name must match exactly, with case counting. A non-Boolean column
                    // of that name is ignored.
                    if (SelectedColumn == ColName)
                    {
                        if (ColType == "System.Boolean")
                        {
                            BoolColumns.Add(ColName);
                        }
                    }
                }

                if (BoolColumns.Count > 0)
                {
                    // Iterate through all the true columns in the x and y collection.
                    foreach (DataRow DataRow in tblItems.Rows)
                    {
                        foreach (string ColumnName in BoolColumns)
                        {
                            //change select to desired value
                            DataRow[ColumnName] = SelectItems;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                return;
            }
        }
        #endregion

        private void wizardControl1_Load(object sender, EventArgs e)
        {

        }


        #region " Delegators "
        private void ShapeWizard_Load(object sender, System.EventArgs e)
        {
            // The FormHandler is created only when a configuration path was given. Without one,
            // m_FormHandler stays null.
            if (XMLConfigFilePath != null)
            {
                m_FormHandler = new FormHandler(this, wizardControl.WizardPages, XMLConfigFilePath, this.m_ParentWizardName);
            }

            WizardControl wc = this.wizardControl;
            // InitWizard runs before ConfigureWizard. Both run on Load, after the constructor has
            // set the orchestrator.
            this.m_Orchestrator.InitWizard(wc);
            this.m_Orchestrator.ConfigureWizard(wc);
        }

        /// <summary>
        /// Gets an array of ADOTableWrapper objects, corresponding to the schema as retrieved by the SchemaReader.
        /// </summary>
        /// <returns></returns>
        public ADOTableWrapper[] GetADOTables()
        {
            // Returns whatever the orchestrator's CopyADOTables gives back. The form keeps no
            // schema of its own.
            return this.m_Orchestrator.CopyADOTables();
        }


        /// <summary>
        /// Sets a property for a given table.
        /// </summary>
        /// <param name="ConnectionName"></param>
        /// <param name="SchemaName"></param>
        /// <param name="TableName"></param>
        /// <param name="ADOTablePropertyNames"></param>
        /// <param name="ADOTableProperties"></param>
        public void SetADOTableProperties(string ConnectionName, string SchemaName, string TableName, string[] ADOTablePropertyNames, object[] ADOTableProperties)
        {
            this.m_Orchestrator.SetADOTableProperties(ConnectionName, SchemaName, TableName, ADOTablePropertyNames, ADOTableProperties);
        }


        /// <summary>
        /// Loads the schema contained in the SchemaReader into an ADOTableWrapper collection
        /// </summary>
        public void LoadADOSchemaReader()
        {
            this.m_Orchestrator.LoadADOSchemaReader();
        }


        /// <summary>
        /// Loads the schema from the DataRepository onto a treeview.
        /// </summary>
        /// <param name="tvwTables"></param>
        public void LoadItemTreeView(ref TreeView tvwTables)
        {
            this.m_Orchestrator.LoadItemTreeView(ref tvwTables);
        }


        /// <summary>
        /// Clears the schema stored in memory
        /// </summary>
        public void ClearSchemaCache()
        {
            this.m_Orchestrator.ClearSchemaCache();
        }


        /// <summary>
        /// Reads the ADOTable Target Schema from a source TreeView
        /// </summary>
        /// <param name="tvwTables"></param>
        public void ReadSchemaFromTreeview(ref TreeView tvwTables, bool LoadColumn, bool LoadRelationships)
        {
            this.m_Orchestrator.ReadSchemaFromTreeview(ref tvwTables, LoadColumn, LoadRelationships);
        }


        /// <summary>
        /// Queues a task to check the selected tables for relationship errors
        /// </summary>
        public bool QueueIntegrityCheck()
        {
            return this.m_Orchestrator.QueueIntegrityCheck();
        }


        /// <summary>
        /// Allows a custom handler for schema read events to see progress on the schema read task
        /// </summary>
        /// <param name="schemaReadEventHandler"></param>
        public void AddSchemaReadEventHandler(SchemaReader.BaseSchemaReader.SchemaReadEventHandler schemaReadEventHandler)
        {
            this.m_Orchestrator.AddSchemaReadEventHandler(schemaReadEventHandler);
        }


        /// <summary>
        /// Calls the attribute editor
        /// </summary>
        public void ShowAttributeEditor(TreeNodeCollection tvwTableNodes)
        {
            this.m_Orchestrator.ShowAttributeEditor(tvwTableNodes);
        }


        /// <summary>
        /// Calls the error list editor
        /// </summary>
        public void ShowErrorList()
        {
            this.m_Orchestrator.ShowErrorList();
        }


        /// <summary>
        /// Allows for an external process to tell the generator to abort
        /// </summary>
        /// <param name="HasRequestedCancel"></param>
        public void SetHasRequestedCancel(bool HasRequestedCancel)
        {
            this.m_Orchestrator.SetHasRequestedCancel(HasRequestedCancel);
        }

        /// <summary>
        /// Adds an event handler to monitor the status of the generator
        /// </summary>
        /// <param name="generatorStatusUpdateEventHandler"></param>
        public void AddGeneratorStatusUpdateEvent(BaseOrchestrator.GeneratorStatusUpdateEventHandler generatorStatusUpdateEventHandler)
        {
            this.m_Orchestrator.AddGeneratorStatusUpdateEvent(generatorStatusUpdateEventHandler);
        }


        /// <summary>
        /// Adds an event handler to monitor the status of the generator
        /// </summary>
        /// <param name="generatorPhaseStatusUpdateEventHandler"></param>
        public void AddGeneratorPhaseStatusUpdateEvent(BaseOrchestrator.GeneratorPhaseStatusUpdateEventHandler generatorPhaseStatusUpdateEventHandler)
        {
            this.m_Orchestrator.AddGeneratorPhaseStatusUpdateEvent(generatorPhaseStatusUpdateEventHandler);
        }


        /// <summary>
        /// Generates code.
        /// </summary>
        public void GenerateCode()
        {
            this.m_Orchestrator.GenerateCode();
        }




        #endregion
    }
}
