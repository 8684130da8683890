/*
 * A wizard-page user control that wraps a WinForms DataGrid listing database tables, with one row
 * per table. Each row holds the connection, schema and table name plus one extra column per
 * ColumnControl node read from the control's XML. The XML constructor builds the grid, reads
 * layout values and column handlers from the template node, and stores them. On WizardPageEnter,
 * SetTableStyle must run before LoadGrid, which fills the rows from stored settings and ADO table
 * wrappers, styles the columns and adds master checkboxes. Checkbox clicks and row edits write
 * values back through RootForm.SetADOTableProperties. OnNextClick blocks moving on while no
 * checkbox cell is ticked.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using System.Xml;
using System.Resources;

using MagicLibrary;
using static PelnoBex.BaseServices.Common;
using static PelnoBex.BaseServices.Constants;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.Validation;
using PelnoBex.BaseServices.Wrappers;

namespace PelnoBex.BaseServices.UserControls
{
    public class CATDataGrid : CATBaseUserControl
    {
        /// <summary>
        /// CaptionText, CaptionVisible and ReadOnly each keep their value in a field and forward it
        /// to the inner grid once it exists. Both constructors create the grid before Constructor
        /// runs, so values set during initialization reach it.
        /// </summary>
        public string CaptionText
        {
            get
            {
                return captionText;
            }
            set
            {
                captionText = value;
                if (objGrid != null)
                {
                    objGrid.CaptionText = value;
                }
            }
        }

        public bool CaptionVisible
        {
            get
            {
                return captionVisible;
            }
            set
            {
                captionVisible = value;
                if (objGrid != null)
                {
                    objGrid.CaptionVisible = value;
                }
            }
        }

        public bool ReadOnly
        {
            get
            {
                return readOnly;
            }
            set
            {
                readOnly = value;
                if (objGrid != null)
                {
                    objGrid.ReadOnly = value;
                }
            }
        }

        /// <summary>
        /// Field initializers run before the base constructor, while objGrid is still null, so they
        /// only set the backing fields and never reach the grid.
        /// </summary>
        string captionText = "";
        bool captionVisible = true;
        bool readOnly = false;

        /// <summary>
        /// While this stays true, OnNextClick requires at least one ticked checkbox cell before the
        /// wizard may advance.
        /// </summary>
        bool blnTemplateColumnsHasItems = true;

        /// <summary>
        /// When true, BookEndTheGrid leaves a 25-pixel strip under the grid for the select-all
        /// checkboxes. Otherwise the grid fills the whole control.
        /// </summary>
        bool blnMasterCheckBoxVisible = true;
        /// <summary>
        /// Pixel offset added to each master checkbox's Left, both for per-column boxes and for the
        /// "all" box.
        /// </summary>
        int intMasterCheckBoxLeft = 25;

        System.Windows.Forms.DataGrid objGrid;
        /// <summary>
        /// ColumnControlHandler objects in XML document order; LoadGrid, SetColumnStyles,
        /// BookEndTheGrid and the write-back code all iterate them. Only the XML constructor
        /// assigns this list, so the grid code needs that constructor.
        /// </summary>
        ArrayList columnHandlers;

        /// <summary>
        /// Builds the grid with default values only and no column handlers.
        /// </summary>
        public CATDataGrid(BaseWizard objRootForm) : 
            base(objRootForm)
        {
            AddDataGrid();
            Constructor(null);
        }

        /// <summary>
        /// Builds the grid, then applies layout values and column definitions from the template
        /// node.
        /// </summary>
        public CATDataGrid(XmlNode XmlControlNode, BaseWizard objRootForm) : 
            base(objRootForm)
        {
            AddDataGrid();
            Constructor(XmlControlNode);
        }

        /// <summary>
        /// Constructor for building the Control Object from the Control XMLNode
        /// </summary>
        /// <param name="XmlControlNode"></param>
        void Constructor(XmlNode XmlControlNode)
        {
            try
            {
                // Resets everything to defaults first, so any tag absent from the XML keeps a
                // known value rather than whatever the base class set.
                this.GlobalInitializing();

                if (XmlControlNode != null)
                {
                    this.SetCATBaseUserControlParams(XmlControlNode);
                    this.InitializeProperties();
                    // Runs last, after the base parameters are stored.
                    this.columnHandlers = this.GenerateColumnHandlers(XmlControlNode);
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Initializes controls properties & global values
        /// </summary>
        void GlobalInitializing()
        {
            try
            {
                // The resize to 0x0 here is replaced by template WIDTH/HEIGHT if present, and
                // BookEndTheGrid later sizes the inner grid from these values.
                this.Enabled = true;
                this.Left = 0;
                this.Top = 0;
                this.Name = "";
                this.Width = 0;
                this.Height = 0;
                // In the workbench the existing Tag is left untouched; elsewhere it is cleared
                // here and may be refilled from the template.
                if (!InWorkBench)
                {
                    this.Tag = "";
                }
                this.Visible = true;

                this.CaptionText = "";
                // The default is overridden to false here even though the field starts true; only
                // a CAPTION_VISIBLE tag turns the caption back on.
                this.CaptionVisible = false;
                this.ReadOnly = false;

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Initializes Grid control properties with template values
        /// </summary>
        void InitializeProperties()
        {
            try
            {
                // Each property is overwritten only when its tag is present, so missing tags keep
                // the defaults from GlobalInitializing.
                if (ControlTagExists(TemplateConstants.CAPTION_TEXT))
                {
                    this.CaptionText = GetControlTagValueString(TemplateConstants.CAPTION_TEXT);
                }

                if (ControlTagExists(TemplateConstants.CAPTION_VISIBLE))
                {
                    this.CaptionVisible = GetControlTagValueBool(TemplateConstants.CAPTION_VISIBLE);
                }

                if (ControlTagExists(TemplateConstants.ENABLED))
                {
                    this.Enabled = GetControlTagValueBool(TemplateConstants.ENABLED);
                }

                if (ControlTagExists(TemplateConstants.LEFT))
                {
                    this.Left = GetControlTagValueInt(TemplateConstants.LEFT);
                }

                if (ControlTagExists(TemplateConstants.TOP))
                {
                    this.Top = GetControlTagValueInt(TemplateConstants.TOP);
                }

                if (ControlTagExists(TemplateConstants.NAME))
                {
                    this.Name = GetControlTagValueString(TemplateConstants.NAME);
                }

                if (ControlTagExists(TemplateConstants.READ_ONLY))
                {
                    this.ReadOnly = GetControlTagValueBool(TemplateConstants.READ_ONLY);
                }

                if (ControlTagExists(TemplateConstants.WIDTH))
                {
                    this.Width = GetControlTagValueInt(TemplateConstants.WIDTH);
                }

                if (ControlTagExists(TemplateConstants.HEIGHT))
                {
                    this.Height = GetControlTagValueInt(TemplateConstants.HEIGHT);
                }

                // As in GlobalInitializing, Tag is never changed while in the workbench.
                if (ControlTagExists(TemplateConstants.TAG) && !InWorkBench)
                {
                    this.Tag = GetControlTagValueString(TemplateConstants.TAG);
                }

                if (ControlTagExists(TemplateConstants.VISIBLE))
                {
                    this.Visible = GetControlTagValueBool(TemplateConstants.VISIBLE);
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Loops through the ColumnControl XMLnodes and creates ColumnHandler objects
        /// </summary>
        /// <param name="XmlControlNode"></param>
        /// <returns></returns>
        ArrayList GenerateColumnHandlers(XmlNode XmlControlNode)
        {
            XmlNode XmlChildNode;
            XmlNodeList XmlChildNodes;
            ArrayList arrColumnHandlers = new ArrayList();

            try
            {
                // Only direct children named COLUMNCONTROLS are searched, and other children are
                // ignored. Several such containers append their columns to the same list in
                // document order.
                if (XmlControlNode.HasChildNodes)
                {
                    XmlChildNodes = XmlControlNode.ChildNodes;
                    for (int i = 0; i <= XmlChildNodes.Count - 1; i++)
                    {
                        XmlChildNode = XmlControlNode.ChildNodes[i];
                        if (XmlChildNode.Name == ControlPickerConstants.COLUMNCONTROLS)
                        {
                            GenerateColumnHandlers(XmlChildNode, arrColumnHandlers);
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

            return arrColumnHandlers;
        }


        /// <summary>
        /// Generates n ColumnHandler objects from n ColumnControl XMLnodes
        /// </summary>
        /// <param name="XmlControlNode"></param>
        /// <param name="arrColumnHandlers"></param>
        void GenerateColumnHandlers(XmlNode XmlControlNode, ArrayList arrColumnHandlers)
        {
            XmlNode XmlChildNode;
            XmlNodeList XmlChildNodes;
            ColumnControlHandler objColumnHandler;

            try
            {
                // Adds one ColumnControlHandler per direct COLUMNCONTROL child. If one constructor
                // throws, the error is logged and this container contributes no further columns,
                // while the caller still goes on to later containers.
                if (XmlControlNode.HasChildNodes)
                {
                    XmlChildNodes = XmlControlNode.ChildNodes;
                    for (int i = 0; i <= XmlChildNodes.Count - 1; i++)
                    {
                        XmlChildNode = XmlControlNode.ChildNodes[i];
                        if (XmlChildNode.Name == ControlPickerConstants.COLUMNCONTROL)
                        {
                            objColumnHandler = new ColumnControlHandler(null, XmlChildNode, null);
                            arrColumnHandlers.Add(objColumnHandler);
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

        }

        /// <summary>
        /// Creates the grid and attaches a current cell changed event handler
        /// </summary>
        void AddDataGrid()
        {
            // BeginInit/EndInit and SuspendLayout/ResumeLayout bracket the setup so the grid and
            // this control do not lay out repeatedly while properties change.
            this.objGrid = new System.Windows.Forms.DataGrid();
            ((System.ComponentModel.ISupportInitialize)(this.objGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGrid1
            // 
            this.objGrid.DataMember = "";
            this.objGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.objGrid.Location = new System.Drawing.Point(0, 0);
            this.objGrid.Name = "dataGrid1";
            // Placeholder size; BookEndTheGrid later resizes the grid from the control's own Width
            // and Height.
            this.objGrid.Size = new System.Drawing.Size(808, 509);
            this.objGrid.TabIndex = 0;
            // Each current-cell change toggles a checkbox cell through Grid_CellClick.
            this.objGrid.CurrentCellChanged += new System.EventHandler(this.Grid_CellClick);
            // 
            // CATDataGrid
            // 
            this.Controls.Add(this.objGrid);
            // This Name is overwritten by GlobalInitializing and possibly by the template NAME
            // tag.
            this.Name = "CATDataGrid";
            ((System.ComponentModel.ISupportInitialize)(this.objGrid)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Selects/Deselects the checkbox columns programmatically
        /// </summary>
        /// <param name="SelectItems"></param>
        public void SelectDeselectBooleanColumns(bool SelectItems)
        {
            try
            {
                string strColumnName;
                string strColumnType;

                ArrayList arrBoolColumns = new ArrayList();
                // After LoadGrid's SetDataBinding call the DataSource is the DataSet itself, so
                // this cast depends on LoadGrid having bound the grid. With no data bound, the
                // cast or Tables[0] throws and the error is only logged.
                DataSet objDataSet = (DataSet)objGrid.DataSource;
                DataTable objTable = objDataSet.Tables[0];
                foreach (DataColumn objColumn in objTable.Columns)
                {
                    strColumnName = objColumn.ColumnName;
                    strColumnType = objColumn.DataType.ToString();
                    // A column counts as a checkbox column when its full .NET type name equals
                    // TypeHelper.DataGridCheckBoxType.
                    if (strColumnType == TypeHelper.DataGridCheckBoxType)
                    {
                        arrBoolColumns.Add(strColumnName);
                    }
                }

                if (arrBoolColumns.Count > 0)
                {
                    foreach (DataRow objRow in objTable.Rows)
                    {
                        foreach (String strColumn in arrBoolColumns)
                        {
                            // Each cell assignment outside an edit raises the table's RowChanged
                            // event, so Table_RowChanged pushes every changed row back to
                            // RootForm.
                            objRow[strColumn] = SelectItems;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Selects/Deselects the checkbox column programmatically
        /// </summary>
        /// <param name="SelectItems"></param>
        public void SelectDeselectBooleanColumns(string SelectedColumn, bool SelectItems)
        {
            try
            {
                string strColumnName;
                string strColumnType;

                ArrayList arrBoolColumns = new ArrayList();
                DataSet objDataSet = (DataSet)objGrid.DataSource;
                DataTable objTable = objDataSet.Tables[0];
                foreach (DataColumn objColumn in objTable.Columns)
                {
                    strColumnName = objColumn.ColumnName;
                    strColumnType = objColumn.DataType.ToString();
                    // Only the column matching SelectedColumn, and only if it is a checkbox
                    // column. A name that matches no column changes nothing.
                    if (SelectedColumn == strColumnName && strColumnType == TypeHelper.DataGridCheckBoxType)
                    {
                        arrBoolColumns.Add(strColumnName);
                    }
                }

                if (arrBoolColumns.Count > 0)
                {
                    foreach (DataRow objRow in objTable.Rows)
                    {
                        foreach (String strColumn in arrBoolColumns)
                        {
                            objRow[strColumn] = SelectItems;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Checks to see that the check for at least one template selected to generate code has
        /// been satisfied
        /// </summary>
        /// <returns></returns>
        public bool CheckTemplatesAreSelected()
        {
            bool blnItemsSelected = false;
            try
            {
                string strColumnName;
                string strColumnType;

                ArrayList arrBoolColumns = new ArrayList();
                DataSet objDataSet = (DataSet)objGrid.DataSource;
                DataTable objTable = objDataSet.Tables[0];
                foreach (DataColumn objColumn in objTable.Columns)
                {
                    strColumnName = objColumn.ColumnName;
                    strColumnType = objColumn.DataType.ToString();
                    if (strColumnType == TypeHelper.DataGridCheckBoxType)
                    {
                        arrBoolColumns.Add(strColumnName);
                    }
                }

                if (arrBoolColumns.Count > 0)
                {
                    foreach (DataRow objRow in objTable.Rows)
                    {
                        foreach (String strColumn in arrBoolColumns)
                        {
                            // The break leaves only the inner loop; later rows are still scanned,
                            // but the result stays true. A DBNull cell counts as not ticked.
                            if (objRow[strColumn] is bool && (bool)objRow[strColumn])
                            {
                                blnItemsSelected = true;
                                break;
                            }
                        }
                    }
                }


            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

            return blnItemsSelected;
        }

        /// <summary>
        /// Displays a list of available tables for template customization in a grid
        /// Applies user settings from custom xml parameters to grid display
        /// </summary>
        /// <param name="ParamName"></param>
        public void LoadGrid(string ParamName)
        {
            try
            {
                // Without stored settings under ParamName the grid is left as it was.
                if (!ParamCache.GlobalWizardParams.CustomParamExists(ParamName))
                {
                    return;
                }
               
                // Wrapper objects for the tables; their flag properties are overwritten below and
                // then read by reflection in GetTablePropertyValue.
                ADOTableWrapper[] arrTables = RootForm.GetADOTables();

                DataSet objSettingsSource = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(ParamName);
                DataSet objDataSet = new DataSet();

                // The three key columns come first, ahead of every handler column. SetColumnStyles
                // hides them by giving them zero width.
                DataTable objTable = new DataTable(ParameterConstants.TABLE_PARAM_TABLE);
                objTable.Columns.Add(ParameterConstants.TABLE_PARAM_CONNECTION, typeof(string));
                objTable.Columns.Add(ParameterConstants.TABLE_PARAM_SCHEMA, typeof(string));
                objTable.Columns.Add(ParameterConstants.TABLE_PARAM_NAME, typeof(string));

                DataColumn objColumn;

                // Set user defined columns using column control parameters
                foreach (ColumnControlHandler objColumnHandler in columnHandlers)
                {
                    // ColumnType must be a type name that System.Type.GetType can resolve. The
                    // column name is the handler's Name, which later code uses to index both rows
                    // and column styles.
                    objColumn = objTable.Columns.Add(objColumnHandler.Name, System.Type.GetType(objColumnHandler.ColumnType));

                    objColumn.AllowDBNull = objColumnHandler.AllowNulls;
                    // An empty DefaultValue leaves the column without a default. Checkbox columns
                    // get a parsed bool, so bool.Parse throws on text other than true/false, in
                    // any letter case, and the outer catch then logs the error and stops the load.
                    if (objColumnHandler.DefaultValue != "")
                    {
                        if (objColumnHandler.ColumnType.ToLower() == TypeHelper.DataGridCheckBoxTypeText)
                        {
                            objColumn.DefaultValue = bool.Parse(objColumnHandler.DefaultValue);
                        }
                        else
                        {
                            objColumn.DefaultValue = objColumnHandler.DefaultValue;
                        }
                    }
                }

                // For each table, any of the six per-table flags that has a stored custom
                // parameter replaces the wrapper's current value. A flag without a stored
                // parameter keeps the wrapper's own value.
                if (arrTables != null) // localize wrapperized table to param settings where exists
                {

                    foreach (ADOTableWrapper objWrapperTable in arrTables)
                    {
                        
                        if (ParamCache.GlobalWizardParams.CustomParamExists(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_BUSINESSLAYER))
                        {
                            objWrapperTable.BusinessLayer = ParamCache.GlobalWizardParams.FindCustomParamBoolean(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_BUSINESSLAYER);
                        }
                        if (ParamCache.GlobalWizardParams.CustomParamExists(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_DATALAYER))
                        {
                            objWrapperTable.DataLayer = ParamCache.GlobalWizardParams.FindCustomParamBoolean(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_DATALAYER);
                        }
                        if (ParamCache.GlobalWizardParams.CustomParamExists(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_LISTFORM))
                        {
                            objWrapperTable.ListForm = ParamCache.GlobalWizardParams.FindCustomParamBoolean(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_LISTFORM);
                        }
                        if (ParamCache.GlobalWizardParams.CustomParamExists(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_VIEWFORM))
                        {
                            objWrapperTable.ViewForm = ParamCache.GlobalWizardParams.FindCustomParamBoolean(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_VIEWFORM);
                        }
                        if (ParamCache.GlobalWizardParams.CustomParamExists(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_EDITFORM))
                        {
                            objWrapperTable.EditForm = ParamCache.GlobalWizardParams.FindCustomParamBoolean(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_EDITFORM);
                        }
                        if (ParamCache.GlobalWizardParams.CustomParamExists(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_WEBSERVICE))
                        {
                            objWrapperTable.WebService = ParamCache.GlobalWizardParams.FindCustomParamBoolean(objWrapperTable.ConnectionName, objWrapperTable.Schema, objWrapperTable.TableName, ParameterConstants.TABLE_PARAM_WEBSERVICE);
                        }

                    }
                }
                else
                {
                    // With no wrappers the method stops before any rows are built or the grid is
                    // bound.
                    return;
                }

                string strConnection;
                string strSchema;
                string strTableName;
                // One grid row per row in the first table of the stored settings DataSet. A DBNull
                // key value fails the string cast and the outer catch ends the load.
                foreach (DataRow objRow in objSettingsSource.Tables[0].Rows)
                {
                    strConnection = (string)objRow[ParameterConstants.TABLE_PARAM_CONNECTION];
                    strSchema = (string)objRow[ParameterConstants.TABLE_PARAM_SCHEMA];
                    strTableName = (string)objRow[ParameterConstants.TABLE_PARAM_NAME];

                    DataRow objDataRow = objTable.NewRow();
                    objDataRow.BeginEdit();

                    objDataRow[ParameterConstants.TABLE_PARAM_CONNECTION] = strConnection;
                    objDataRow[ParameterConstants.TABLE_PARAM_SCHEMA] = strSchema;
                    objDataRow[ParameterConstants.TABLE_PARAM_NAME] = strTableName;

                    // Each handler column is first cleared to DBNull, then filled from the
                    // matching wrapper. GetTablePropertyValue also returns DBNull when no wrapper
                    // matches the three keys.
                    foreach (ColumnControlHandler objHandler in columnHandlers)
                    {
                        objDataRow[objHandler.Name] = DBNull.Value;
                        object objTablePropertyValue = GetTablePropertyValue(arrTables, strConnection, strSchema, strTableName, objHandler);
                        objDataRow[objHandler.Name] = objTablePropertyValue;
                    }


                    objDataRow.EndEdit();

                    objTable.Rows.Add(objDataRow);
                }

                // RowChanged is attached only after every row has been added, so filling the table
                // does not send the initial values back to RootForm.
                objDataSet.Tables.Add(objTable);
                objTable.RowChanged += new DataRowChangeEventHandler(Table_RowChanged);

                // The table's default view is set to refuse deletes and new rows.
                DataView objView = objDataSet.Tables[ParameterConstants.TABLE_PARAM_TABLE].DefaultView;
                objView.AllowDelete = false;
                objView.AllowNew = false;

                // SetDataBinding replaces this DataSource with the DataSet and the table member,
                // which is what the later (DataSet) casts expect. If that call fails, the empty
                // catch swallows it and the view stays bound.
                this.objGrid.DataSource = objView;
                try
                {
                    objGrid.SetDataBinding(objDataSet, ParameterConstants.TABLE_PARAM_TABLE);
                }
                catch 
                {
                }
                
                // Column styling needs the binding to have created the column styles, and
                // BookEndTheGrid sizes the grid and places checkboxes from handler widths, so both
                // run after binding.
                SetColumnStyles();
                BookEndTheGrid();
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

        }

        void BookEndTheGrid()
        {
            try
            {
            // With master checkboxes the grid is made 25 pixels shorter than the control, and the
            // boxes sit 5 pixels below its bottom edge.
            if (blnMasterCheckBoxVisible)
            {
                bool masterbox = false;
                this.objGrid.Width = this.Width;
                this.objGrid.Height = this.Height - 25;
                int intLocation = 0;
                // intLocation adds up the widths of all earlier handlers, checkbox or not, so each
                // box lines up with its column. Example: widths 100 then 80 for a checkbox column
                // gives Left = 100 + 25 = 125.
                foreach (ColumnControlHandler objHandler in columnHandlers)
                {
                    if (objHandler.ColumnType.ToLower() == TypeHelper.DataGridCheckBoxTypeText)
                    {
                        CheckBox objCheckBox = new CheckBox();
                        objCheckBox.AutoSize = true;
                        objCheckBox.Top = this.objGrid.Height + 5;
                        objCheckBox.Left = intLocation + intMasterCheckBoxLeft;
                        // Checked is set before CheckedChanged is attached, so creating the box
                        // does not flip any cells.
                        objCheckBox.Checked = true;
                        objCheckBox.CheckedChanged += new EventHandler(CheckBox_CheckChanged);
                        // The Tag carries the column name that CheckBox_CheckChanged passes on. An
                        // empty Tag, used by the "all" box below, means every checkbox column.
                        objCheckBox.Tag = objHandler.Name;
                        objCheckBox.Text = objHandler.HeaderText;
                        this.Controls.Add(objCheckBox);
                        masterbox = true;
                    }
                    intLocation = intLocation + objHandler.Width;
                }

                // The "all" box is only added when at least one checkbox column exists.
                if (masterbox)
                {
                    CheckBox objCheckBox;
                    objCheckBox = new CheckBox();
                    objCheckBox.AutoSize = true;
                    objCheckBox.Top = this.objGrid.Height + 5;
                    objCheckBox.Left = objGrid.Left + intMasterCheckBoxLeft;
                    objCheckBox.Checked = true;
                    objCheckBox.CheckedChanged += new EventHandler(CheckBox_CheckChanged);
                    objCheckBox.Tag = "";
                    objCheckBox.Text = MainInputFormStrings.Status_All_Check_Box_Text;
                    this.Controls.Add(objCheckBox);
                }


            }
            else
            {
                // Without master checkboxes the grid takes the full control size.
                this.objGrid.Width = this.Width;
                this.objGrid.Height = this.Height;
            }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        void CheckBox_CheckChanged(object sender, EventArgs e)
        {
            try
            {
                Control objControl = (Control)sender;
                if (objControl is CheckBox && objControl.Tag != null)
                {
                    // An empty Tag selects the overload that sets every checkbox column; any other
                    // Tag names the single column to set.
                    if (objControl.Tag.ToString() == "")
                    {
                        SelectDeselectBooleanColumns(((CheckBox)objControl).Checked);
                    }
                    else
                    {
                        SelectDeselectBooleanColumns(objControl.Tag.ToString(), ((CheckBox)objControl).Checked);
                    }

                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        void Table_RowChanged(object sender, DataRowChangeEventArgs e)
        {
            try
            {
                DataRow objRow = e.Row;
                string strConnection = (string)objRow[ParameterConstants.TABLE_PARAM_CONNECTION];
                string strSchema = (string)objRow[ParameterConstants.TABLE_PARAM_SCHEMA];
                string strTableName = (string)objRow[ParameterConstants.TABLE_PARAM_NAME];
                // The arrays are sized to the number of writable handlers, and the loop below
                // fills exactly that many slots. Example: handlers A (read-only), B and C give
                // arrays of 2 holding B.Tag and C.Tag with their cell values.
                int paramDetailCount = GetParameterDetailCount();
                string[] arrPropertyNames = new string[paramDetailCount];
                object[] arrValues = new object[paramDetailCount];
                int intPropNameCounter = 0;
                foreach (ColumnControlHandler objHandler in columnHandlers)
                {
                    if (!objHandler.ReadOnly)
                    {
                        arrPropertyNames[intPropNameCounter] = objHandler.Tag;
                        arrValues[intPropNameCounter] = objRow[objHandler.Name];
                        intPropNameCounter++;
                    }
                }
                // The three key columns identify which table the property names and values are
                // applied to.
                RootForm.SetADOTableProperties(strConnection, strSchema, strTableName, arrPropertyNames, arrValues);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Retrieves count of parameters to associate with codegen template
        /// </summary>
        /// <returns>int</returns>
        int GetParameterDetailCount()
        {
            // Counts handlers that are not ReadOnly, the same test Table_RowChanged uses to fill
            // its arrays.
            int cnt = 0;
            try
            {
                foreach (ColumnControlHandler objHandler in columnHandlers)
                {
                    if (!objHandler.ReadOnly)
                    {
                        cnt++;
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
            return cnt;
        }

        /// <summary>
        /// Returns template display grid column's value using on db settings in wrapperized tables
        /// </summary>
        /// <param name="arrTables"></param>
        /// <param name="pConnection"></param>
        /// <param name="pSchema"></param>
        /// <param name="pTable"></param>
        /// <param name="pHandler"></param>
        /// <returns></returns>
        object GetTablePropertyValue(ADOTableWrapper[] arrTables, string pConnection, string pSchema, string pTable, ColumnControlHandler pHandler)
        {

            // Returns at the first wrapper whose connection, schema and table name all match.
            foreach (ADOTableWrapper objTable in arrTables)
            {
                if (objTable.ConnectionName == pConnection && objTable.Schema == pSchema && objTable.TableName == pTable)
                {
                    try
                    {
                        // The handler's Tag names a public property on the wrapper, read by
                        // reflection. Its value is used only when the property exists and is not
                        // null.
                        if (objTable.GetType().GetProperty(pHandler.Tag) != null && objTable.GetType().GetProperty(pHandler.Tag).GetValue(objTable, null) != null)
                        {
                            return objTable.GetType().GetProperty(pHandler.Tag).GetValue(objTable, null);
                        }
                        string strDefaultValue = pHandler.DefaultValue;
                        // Falls back to the handler's default, parsed as bool for checkbox
                        // columns. Example: default "true" gives true; an empty default makes
                        // bool.Parse throw and the catch returns DBNull.
                        return (pHandler.ColumnType.ToLower() == TypeHelper.DataGridCheckBoxTypeText) ? (object)bool.Parse(strDefaultValue) : strDefaultValue;
                    }
                    catch 
                    {
                        return DBNull.Value;
                    }

                }
            }
            // No matching wrapper leaves the cell as DBNull.
            return DBNull.Value;
        }

        /// <summary>
        /// Applies tablestyle to grid only if it has not been done so already
        /// </summary>
        /// <remarks>Tablestyle is used to apply boolean checkboxes</remarks>
        public void SetTableStyle()
        {
            try
            {
                // Adds an empty style mapped to the table name only once, so repeated page entries
                // do not add duplicates. SetColumnStyles looks up column styles in this style by
                // column name.
                if (!objGrid.TableStyles.Contains(ParameterConstants.TABLE_PARAM_TABLE))
                {
                    DataGridTableStyle objStyle = new DataGridTableStyle();
                    objStyle.MappingName = ParameterConstants.TABLE_PARAM_TABLE;
                    objGrid.TableStyles.Add(objStyle);
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Applies column styles to grid for minimum readability
        /// </summary>
        void SetColumnStyles()
        {

            try
            {
                DataGridColumnStyle objStyle;
                // The style added by SetTableStyle; its column styles are expected to exist by
                // name once the table is bound.
                DataGridTableStyle objTableStyle = objGrid.TableStyles[ParameterConstants.TABLE_PARAM_TABLE];
                DataGridBoolColumn objBoolColumn;

                foreach (ColumnControlHandler objHandler in columnHandlers)
                {
                    objStyle = objTableStyle.GridColumnStyles[objHandler.Name];
                    objStyle.HeaderText = objHandler.HeaderText;
                    // Alignment text is compared lowercased; any value that matches none of the
                    // three cases falls back to Left.
                    switch (objHandler.Alignment.ToLower())
                    {
                        case StringHelper.AlignmentCenter:
                            objStyle.Alignment = HorizontalAlignment.Center;
                            break;
                        case StringHelper.AlignmentLeft:
                            objStyle.Alignment = HorizontalAlignment.Left;
                            break;
                        case StringHelper.AlignmentRight:
                            objStyle.Alignment = HorizontalAlignment.Right;
                            break;
                        default:
                            objStyle.Alignment = HorizontalAlignment.Left;
                            break;
                    }
                    objStyle.Width = objHandler.Width;
                    objStyle.ReadOnly = objHandler.ReadOnly;

                    // Apply boolean column nullable strategy
                    if (objHandler.ColumnType.ToLower() == TypeHelper.DataGridCheckBoxTypeText)
                    {
                        // Checkbox columns are expected to carry a DataGridBoolColumn style, so
                        // AllowNull can control whether the box also offers an unset state.
                        objBoolColumn = (DataGridBoolColumn)objTableStyle.GridColumnStyles[objHandler.Name];
                        objBoolColumn.AllowNull = objHandler.AllowNulls;
                    }
                }

                // Hide system columns
                objStyle = objTableStyle.GridColumnStyles[ParameterConstants.TABLE_PARAM_CONNECTION];
                objStyle.HeaderText = ParameterConstants.TABLE_PARAM_CONNECTION;
                // Zero width hides the key column while its value stays in the row for
                // Table_RowChanged and the lookups.
                objStyle.Width = 0;
                objStyle.ReadOnly = true;
                objStyle = objTableStyle.GridColumnStyles[ParameterConstants.TABLE_PARAM_SCHEMA];
                objStyle.HeaderText = ParameterConstants.TABLE_PARAM_SCHEMA;
                objStyle.Width = 0;
                objStyle.ReadOnly = true;
                // The table-name column is hidden the same way.
                objStyle = objTableStyle.GridColumnStyles[ParameterConstants.TABLE_PARAM_NAME];
                objStyle.HeaderText = ParameterConstants.TABLE_PARAM_NAME;
                objStyle.Width = 0;

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

        }

        /// <summary>
        /// Tests grid to locate grid col/row indexies of pointer loc
        /// </summary>
        /// <param name="pt"></param>
        /// <returns></returns>
        public DataGrid.HitTestInfo HitTest(Point pt)
        {
            // Passes the point straight to the inner grid.
            return objGrid.HitTest(pt);
        }

        /// <summary>
        /// Retrieves the value stored in the grid at row(int),col(int) coordinates
        /// </summary>
        public object this[int rowIndex, int columnIndex]
        {
            get
            {
                // Read-only pass-through to the inner grid's cell value.
                return objGrid[rowIndex, columnIndex];
            }
        }

        /// <summary>
        /// Handles datagrid current cell changed peripheral actions
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Grid_CellClick(object sender, EventArgs e)
        {
            try
            {
                // Toggling is disabled in the workbench.
                if (!InWorkBench)
                {
                    // The grid column number is used directly as a DataTable column index, which
                    // holds because the grid shows the table's columns in table order.
                    int intRow = objGrid.CurrentCell.RowNumber;
                    int intCol = objGrid.CurrentCell.ColumnNumber;

                    DataSet objSet = (DataSet)objGrid.DataSource;
                    DataTable objTable = objSet.Tables[0];

                    // Only cells whose column type is the checkbox type are toggled; any other
                    // cell change does nothing.
                    if (objTable.Columns[intCol].DataType == System.Type.GetType(TypeHelper.DataGridCheckBoxType))
                    {
                        bool blnChecked;
                        try
                        {
                            // The row is taken through the binding's CurrencyManager so the grid's
                            // row number maps to the row as listed by the bound view.
                            DataRow objDataRow = ((DataRowView)((CurrencyManager)objGrid.BindingContext[objGrid.DataSource, objGrid.DataMember]).List[intRow]).Row;
                            // A DBNull cell fails this cast, and the empty catch then leaves the
                            // cell unchanged.
                            blnChecked = (bool)objDataRow[intCol];
                            objDataRow.BeginEdit();
                            // EndEdit raises RowChanged, so Table_RowChanged sends the toggled
                            // value to RootForm.
                            objDataRow[intCol] = !blnChecked;
                            objDataRow.EndEdit();
                            // AcceptChanges marks the row unchanged in the table's change
                            // tracking.
                            objDataRow.AcceptChanges();
                        }
                        catch
                        {
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }

        }

        public override void WizardPageEnter()
        {
            try
            {
                if (!InWorkBench)
                {
                    // The table style has to exist before LoadGrid binds and styles the columns.
                    SetTableStyle();
                    LoadGrid(ParameterConstants.GLOBAL_TABLE_PARAM);
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        public override void WizardPageLeave()
        {
        }

        public override bool OnNextClick()
        {
            bool blnAllowProcess = true;
            try
            {
                // Only outside the workbench: a warning is shown and navigation is blocked when no
                // checkbox cell is ticked.
                if (!InWorkBench && blnTemplateColumnsHasItems && !CheckTemplatesAreSelected())
                {
                    MessageBox.Show(MainInputFormStrings.Warning_Table_Selection_Error_Dialog_Text, MainInputFormStrings.Warning_Table_Selection_Error_Dialog_Header);
                    blnAllowProcess = false;
                }
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
            // An exception is logged and leaves the result true, so the wizard may still advance.
            return blnAllowProcess;
        }
    }
}
