/*
 * Manages the wizard page that shows, edits and uses the connection list held in the shared wizard
 * parameter cache under the connection-dataset key. On load the list is either read from that
 * cache or from an XML file under the workbench path, then bound to the grid, whose columns are
 * styled so that only two are shown. The refresh button and row clicks open editing (or, in
 * execute mode, build an entry from the current connection string) and then rebuild database
 * tables from the first connection row. Moving to the next page runs a longer, progress-reported
 * sequence of table, user and permission creation against that same first row. Every handler
 * returns early in the workbench and logs exceptions instead of rethrowing them.
 */
using Crownwood.Magic.Controls;
using System;
using System.Drawing;
using System.IO;
using System.Data;
using System.Web;
using System.Windows.Forms;
using System.Management;

using PelnoBex.BaseServices.ConnectionItem;
using PelnoBex.BaseServices.ConnectionAccess;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.MetaData;
using PelnoBex.BaseServices.Security;
using PelnoBex.BaseServices.SqlCache;
using PelnoBex.BaseServices.Resources;

namespace PelnoBex.BaseServices.UserControls {
    public partial class CATConnectionDataGrid : CATBaseUserControl {
        #region methods




        /// <summary>
        /// Loads the connection list and binds it to the grid; the cached dataset wins, and the XML
        /// file is read only when the cache has no entry, so edits kept in memory are not
        /// overwritten by the file.
        /// </summary>
        private void FillConnectionStringList() {
            DataSet connDS = new DataSet();

            try {
                if (ParamCache.GlobalWizardParams.CustomParamExists(GlobalResource.params_CustomParam_ConnectionDataSet)) {
                    connDS = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                } else {
                    // The folder is the workbench path joined with a subfolder named by the same
                    // resource string used as the cache key, and the XML file name is joined onto
                    // that folder in the next step.
                    string connschemaPath = Path.Combine(ParamCache.GlobalWizardParams.FindCustomParam(GlobalResource.params_CustomParam_WorkBenchPath), GlobalResource.params_CustomParam_ConnectionDataSet);
                    string xmlconnfile = Path.Combine(connschemaPath, GlobalResource.app_DataConnectionDataSet_xml);
                    connDS = XMLXSDWrapper.LoadDataSetSchemaFromXML(xmlconnfile);
                }

                // Binding also runs the column styling, so the table style added by SetTableStyle
                // must already be on the grid for the columns to be found.
                FillConnectionStringList(connDS);
                // Repeats the check done inside the overload, so the button state reflects the
                // cache after this load.
                DisableControlIfValidConnectionString();
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }

        }

        /// <summary>
        /// Binds the grid to the named table in the given dataset, applies the column styles for
        /// it, then updates the refresh button; any failure is logged and the grid stays as it was.
        /// </summary>
        private void FillConnectionStringList(DataSet ds) {
            try {
                dataGrid1.SetDataBinding(ds, GlobalResource.WizardDBConnectionTable_DataSet_Name);
                SetTableStyleColumns();
                DisableControlIfValidConnectionString();
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Sets the refresh button from the cached list: with at least one row in the first table
        /// the button is disabled, otherwise it is enabled except in execute mode. If the cache has
        /// no entry at all, the button keeps whatever state it had.
        /// </summary>
        void DisableControlIfValidConnectionString() {
            try {


                if (ParamCache.GlobalWizardParams.CustomParamExists(GlobalResource.params_CustomParam_ConnectionDataSet)) {
                    DataSet connDS = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                    // Both counts are checked, so a dataset with no tables counts as empty, as
                    // does one whose first table has no rows.
                    if (connDS.Tables.Count > 0 && connDS.Tables[0].Rows.Count >= 1) {
                        btnRefresh.Enabled = false;
                    } else {
                        // In execute mode an empty list leaves the button as it is; the load
                        // handler has already disabled it there.
                        if (ParamCache.GlobalWizardParams.RuntimeMode != GlobalResource.params_RuntimeMode_Execute) {
                            btnRefresh.Enabled = true;
                        }
                    }
                }
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }


        /// <summary>
        /// Creates or edits the connection entry and then builds the database tables that depend on
        /// it. Execute mode builds an entry from the current connection string without user input;
        /// any other mode opens the edit dialog. Afterwards it reloads the grid and reads the
        /// cached dataset again, so the table-building steps use whatever the entry step left in
        /// the cache.
        /// </summary>
        void RefreshConnectionDataGrid() {
            try {
                DataSet datasetConnPath;


                // Starts from the XML file but replaces it with the cached dataset when one
                // exists, so the new entry is added to the list already in memory.
                if (ParamCache.GlobalWizardParams.RuntimeMode == GlobalResource.params_RuntimeMode_Execute) {
                    string connschemaPath = Path.Combine(ParamCache.GlobalWizardParams.FindCustomParam(GlobalResource.params_CustomParam_WorkBenchPath), GlobalResource.params_CustomParam_ConnectionDataSet);
                    string xmlconnfile = Path.Combine(connschemaPath, GlobalResource.app_DataConnectionDataSet_xml);
                    datasetConnPath = new DataSet();
                    datasetConnPath = XMLXSDWrapper.LoadDataSetSchemaFromXML(xmlconnfile);

                    if (ParamCache.GlobalWizardParams.CustomParamExists(GlobalResource.params_CustomParam_ConnectionDataSet)) {
                        datasetConnPath = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                    }

                    // Splits the current connection string on the semicolon resource and rebuilds
                    // it piece by piece, joining with the same separator.
                    string s = ConnectionStringAccessor.GetConnectionString();
                    string[] parsestring = s.Split(GlobalResource.params_Separator_Semicolon.ToCharArray());
                    string cs = "";
                    string separator = "";
                    foreach (string str in parsestring) {
                        // The match is case-insensitive on the start of each piece, so a piece
                        // beginning with the password key is written back as that key and the
                        // equals resource with its value dropped. For three pieces where only the
                        // second matches, the result is first;key=;third, with the resource values
                        // in place of key and the equals sign.
                        if (str.ToLower().StartsWith(GlobalResource.params_ADOConnectionString_Password.ToLower())) {
                            cs = cs + separator + GlobalResource.params_ADOConnectionString_Password + GlobalResource.params_Equals_Char;
                        } else {
                            cs = cs + separator + str;
                        }
                        // The separator starts empty and is set after the first piece, so the
                        // rebuilt string has no leading semicolon.
                        separator = GlobalResource.params_Separator_Semicolon;
                    }

                    // Adds the entry to the chosen dataset with the rebuilt string, the SQL Server
                    // and text command types, the workbench path and the fixed flags given here.
                    ConnectionItem.ConnectionItemHelper.SaveToDataSet("", GlobalResource.params_ADOConnectionString, GlobalResource.params_Connection_Type_ADO, false, true, true, true, true, true, false, true, datasetConnPath, GlobalResource.params_Connection_DataBase_Type_SqlServer, GlobalResource.params_Connection_CmdType_Text,
        ParamCache.GlobalWizardParams.FindCustomParam(GlobalResource.params_CustomParam_WorkBenchPath), cs, "", "", "", "",
        GlobalResource.params_Connection_Specify_True, GlobalResource.params_Uninitialized_StringState, "",
        GlobalResource.params_SelectStoredProcedures_NoIntegratedSecurity);

                } else {
                    // Outside execute mode the user adds or edits the entry in a modal dialog; the
                    // code continues only after it closes.
                    ConnectionItem.ConnectionItemEdit form = new ConnectionItem.ConnectionItemEdit();
                    form.ShowDialog();
                }
                // Reloads the grid so it shows the entry just saved or edited before the dependent
                // tables are built.
                FillConnectionStringList();

                // Both flags default to false when the parameter is absent, so a missing setting
                // skips the matching table step below.
                bool restrictUsers = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_RestrictUsers_AccessType, false);
                bool AccessByUser = ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_AccessByUser, false);
                // Read again from the cache rather than reusing the dataset from above, because
                // the cached one is what later steps and the grid use.
                datasetConnPath = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                DataRow dr = null;
                // The menu, page-group and settings tables are built from the first row only, and
                // only when the first table has at least one row.
                if (datasetConnPath.Tables.Count != 0 && datasetConnPath.Tables[0].Rows.Count != 0) {
                    dr = datasetConnPath.Tables[0].Rows[0];
                    MetaData.MetaDataHelper.CreateMenuTable(dr, AccessByUser);
                    MetaData.MetaDataHelper.CreatePageGroupTables(dr);
                    MetaData.MetaDataHelper.CreateSettingsTable(dr);
                }

                // This step runs even when no row was found, in which case dr is still null when
                // passed on.
                if (ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_AllowCertainFilesOnly, false)) {
                    Resources.ResourcesHelper.CreateResourceTables(dr);
                }

                // Each optional step re-reads the cached dataset and the first row, so every step
                // sees the current cache entry.
                if (restrictUsers) {
                    datasetConnPath = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                    dr = null;
                    if (datasetConnPath.Tables.Count != 0 && datasetConnPath.Tables[0].Rows.Count != 0) {
                        dr = datasetConnPath.Tables[0].Rows[0];
                        MetaData.MetaDataHelper.CreateMetaDataTables(dr);
                    }
                }

                if (AccessByUser) {
                    datasetConnPath = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                    dr = null;
                    if (datasetConnPath.Tables.Count != 0 && datasetConnPath.Tables[0].Rows.Count != 0) {
                        dr = datasetConnPath.Tables[0].Rows[0];

                        Security.SecurityHelper.CreateSecurityTables(dr);
                    }
                }

                // Runs after all table steps so the button reflects the list as it stands once
                // refreshing is done.
                DisableControlIfValidConnectionString();
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }



        /// <summary>
        /// Adds an empty table style mapped to the connection table name; SetTableStyleColumns
        /// later finds it by that name, so this must run before the first binding. Calling it twice
        /// adds a second style with the same mapping name.
        /// </summary>
        public void SetTableStyle() {
            try {

                DataGridTableStyle dataGridTableStyle1 = new DataGridTableStyle();
                dataGridTableStyle1.MappingName = GlobalResource.WizardDBConnectionTable_DataSet_Name;

                this.dataGrid1.TableStyles.Add(dataGridTableStyle1);


            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }



        /// <summary>
        /// Styles the bound connection table's columns by looking each one up by column name in the
        /// table style. Only the connection-string column (355 wide) and date-created column (225
        /// wide) get visible widths; every other listed column is set to width 0 so it takes no
        /// space. All listed columns are made read-only, so edits go through the dialog rather than
        /// the grid.
        /// </summary>
        void SetTableStyleColumns() {
            try {
                DataGridColumnStyle ds;

                // Looked up by mapping name; if SetTableStyle has not run, this lookup finds no
                // style and the first column access fails into the catch below, leaving any
                // columns not yet reached unstyled.
                DataGridTableStyle dataGridTableStyle1 = dataGrid1.TableStyles[GlobalResource.WizardDBConnectionTable_DataSet_Name];

                //ConnectionString
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBConnectionStringCol_DataSet_Name];
                // These two columns use a separate display-name resource for their headers; the
                // hidden columns reuse their column names as headers.
                ds.HeaderText = GlobalResource.WizardDBConnectionStringCol_DataGrid_Name;
                ds.Width = 355;
                ds.ReadOnly = true;



                //ID
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_ConnectionID];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_ConnectionID;
                ds.Width = 0;
                ds.ReadOnly = true;

                //ConnectionType
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBCon_TypeCol_DataSet_Name];
                ds.HeaderText = GlobalResource.WizardDBCon_TypeCol_DataSet_Name;
                ds.Width = 0;
                ds.ReadOnly = true;

                //DateCreated

                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBDateCreatedCol_DataSet_Name];
                ds.HeaderText = GlobalResource.WizardDBDateCreatedCol_DataGrid_Name;
                ds.Width = 225;
                ds.ReadOnly = true;

                //CommandType
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBCmdTypeCol_DataSet_Name];
                ds.HeaderText = GlobalResource.WizardDBCmdTypeCol_DataSet_Name;
                ds.Width = 0;
                ds.ReadOnly = true;

                //**ConnectionTimeOut
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBConnectionTimeOutCol_DataSet_Name];
                ds.HeaderText = GlobalResource.WizardDBConnectionTimeOutCol_DataSet_Name;
                ds.Width = 0;
                ds.ReadOnly = true;

                //IntegratedSecurity
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBIntegratedSecurityCol_DataSet_Name ];
                ds.HeaderText = GlobalResource.WizardDBIntegratedSecurityCol_DataSet_Name;
                ds.Width = 0;
                ds.ReadOnly = true;

                //InitialCatalog
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_InitialCatalog ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_InitialCatalog;
                ds.Width = 0;
                ds.ReadOnly = true;

                //connection_can_connect
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_ConnectionCanConnect ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_ConnectionCanConnect;
                ds.Width = 0;
                ds.ReadOnly = true;

                //DataBaseAccess
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_DataBaseAccess ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_DataBaseAccess;
                ds.Width = 0;
                ds.ReadOnly = true;

                //DataSource
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBDataSourceCol_DataSet_Name ];
                ds.HeaderText = GlobalResource.WizardDBDataSourceCol_DataSet_Name;
                ds.Width = 0;
                ds.ReadOnly = true;

                //FriendlyName
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_FriendlyName ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_FriendlyName;
                ds.Width = 0;
                ds.ReadOnly = true;

                //OleDBServicesUsed
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_OleDBServicesUsed ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_OleDBServicesUsed;
                ds.Width = 0;
                ds.ReadOnly = true;

                //PasswordSpecified
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_PasswordSpecified ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_PasswordSpecified;
                ds.Width = 0;
                ds.ReadOnly = true;

                //PromptState
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_PromptState ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_PromptState;
                ds.Width = 0;
                ds.ReadOnly = true;

                //UserID
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.WizardDBUserIDCol_DataSet_Name ];
                ds.HeaderText = GlobalResource.WizardDBUserIDCol_DataSet_Name;
                ds.Width = 0;
                ds.ReadOnly = true;

                //Locale
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_Locale ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_Locale;
                ds.Width = 0;
                ds.ReadOnly = true;

                //ConnectionReadOnly
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_ConnectionReadOnly ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_ConnectionReadOnly;
                ds.Width = 0;
                ds.ReadOnly = true;

                //ConnectionWritePermission
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_ConnectionWritePermission ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_ConnectionWritePermission;
                ds.Width = 0;
                ds.ReadOnly = true;

                //EncryptedPassword
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_EncryptedPassword ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_EncryptedPassword;
                ds.Width = 0;
                ds.ReadOnly = true;

                //Specify
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_Specify ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_Specify;
                ds.Width = 0;
                ds.ReadOnly = true;

                //InitializedState
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_InitializedState ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_InitializedState;
                ds.Width = 0;
                ds.ReadOnly = true;

                //FailedTestMessage
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_FailedTestMessage ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_FailedTestMessage;
                ds.Width = 0;
                ds.ReadOnly = true;

                //ConnectionWorkBenchURL
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_ConnectionWorkbenchURL ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_ConnectionWorkbenchURL;
                ds.Width = 0;
                ds.ReadOnly = true;

                //SSPICollection
                ds = dataGridTableStyle1.GridColumnStyles[GlobalResource.params_Schema_ConnectionDataSet_SSPICollection ];
                ds.HeaderText = GlobalResource.params_Schema_ConnectionDataSet_SSPICollection;
                ds.Width = 0;
                ds.ReadOnly = true;

            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// A release over a cell or row header opens the edit dialog for that row; clicks on
        /// headers, captions or empty space do nothing.
        /// </summary>
        private void dataGrid1_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e) {
            if (!InWorkBench) {
                try {
                    System.Drawing.Point pt = new System.Drawing.Point(e.X, e.Y);

                    // The hit test uses the mouse position relative to the grid, which is what the
                    // event arguments carry.
                    DataGrid.HitTestInfo hti = dataGrid1.HitTest(pt);

                    if (hti.Type == DataGrid.HitTestType.Cell || hti.Type == DataGrid.HitTestType.RowHeader) {
                        // The value in column 0 of the clicked row, as text, is passed to the
                        // dialog as the identifier of the entry to edit.
                        string id = dataGrid1[hti.Row, 0].ToString();
                        ConnectionItem.ConnectionItemEdit form = new ConnectionItem.ConnectionItemEdit(id);
                        form.ShowDialog();
                        // Reloads after the modal dialog closes, so changes made in it appear in
                        // the grid and the button state is recomputed.
                        FillConnectionStringList();
                        DisableControlIfValidConnectionString();
                    }
                } catch (Exception ex) {
                    ExceptionLogger.PublishCATException(ex);
                }
            }
        }

        /// <summary>
        /// Sets up the grid when the page loads: the table style first, then, in execute mode, a
        /// refresh if the cached list is missing or empty, then the bind.
        /// </summary>
        private void ConnectionDataGrid_Load(object sender, EventArgs e) {
            if (!InWorkBench) {
                try {
                    SetTableStyle();
                    if (ParamCache.GlobalWizardParams.RuntimeMode == GlobalResource.params_RuntimeMode_Execute) {
                        // In execute mode the button starts disabled;
                        // DisableControlIfValidConnectionString leaves it that way there even for
                        // an empty list.
                        btnRefresh.Enabled = false;
                        DataSet connDS = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                        // The null check matters here because the cache entry may not exist yet on
                        // the first load in execute mode.
                        if (connDS == null || connDS.Tables.Count == 0 || connDS.Tables[0].Rows.Count == 0) {
                            // Seeds the list from the current connection string so the grid is not
                            // empty on first display.
                            RefreshConnectionDataGrid();
                        }
                    }
                    FillConnectionStringList();
                    DisableControlIfValidConnectionString();
                } catch (Exception ex) {
                    ExceptionLogger.PublishCATException(ex);
                }
            }
        }

        /// <summary>
        /// Runs the same create-or-edit-and-build sequence as the load path, then recomputes the
        /// button state.
        /// </summary>
        private void btnRefresh_Click(object sender, EventArgs e) {
            if (!InWorkBench) {
                try {
                    RefreshConnectionDataGrid();
                    DisableControlIfValidConnectionString();
                } catch (Exception ex) {
                    ExceptionLogger.PublishCATException(ex);
                }
            }
        }

        /// <summary>
        /// Writes the dataset the grid is bound to back into the cache under the connection key;
        /// the cast expects the grid to have been bound to a DataSet by FillConnectionStringList.
        /// </summary>
        public override void SaveParameters() {
            try {
                DataSet connDS = (DataSet)(dataGrid1.DataSource);
                ParamCache.GlobalWizardParams.AddCustomParam(GlobalResource.params_CustomParam_ConnectionDataSet, connDS);
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }




        /// <summary>
        /// Validates the connection list and builds the database objects before the wizard moves
        /// on; returns false to keep the user on this page when the list is empty, the connection
        /// string is invalid or any step throws.
        /// </summary>
        public override bool OnNextClick() {
            bool returnValue = true;

            try {
                if (!InWorkBench) {
                    // Locks the wizard buttons and sets the bar maximum before any step, so the
                    // user cannot navigate while the steps run.
                    SetUIForSavingCustom(true);

                    // Each step below posts the current value and then increments it. With 8
                    // row-based steps and 3 optional ones, the values run 0 through 10, which
                    // stays within the maximum of 11 set in SetUIForSavingCustom.
                    int progress = 0;
                    UpdateProgressBarManually(0, "");
                    if (ParamCache.GlobalWizardParams.CustomParamExists(GlobalResource.params_CustomParam_ConnectionDataSet)) {
                        DataSet connDS = (DataSet)(ParamCache.GlobalWizardParams.FindCustomParamObject(GlobalResource.params_CustomParam_ConnectionDataSet));
                        // An empty first table stops here with a message, before any database work
                        // starts.
                        if (connDS.Tables[0].Rows.Count == 0) {
                            MessageBox.Show(GlobalResource.params_ErrorMessage_Missing_ConnectionString, GlobalResource.params_DialogBox_Title_Error);
                            returnValue = false;
                        } else {

                            // The validity check uses the primary connection string returned by
                            // the helper, not the rows shown in the grid.
                            string connectionstr = ConnectionItemHelper.GetPrimaryADOConnectionString();


                            if (!ConnectionItem.ConnectionItemHelper.IsValidADOCOnnectionString(connectionstr)) {
                                MessageBox.Show(GlobalResource.params_ErrorMessage_ConnectionString, GlobalResource.params_DialogBox_Title_Error);
                                returnValue = false;
                            } else {
                                DataRow dr = null;

                                // Every row-based step below uses the first row only, so a list
                                // with several entries builds objects for its first entry.
                                if (connDS.Tables[0].Rows.Count != 0) {
                                    dr = connDS.Tables[0].Rows[0];

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_Pages_Table);
                                    MetaData.MetaDataHelper.CreateMenuTable(dr, ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_AccessByUser, false));

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_AspNet_User_Data);
                                    SecurityHelper.AddDefaultUsersToAspNetDB(dr);

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_PageGroup_Tables);
                                    MetaData.MetaDataHelper.CreatePageGroupTables(dr);

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_Settings_Table);
                                    MetaData.MetaDataHelper.CreateSettingsTable(dr);

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_Settings_Table);
                                    MetaData.MetaDataHelper.CreateImageUploadTable(dr);

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_Security_DBAccess_Files);
                                    SecurityHelper.CreateDBAccessUser(dr);

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_SQL_Cache);
                                    SQLCacheHelper.CreateSqlCacheTable(dr);

                                    UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Grant_DBAccessUser_Personalization_Rights);
                                    SecurityHelper.GrantPersonalisationRightsToDBAccessUser(dr);
                                }

                                // The three optional steps always advance the bar, whether or not
                                // their flag is set, so the bar moves the same way in every run.
                                UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_MetaData_Tables);
                                if (ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_RestrictUsers_AccessType, false)) {
                                    MetaData.MetaDataHelper.CreateMetaDataTables(dr);
                                }

                                UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_Permission_Tables);
                                if (ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_AccessByUser, false)) {
                                    SecurityHelper.CreateSecurityTables(dr);
                                }

                                UpdateProgressBarManually(progress++, GlobalResource.params_Progress_Generate_Resource_Files);
                                if (ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(GlobalResource.params_CustomParam_AllowCertainFilesOnly, false)) {
                                    Resources.ResourcesHelper.CreateResourceTables(dr);
                                }
                            }
                        }
                    }
                    // Restores the buttons on the normal path, including the early-return cases
                    // where returnValue was set to false.
                    SetUIForSavingCustom(false);
                }
            } catch (Exception ex) {
                // On any thrown step the work stops where it is, the page reports failure and the
                // buttons are restored before the error message is shown.
                ExceptionLogger.PublishCATException(ex);
                returnValue = false;
                SetUIForSavingCustom(false);
                MessageBox.Show(GlobalResource.params_ErrorMessage_General_Error + ex.Message, GlobalResource.params_DialogBox_Title_Error);
            }
            // Runs on every path, including the workbench, so the bar and label are cleared when
            // leaving this method.
            UpdateProgressBarManually(0, "");
            return returnValue;
        }


        /// <summary>
        /// Sets the bar value and status text, then processes pending window messages so the bar
        /// and label repaint while the long synchronous steps hold the UI thread.
        /// </summary>
        void UpdateProgressBarManually(int progress, string information) {
            try {
                progressBar.Value = progress;
                lblProgress.Text = information;
                // Because pending messages are processed here, input such as clicks can also be
                // handled mid-run; the wizard buttons are disabled beforehand for that reason.
                Application.DoEvents();
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Toggles the page between working and idle: working shows the wait cursor, sets the bar
        /// maximum to 11 and disables all four wizard buttons.
        /// </summary>
        void SetUIForSavingCustom(bool isSaving) {
            try {
                if (isSaving) {
                    RootForm.Cursor = Cursors.WaitCursor;
                    progressBar.Maximum = 11;
                    RootForm.Wizard.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.No;
                    RootForm.Wizard.EnableCancelButton = Crownwood.Magic.Controls.WizardControl.Status.No;
                    RootForm.Wizard.EnableNextButton = Crownwood.Magic.Controls.WizardControl.Status.No;
                    RootForm.Wizard.EnableBackButton = Crownwood.Magic.Controls.WizardControl.Status.No;

                } else {
                    // Finish stays disabled in both branches; only Cancel, Next and Back are
                    // re-enabled when the work ends, and the cursor is reset last.
                    RootForm.Wizard.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.No;
                    RootForm.Wizard.EnableCancelButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;
                    RootForm.Wizard.EnableNextButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;
                    RootForm.Wizard.EnableBackButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;
                    RootForm.Cursor = Cursors.Default;
                }
            } catch (Exception ex) {
                ExceptionLogger.PublishCATException(ex);
            }
        }


        #endregion
    }
}
