/*
 * Edits the validation, formatting and permission settings of one database column and saves them
 * as one flat string of named elements. The constructor fills the header labels, clears two
 * placeholder boxes, then reads the column's saved string, or one rendered by
 * SimpleBusinessRulesDomain, and walks every control recursively. Each control whose Tag is a
 * string takes its value from the element of that name. On OK, DoRenderXML walks the same tree,
 * writes one element per tagged control, and stores the result in ParamCache.GlobalWizardParams
 * under a five-part key held in the labels. Delete removes that key. The Tag names are what
 * connect loading and saving.
 */
#pragma warning disable CS1591 // XML comments
namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
     #region Namespace Imports
    using System.Drawing;
    using System.Collections;
    using System.ComponentModel;
    using System.Windows.Forms;
    using PelnoBex.BaseServices;
    using PelnoBex.BaseServices.ExceptionHandler;
    using PelnoBex.BaseServices.Parameters;
    using SchemaDialogs;
    using System;
    #endregion
	
	/// <summary>
	/// Dialog for editing the simple business rules of a column.
	/// </summary>
	public class frmSimpleBusinessRules : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Label lblConnection;
        private System.Windows.Forms.Label lblDatabase;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Button btnDelete;
        /// <summary>
        /// Hidden label that holds the attribute part of the key, next to the schema and table
        /// labels.
        /// </summary>
        private System.Windows.Forms.Label lblAttribute;
        private System.Windows.Forms.Label lblColumn;
        /// <summary>
        /// The column being edited, assigned once in the constructor; UpdateControls reads it, and
        /// a null value leaves the data-type label unchanged.
        /// </summary>
        private ADOColumn column;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblTable;
        private System.Windows.Forms.Label lblDataType;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.TabPage tabPage5;
        private System.Windows.Forms.Label label27;
        /// <summary>
        /// Saved and restored through its Text under the CAT_USER_CONSTRAINT_CTRLTYPE Tag, so a
        /// selection survives a round trip only if the saved text matches an item exactly.
        /// </summary>
        private System.Windows.Forms.ComboBox cboControlFormat;
        /// <summary>
        /// Holds four pages; the fields on them are reached only by recursing through this control
        /// and its pages, both when loading and when saving, and the selected tab itself is not
        /// stored.
        /// </summary>
        private System.Windows.Forms.TabControl tabControl1;
        /// <summary>
        /// Like the other chk fields, this is stored as True or False under its Tag; the captions
        /// read "Can Not ...", so a checked box is stored as True.
        /// </summary>
        private System.Windows.Forms.CheckBox chkGenerateStartupLogic;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.CheckBox chkCanGenerate;
        private System.Windows.Forms.CheckBox chkCanPrint;
        private System.Windows.Forms.CheckBox chkCanDelete;
        private System.Windows.Forms.CheckBox chkCanEdit;
        private System.Windows.Forms.TextBox txtMaskEditValue;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.TextBox txtMaxRangeValue;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.TextBox txtMinRangeValue;
        private System.Windows.Forms.TabPage tabPage6;
        private System.Windows.Forms.Label label37;
        private System.Windows.Forms.TextBox txtRegularExpression;
        private System.Windows.Forms.TextBox txtFormatText;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.Label label34;
        /// <summary>
        /// Tagged CAT_USER_CONSTRAINT_VALUE and shown under the "Value:" caption on the "Format
        /// Type" page.
        /// </summary>
        private System.Windows.Forms.TextBox txtDataType;
        private System.Windows.Forms.ComboBox cboCondition;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.ComboBox cboFormat;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.ComboBox cboOperator;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.TextBox txtErrorText;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Button btnCancel;
        /// <summary>
        /// InitializeComponent does not create this container, so it stays null and Dispose skips
        /// it.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// The connection, schema, table, column and attribute arguments end up as label texts that
        /// btnOk_Click and btnDelete_Click read back as the key, so they must be set here before
        /// the dialog is shown.
        /// </summary>
        public frmSimpleBusinessRules(string ItemTypeString, string ColumnName, string AttributeName, string ConnectionName, string SchemaName, string TableName, ADOColumn Column)
        {
            // Must run first because every later line writes to controls that it creates.
            InitializeComponent();

            string RunTimeMode = ParamCache.GlobalWizardParams.FindCustomParam(StringResources.CAT_PARAM_RUNTIME_MODE).ToUpper();

            lblConnection.Text = ConnectionName;
            // label4 and lblTable are hidden, but they hold the schema and table parts of the key
            // that OK and Delete use.
            label4.Text = SchemaName;
            lblTable.Text = TableName;


            // With a schema the label is qualified, e.g. "dbo" and "Orders" give "dbo.Orders";
            // without one it shows the bare table name.
            if (SchemaName != "")
            {
                lblDatabase.Text = SchemaName + @"." + TableName;
            }
            else
            {
                lblDatabase.Text = TableName;
            }

            lblColumn.Text = ColumnName;
            lblAttribute.Text = AttributeName;
            // Must be assigned before UpdateControls, which reads the field to fill the data-type
            // label.
            column = Column;

            // Clear the placeholder text first; the loop below may then overwrite it with saved
            // values.
            UpdateControls();

            // Reads the rule string saved on the column itself; when the parameter is absent the
            // default "" selects the fallback below.
            string itemString = Column.FindCustomParamWithDefault(StringResources.PARAM_CUSTOMTOOLINVOCATIONSTRING, "");

            // With no saved rule string, the controls are loaded from the XML that
            // SimpleBusinessRulesDomain renders for this column.
            if (itemString == "")
            {
                SimpleBusinessRulesDomain domain = new SimpleBusinessRulesDomain(Column);
                itemString = domain.RenderXML();
            }

            // Only top-level controls are iterated here; UpdateControlValue recurses through
            // tabControl1 and its pages, so each tagged field is visited once.
            for(int i=0;i<this.Controls.Count;i++)
            {
                UpdateControlValue(itemString, this.Controls[i]);
            }
        }

        /// <summary>
        /// This must run before the saved values are applied. The format and mask boxes carry their
        /// tag names as designer Text, and those would otherwise stay visible when no value is
        /// saved for them.
        /// </summary>
        private void UpdateControls()
        {
            txtFormatText.Text = "";
            txtMaskEditValue.Text = "";

            if (column != null)
            {
                lblDataType.Text = column.SQLFullDataType;
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Managed components are disposed only on an explicit Dispose, not during
            // finalization.
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblColumn = new System.Windows.Forms.Label();
            this.lblDatabase = new System.Windows.Forms.Label();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnDelete = new System.Windows.Forms.Button();
            this.lblAttribute = new System.Windows.Forms.Label();
            this.lblConnection = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblTable = new System.Windows.Forms.Label();
            this.lblDataType = new System.Windows.Forms.Label();
            this.label26 = new System.Windows.Forms.Label();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.txtErrorText = new System.Windows.Forms.TextBox();
            this.label17 = new System.Windows.Forms.Label();
            this.label27 = new System.Windows.Forms.Label();
            this.cboControlFormat = new System.Windows.Forms.ComboBox();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.txtDataType = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.chkGenerateStartupLogic = new System.Windows.Forms.CheckBox();
            this.label13 = new System.Windows.Forms.Label();
            this.chkCanGenerate = new System.Windows.Forms.CheckBox();
            this.chkCanPrint = new System.Windows.Forms.CheckBox();
            this.chkCanDelete = new System.Windows.Forms.CheckBox();
            this.chkCanEdit = new System.Windows.Forms.CheckBox();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.txtRegularExpression = new System.Windows.Forms.TextBox();
            this.txtFormatText = new System.Windows.Forms.TextBox();
            this.label33 = new System.Windows.Forms.Label();
            this.cboCondition = new System.Windows.Forms.ComboBox();
            this.cboFormat = new System.Windows.Forms.ComboBox();
            this.cboOperator = new System.Windows.Forms.ComboBox();
            this.txtMaskEditValue = new System.Windows.Forms.TextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.txtMaxRangeValue = new System.Windows.Forms.TextBox();
            this.label20 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.txtMinRangeValue = new System.Windows.Forms.TextBox();
            this.label37 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.tabControl1.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.tabPage4.SuspendLayout();
            this.tabPage5.SuspendLayout();
            this.tabPage6.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(16, 40);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(80, 24);
            this.label1.TabIndex = 2;
            this.label1.Text = "Table Name:";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(16, 64);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(80, 16);
            this.label2.TabIndex = 3;
            this.label2.Text = "Column:";
            // 
            // lblColumn
            // 
            this.lblColumn.Location = new System.Drawing.Point(120, 64);
            this.lblColumn.Name = "lblColumn";
            this.lblColumn.Size = new System.Drawing.Size(152, 16);
            this.lblColumn.TabIndex = 5;
            // 
            // lblDatabase
            // 
            this.lblDatabase.Location = new System.Drawing.Point(120, 40);
            this.lblDatabase.Name = "lblDatabase";
            this.lblDatabase.Size = new System.Drawing.Size(152, 24);
            this.lblDatabase.TabIndex = 4;
            // 
            // btnOk
            // 
            this.btnOk.Location = new System.Drawing.Point(16, 440);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(112, 23);
            this.btnOk.TabIndex = 10;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.Location = new System.Drawing.Point(272, 440);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(112, 23);
            this.btnDelete.TabIndex = 11;
            this.btnDelete.Text = "Delete";
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // lblAttribute
            // 
            this.lblAttribute.Location = new System.Drawing.Point(152, 120);
            this.lblAttribute.Name = "lblAttribute";
            this.lblAttribute.Size = new System.Drawing.Size(92, 16);
            this.lblAttribute.TabIndex = 12;
            this.lblAttribute.Visible = false;
            // 
            // lblConnection
            // 
            this.lblConnection.Location = new System.Drawing.Point(120, 16);
            this.lblConnection.Name = "lblConnection";
            this.lblConnection.Size = new System.Drawing.Size(152, 24);
            this.lblConnection.TabIndex = 14;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(16, 16);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(96, 24);
            this.label3.TabIndex = 13;
            this.label3.Text = "Connection:";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(16, 408);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(24, 16);
            this.label4.TabIndex = 15;
            this.label4.Visible = false;
            // 
            // lblTable
            // 
            this.lblTable.Location = new System.Drawing.Point(64, 400);
            this.lblTable.Name = "lblTable";
            this.lblTable.Size = new System.Drawing.Size(40, 24);
            this.lblTable.TabIndex = 16;
            this.lblTable.Visible = false;
            // 
            // lblDataType
            // 
            this.lblDataType.Location = new System.Drawing.Point(120, 88);
            this.lblDataType.Name = "lblDataType";
            this.lblDataType.Size = new System.Drawing.Size(152, 16);
            this.lblDataType.TabIndex = 19;
            // 
            // label26
            // 
            this.label26.Location = new System.Drawing.Point(16, 88);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(88, 16);
            this.label26.TabIndex = 18;
            this.label26.Text = "Data Type:";
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage5);
            this.tabControl1.Controls.Add(this.tabPage4);
            this.tabControl1.Controls.Add(this.tabPage6);
            this.tabControl1.Location = new System.Drawing.Point(16, 112);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(672, 312);
            this.tabControl1.TabIndex = 20;
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.txtErrorText);
            this.tabPage3.Controls.Add(this.label17);
            this.tabPage3.Controls.Add(this.txtMaxRangeValue);
            this.tabPage3.Controls.Add(this.label20);
            this.tabPage3.Controls.Add(this.label27);
            this.tabPage3.Controls.Add(this.cboControlFormat);
            this.tabPage3.Location = new System.Drawing.Point(4, 22);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Size = new System.Drawing.Size(664, 286);
            this.tabPage3.TabIndex = 0;
            this.tabPage3.Text = "Range Setting";
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.txtMinRangeValue);
            this.tabPage4.Controls.Add(this.label33);
            this.tabPage4.Controls.Add(this.chkCanEdit);
            this.tabPage4.Controls.Add(this.txtMaskEditValue);
            this.tabPage4.Controls.Add(this.label18);
            this.tabPage4.Controls.Add(this.txtFormatText);
            this.tabPage4.Controls.Add(this.label21);
            this.tabPage4.Location = new System.Drawing.Point(4, 22);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Size = new System.Drawing.Size(664, 286);
            this.tabPage4.TabIndex = 1;
            this.tabPage4.Text = "Operator";
            // 
            // txtErrorText
            // 
            this.txtErrorText.Location = new System.Drawing.Point(16, 88);
            this.txtErrorText.Name = "txtErrorText";
            this.txtErrorText.Size = new System.Drawing.Size(632, 20);
            this.txtErrorText.TabIndex = 21;
            this.txtErrorText.Tag = "CAT_USER_CONSTRAINT_ERROR_MESSAGE";
            // 
            // label17
            // 
            this.label17.Location = new System.Drawing.Point(16, 64);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(144, 16);
            this.label17.TabIndex = 20;
            this.label17.Text = "Error Descriptioon:";
            // 
            // label27
            // 
            this.label27.Location = new System.Drawing.Point(16, 8);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(176, 23);
            this.label27.TabIndex = 3;
            this.label27.Text = "Control Format:";
            // 
            // cboControlFormat
            // 
            this.cboControlFormat.Items.AddRange(new object[] {
            "[None]",
            "Against Number",
            "Against Date",
            "Against String(Text) ",
            StringTable.Text6668L18(),
            StringTable.Text6312L8(),
            StringTable.Text6054L24(),
            StringTable.Text5664L26(),
            StringTable.Text4786L26()});
            this.cboControlFormat.Location = new System.Drawing.Point(16, 32);
            this.cboControlFormat.Name = "cboControlFormat";
            this.cboControlFormat.Size = new System.Drawing.Size(256, 21);
            this.cboControlFormat.TabIndex = 2;
            this.cboControlFormat.Tag = "CAT_USER_CONSTRAINT_CTRLTYPE";
            // 
            // tabPage5
            // 
            this.tabPage5.Controls.Add(this.txtRegularExpression);
            this.tabPage5.Controls.Add(this.label37);
            this.tabPage5.Controls.Add(this.chkGenerateStartupLogic);
            this.tabPage5.Controls.Add(this.chkCanGenerate);
            this.tabPage5.Controls.Add(this.chkCanPrint);
            this.tabPage5.Controls.Add(this.label13);
            this.tabPage5.Controls.Add(this.chkCanDelete);
            this.tabPage5.Location = new System.Drawing.Point(4, 22);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Size = new System.Drawing.Size(664, 286);
            this.tabPage5.TabIndex = 3;
            this.tabPage5.Text = "Regular Expression";
            // 
            // txtDataType
            // 
            this.txtDataType.Location = new System.Drawing.Point(16, 208);
            this.txtDataType.Name = "txtDataType";
            this.txtDataType.Size = new System.Drawing.Size(256, 20);
            this.txtDataType.TabIndex = 8;
            this.txtDataType.Tag = "CAT_USER_CONSTRAINT_VALUE";
            // 
            // label12
            // 
            this.label12.Location = new System.Drawing.Point(16, 176);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(256, 23);
            this.label12.TabIndex = 9;
            this.label12.Text = "Value:";
            // 
            // label34
            // 
            this.label34.Location = new System.Drawing.Point(16, 120);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(256, 23);
            this.label34.TabIndex = 6;
            this.label34.Text = "Operator:";
            // 
            // chkGenerateStartupLogic
            // 
            this.chkGenerateStartupLogic.Location = new System.Drawing.Point(16, 176);
            this.chkGenerateStartupLogic.Name = "chkGenerateStartupLogic";
            this.chkGenerateStartupLogic.Size = new System.Drawing.Size(256, 24);
            this.chkGenerateStartupLogic.TabIndex = 11;
            this.chkGenerateStartupLogic.Tag = "CAT_USER_CONSTRAINT_ALLOWGENMASK";
            this.chkGenerateStartupLogic.Text = "Can Not Generate";
            // 
            // label13
            // 
            this.label13.Location = new System.Drawing.Point(16, 16);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(96, 24);
            this.label13.TabIndex = 8;
            this.label13.Text = "Permissions";
            // 
            // chkCanGenerate
            // 
            this.chkCanGenerate.Location = new System.Drawing.Point(16, 144);
            this.chkCanGenerate.Name = "chkCanGenerate";
            this.chkCanGenerate.Size = new System.Drawing.Size(256, 24);
            this.chkCanGenerate.TabIndex = 10;
            this.chkCanGenerate.Tag = "CAT_USER_CONSTRAINT_ALLOWGENINSERTMASK";
            this.chkCanGenerate.Text = "Can Not Add";
            // 
            // chkCanPrint
            // 
            this.chkCanPrint.Location = new System.Drawing.Point(16, 64);
            this.chkCanPrint.Name = "chkCanPrint";
            this.chkCanPrint.Size = new System.Drawing.Size(256, 24);
            this.chkCanPrint.TabIndex = 9;
            this.chkCanPrint.Tag = "CAT_USER_CONSTRAINT_ALLOWGENFINDMASK";
            this.chkCanPrint.Text = "Can Not Find";
            // 
            // chkCanDelete
            // 
            this.chkCanDelete.Location = new System.Drawing.Point(16, 40);
            this.chkCanDelete.Name = "chkCanDelete";
            this.chkCanDelete.Size = new System.Drawing.Size(256, 24);
            this.chkCanDelete.TabIndex = 7;
            this.chkCanDelete.Tag = "CAT_USER_CONSTRAINT_ALLOWGENDELETEMASK";
            this.chkCanDelete.Text = "Can Not Delete";
            // 
            // chkCanEdit
            // 
            this.chkCanEdit.Location = new System.Drawing.Point(16, 8);
            this.chkCanEdit.Name = StringTable.Text30368L40();
            this.chkCanEdit.Size = new System.Drawing.Size(216, 24);
            this.chkCanEdit.TabIndex = 23;
            this.chkCanEdit.Tag = StringTable.ReadStringAt29684Len34();
            this.chkCanEdit.Text = StringTable.Text29042L38();
            // 
            // tabPage6
            // 
            this.tabPage6.Controls.Add(this.label12);
            this.tabPage6.Controls.Add(this.txtDataType);
            this.tabPage6.Controls.Add(this.cboCondition);
            this.tabPage6.Controls.Add(this.label34);
            this.tabPage6.Controls.Add(this.label15);
            this.tabPage6.Controls.Add(this.cboOperator);
            this.tabPage6.Controls.Add(this.label14);
            this.tabPage6.Controls.Add(this.cboFormat);
            this.tabPage6.Location = new System.Drawing.Point(4, 22);
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Size = new System.Drawing.Size(664, 286);
            this.tabPage6.TabIndex = 2;
            this.tabPage6.Text = "Format Type";
            // 
            // txtRegularExpression
            // 
            this.txtRegularExpression.Location = new System.Drawing.Point(16, 112);
            this.txtRegularExpression.Name = "txtRegularExpression";
            this.txtRegularExpression.Size = new System.Drawing.Size(632, 20);
            this.txtRegularExpression.TabIndex = 13;
            this.txtRegularExpression.Tag = "CAT_USER_CONSTRAINT_EXPRESS_VALUE";
            // 
            // txtFormatText
            // 
            this.txtFormatText.Location = new System.Drawing.Point(128, 40);
            this.txtFormatText.Name = "txtFormatText";
            this.txtFormatText.Size = new System.Drawing.Size(112, 20);
            this.txtFormatText.TabIndex = 20;
            this.txtFormatText.Tag = "CAT_USER_CONSTRAINT_FORMAT_MASK";
            this.txtFormatText.Text = "CAT_USER_CONSTRAINT_FORMAT_MASK";
            // 
            // label33
            // 
            this.label33.Location = new System.Drawing.Point(16, 104);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(144, 16);
            this.label33.TabIndex = 24;
            this.label33.Text = "Regular Expression:";
            // 
            // cboCondition
            // 
            this.cboCondition.Items.AddRange(new object[] {
            "[None]",
            ">",
            ">=",
            "<",
            "<=",
            "=",
            "<>"});
            this.cboCondition.Location = new System.Drawing.Point(16, 144);
            this.cboCondition.Name = "cboCondition";
            this.cboCondition.Size = new System.Drawing.Size(256, 21);
            this.cboCondition.TabIndex = 7;
            this.cboCondition.Tag = "CAT_USER_CONSTRAINT_CONDITION";
            // 
            // label15
            // 
            this.label15.Location = new System.Drawing.Point(16, 64);
            this.label15.Name = StringTable.Text17618L14();
            this.label15.Size = new System.Drawing.Size(256, 23);
            this.label15.TabIndex = 5;
            this.label15.Text = StringTable.Text17146L90();
            // 
            // cboOperator
            // 
            this.cboOperator.Items.AddRange(new object[] {
            "[None]",
            "<",
            "<=",
            "=",
            StringTable.Text15350L18(),
            StringTable.Text8944L8(),
            StringTable.Text8944L24(),
            StringTable.Text14530L26(),
            "<>"});
            this.cboOperator.Location = new System.Drawing.Point(16, 88);
            this.cboOperator.Name = "cboOperator";
            this.cboOperator.Size = new System.Drawing.Size(256, 21);
            this.cboOperator.TabIndex = 4;
            this.cboOperator.Tag = "CAT_USER_CONSTRAINT_OPERATOR";
            // 
            // label14
            // 
            this.label14.Location = new System.Drawing.Point(16, 8);
            this.label14.Name = StringTable.Text13696L14();
            this.label14.Size = new System.Drawing.Size(256, 23);
            this.label14.TabIndex = 3;
            this.label14.Text = StringTable.Text12824L84();
            // 
            // cboFormat
            // 
            this.cboFormat.Items.AddRange(new object[] {
            "[None]",
            "<",
            "<=",
            "=",
            StringTable.Text15350L18(),
            StringTable.Text8944L8(),
            StringTable.Text8944L24(),
            StringTable.Text14530L26(),
            "<>"});
            this.cboFormat.Location = new System.Drawing.Point(16, 32);
            this.cboFormat.Name = "cboFormat";
            this.cboFormat.Size = new System.Drawing.Size(256, 21);
            this.cboFormat.TabIndex = 2;
            this.cboFormat.Tag = "CAT_USER_CONSTRAINT_FORMAT";
            // 
            // txtMaskEditValue
            // 
            this.txtMaskEditValue.Location = new System.Drawing.Point(128, 64);
            this.txtMaskEditValue.Name = "txtMaskEditValue";
            this.txtMaskEditValue.Size = new System.Drawing.Size(112, 20);
            this.txtMaskEditValue.TabIndex = 22;
            this.txtMaskEditValue.Tag = "CAT_USER_CONSTRAINT_MASKVALUE";
            this.txtMaskEditValue.Text = "CAT_USER_CONSTRAINT_MASKVALUE";
            // 
            // label18
            // 
            this.label18.Location = new System.Drawing.Point(16, 64);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(112, 16);
            this.label18.TabIndex = 21;
            this.label18.Text = "Mask Edit Value:";
            // 
            // txtMaxRangeValue
            // 
            this.txtMaxRangeValue.Location = new System.Drawing.Point(16, 136);
            this.txtMaxRangeValue.Name = "txtMaxRangeValue";
            this.txtMaxRangeValue.Size = new System.Drawing.Size(632, 20);
            this.txtMaxRangeValue.TabIndex = 17;
            this.txtMaxRangeValue.Tag = "CAT_USER_CONSTRAINT_MAXVALUE";
            // 
            // label20
            // 
            this.label20.Location = new System.Drawing.Point(16, 112);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(144, 16);
            this.label20.TabIndex = 16;
            this.label20.Text = "Regular Expression:";
            // 
            // label21
            // 
            this.label21.Location = new System.Drawing.Point(16, 40);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(112, 16);
            this.label21.TabIndex = 19;
            this.label21.Text = "Minimum Value:";
            // 
            // txtMinRangeValue
            // 
            this.txtMinRangeValue.Location = new System.Drawing.Point(16, 128);
            this.txtMinRangeValue.Name = "txtMinRangeValue";
            this.txtMinRangeValue.Size = new System.Drawing.Size(632, 20);
            this.txtMinRangeValue.TabIndex = 25;
            this.txtMinRangeValue.Tag = "CAT_USER_CONSTRAINT_MINVALUE";
            // 
            // label37
            // 
            this.label37.Location = new System.Drawing.Point(16, 88);
            this.label37.Name = "label37";
            this.label37.Size = new System.Drawing.Size(144, 16);
            this.label37.TabIndex = 12;
            this.label37.Text = "Regular Expression:";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(144, 440);
            this.btnCancel.Name = StringTable.ReadStringAt13184Len18();
            this.btnCancel.Size = new System.Drawing.Size(112, 23);
            this.btnCancel.TabIndex = 21;
            this.btnCancel.Text = StringTable.ReadStringAt2336Len12();
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // frmSimpleBusinessRules
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(704, 482);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.lblDataType);
            this.Controls.Add(this.label26);
            this.Controls.Add(this.lblTable);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.lblConnection);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.lblAttribute);
            this.Controls.Add(this.btnDelete);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.lblColumn);
            this.Controls.Add(this.lblDatabase);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Name = "frmSimpleBusinessRules";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Simple Business Rules";
            this.tabControl1.ResumeLayout(false);
            this.tabPage3.ResumeLayout(false);
            this.tabPage3.PerformLayout();
            this.tabPage5.ResumeLayout(false);
            this.tabPage5.PerformLayout();
            this.tabPage4.ResumeLayout(false);
            this.tabPage4.PerformLayout();
            this.tabPage6.ResumeLayout(false);
            this.tabPage6.PerformLayout();
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Joins the rendering of every top-level control, in Controls order, into one flat string
        /// with no root element.
        /// </summary>
        private string DoRenderXML()
        {
            // Each tagged control adds one element; untagged ones such as the buttons add nothing.
            string outString = "";

            foreach(System.Windows.Forms.Control ctrl in this.Controls)
            {
                // For this form only the tabControl1 subtree holds tagged fields, so nearly all of
                // the output comes from that branch; the element order does not matter because
                // GetControlValue finds each element by name.
                outString += DoRenderControl(ctrl);
            }

            // Every tagged control writes an element even when it is empty; for example, an empty
            // txtErrorText gives an element with nothing inside, which GetControlValue reads back
            // as "" and the loader then ignores.
            return outString;
        }

        /// <summary>
        /// Loads only the children of ctrl, not ctrl itself.
        /// </summary>
        private void DoRenderControl(string itemString, System.Windows.Forms.Control ctrl)
        {
            foreach(System.Windows.Forms.Control subCtrl in ctrl.Controls)
            {
                UpdateControlValue(itemString, subCtrl);
            }
        }

        /// <summary>
        /// Loads one control from the saved string by its Tag, then does the same for all of its
        /// children. Controls without a string Tag are skipped, but their children are still
        /// visited.
        /// </summary>
        private void UpdateControlValue(string itemString, System.Windows.Forms.Control ctrl)
        {
            // The type test means a Tag that holds a non-string object is ignored rather than
            // converted.
            if (ctrl.Tag != null && ctrl.Tag is string && ctrl.Tag.ToString() != "")
            {
                // An empty or missing value leaves the control as it is, so the designer defaults
                // and the values cleared in UpdateControls stay in place.
                string ctrlValue = GetControlValue(itemString, ctrl.Tag.ToString());
                if (ctrlValue != null && ctrlValue != "")
                {
                    if (ctrl is System.Windows.Forms.TextBox)
                    {
                        ((TextBox)ctrl).Text = ctrlValue;
                    }
                    else if (ctrl is System.Windows.Forms.Label)
                    {
                        ((Label)ctrl).Text = ctrlValue;
                    }
                    else if (ctrl is System.Windows.Forms.RadioButton)
                    {
                        // RadioButtons follow the same rule as CheckBoxes: any value other than
                        // the uppercased true literal clears the button.
                        if (ctrlValue.ToUpper() == StringResources.XMLLITERAL_TRUE)
                        {
                            ((RadioButton)ctrl).Checked = true;
                        }
                        else
                        {
                            ((RadioButton)ctrl).Checked = false;
                        }
                    }
                    else if (ctrl is System.Windows.Forms.CheckBox)
                    {
                        // Saved check states come from bool.ToString() ("True"/"False"). The value
                        // is uppercased before it is compared, so the saved casing does not
                        // matter.
                        if (ctrlValue.ToUpper() == StringResources.XMLLITERAL_TRUE)
                        {
                            ((CheckBox)ctrl).Checked = true;
                        }
                        else
                        {
                            ((CheckBox)ctrl).Checked = false;
                        }
                    }
                    else if (ctrl is System.Windows.Forms.ComboBox)
                    {
                        ComboBox combo = (ComboBox)ctrl;

                        // Items are matched by exact, case-sensitive text. When several items
                        // match, the last one is selected. When none match, the current selection
                        // is kept.
                        for(int i=0;i<combo.Items.Count;i++)
                        {
                            // For example, a saved "<=" in cboCondition matches item 4, so
                            // SelectedIndex becomes 4.
                            if (combo.Items[i].ToString() == ctrlValue)
                            {
                                combo.SelectedIndex = i;
                            }
                        }
                    }
                }
            }

            // now do all the kids
            if (ctrl.Controls != null)
            {
                if (ctrl.Controls.Count > 0)
                {
                    for (int i = 0; i < ctrl.Controls.Count; i++)
                    {
                        // The recursion depth follows the nesting, which here is form, tab
                        // control, page and field.
                        UpdateControlValue(itemString, ctrl.Controls[i]);
                    }
                }
            }
        }

        /// <summary>
        /// Pulls the text between the open and close elements named by tagString out of the flat
        /// saved string. It returns "" when the tag is empty, when either element is missing, or
        /// when nothing lies between them.
        /// </summary>
        private string GetControlValue(string inString, string tagString)
        {
            string outString = "";

            if (tagString != null && tagString != "")
            {
                // Both searches start at the beginning of the string, so each finds the first
                // occurrence of its element. A tag that is a prefix of another, such as the FORMAT
                // and FORMAT_MASK tags, does not collide because the end bracket follows the name.
                int startPos = inString.IndexOf(StringResources.XML_ELEMENT_STARTBRACKET + tagString + StringResources.XML_ELEMENT_ENDBRACKET);
                int endPos = inString.IndexOf(StringResources.XML_ENDELEMENT_STARTBRACKET + tagString + StringResources.XML_ELEMENT_ENDBRACKET);
                // If the close element comes before the open one, strLength below is negative and
                // "" is returned.
                if (startPos > -1 && endPos > -1)
                {
                    // Worked example, assuming the open and close brackets add two characters
                    // around the tag: "<TAG>abc</TAG>" gives startPos 0, endPos 8 and a tag length
                    // of 3, so strLength = 8 - 0 - 3 - 2 = 3 and the result is "abc". Only the
                    // first occurrence of each tag is read. An empty element gives a length of 0
                    // and returns "".
                    int strLength = endPos - startPos - tagString.Length - 2;

                    if (strLength > 0)
                    {
                        // Skips past the open element and takes exactly strLength characters, the
                        // text up to the close element.
                        outString = inString.Substring(startPos + tagString.Length + 2, strLength);
                    }
                }
            }

            return outString;
        }

        /// <summary>
        /// Writes one element per tagged Label, CheckBox, RadioButton, ComboBox or TextBox, and
        /// then adds the elements of its children. The tag names are the same ones GetControlValue
        /// reads back.
        /// </summary>
        private string DoRenderControl(System.Windows.Forms.Control ctrl)
        {
            string outString = "";
            string tagString = "";

            // A null Tag throws here and is treated as untagged.
            try
            {
                tagString = ctrl.Tag.ToString();
            }
            catch
            {
                tagString = "";
            }

            // An empty tag skips only this control's own element; its children are still walked
            // below.
            if (tagString != "")
            {
                // These are separate checks rather than else-if, so a control that matches none of
                // them, such as a Button or TabPage, writes nothing for itself.
                if (ctrl is System.Windows.Forms.Label)
                {
                    outString += DoRenderItem(tagString, ctrl.Text);
                }

                if (ctrl is System.Windows.Forms.CheckBox)
                {
                    CheckBox ck = (CheckBox)ctrl;
                    // Stored as "True"/"False", which UpdateControlValue reads back
                    // case-insensitively.
                    outString += DoRenderItem(tagString, ck.Checked.ToString());
                }

                if (ctrl is System.Windows.Forms.RadioButton)
                {
                    RadioButton rb = (RadioButton)ctrl;
                    outString += DoRenderItem(tagString, rb.Checked.ToString());
                }

                if (ctrl is System.Windows.Forms.ComboBox)
                {
                    // Saves the visible text, which can be text typed into the box; on load such
                    // text is not restored unless it equals an item exactly.
                    outString += DoRenderItem(tagString, ctrl.Text);
                }

                if (ctrl is System.Windows.Forms.TextBox)
                {
                    outString += DoRenderItem(tagString, ctrl.Text);
                }
            }

            if (ctrl.Controls.Count > 0)
            {
                foreach (System.Windows.Forms.Control subCtrl in ctrl.Controls)
                {
                    // If one child fails, the error is logged and its output dropped, and the
                    // remaining children are still rendered.
                    try
                    {
                        // Recursion returns each subtree's elements in Controls order, appended
                        // after the parent's own element.
                        outString += DoRenderControl(subCtrl);
                    }
                    catch (Exception ex)
                    {
                        // The failure is logged and that subtree's output is dropped, so the saved
                        // string lacks its elements and those controls keep their defaults on the
                        // next load.
                        ExceptionLogger.PublishCATException(ex);
                    }
                }
            }

            return outString;
        }

        /// <summary>
        /// Builds the open element, the data unchanged, and the close element, in the shape that
        /// GetControlValue searches for.
        /// </summary>
        private string DoRenderItem(string tagString, string dataString)
        {
            string outString = StringResources.XML_ELEMENT_STARTBRACKET + tagString + StringResources.XML_ELEMENT_ENDBRACKET;

            outString += dataString;

            outString += StringResources.XML_ENDELEMENT_STARTBRACKET + tagString + StringResources.XML_ELEMENT_ENDBRACKET;

            return outString;
        }

        /// <summary>
        /// Any failure, such as an index outside the list, yields "" instead of an exception.
        /// </summary>
        private string RenderValueXML(string Name, System.Collections.ArrayList values, int index)
        {
            try
            {
                // Reading the list happens inside the try, so an index out of range, or a null
                // entry whose ToString throws, ends in the catch.
                string valueString = values[index].ToString();

                string outString = StringResources.XML_ELEMENT_STARTBRACKET + Name + StringResources.XML_ELEMENT_ENDBRACKET;
                // Unlike DoRenderItem, the value here is passed through formatString before it is
                // wrapped.
                outString += formatString(valueString);
                outString += StringResources.XML_ENDELEMENT_STARTBRACKET + Name + StringResources.XML_ELEMENT_ENDBRACKET;

                return outString;
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Replaces the bracket characters in a value with their literal forms, so the value cannot
        /// be read as an element boundary.
        /// </summary>
        private string formatString(string inString)
        {
            // The start bracket is replaced first and then the end bracket, each at every
            // occurrence in the value.
            string outString = inString.Replace(StringResources.XML_ELEMENT_STARTBRACKET, StringResources.XML_ELEMENT_STARTLITERAL);
            outString = outString.Replace(StringResources.XML_ELEMENT_ENDBRACKET, StringResources.XML_ELEMENT_ENDLITERAL);

            return outString;
        }

        #region UI Events

        private void btnOk_Click(object sender, System.EventArgs e)
        {
            // In design mode the dialog closes without saving anything.
            if (ParamCache.GlobalWizardParams.RuntimeMode == StringResources.CAT_DESIGN_MODE)
            {
                this.Close();
                return;
            }

            // The string is rendered from the controls as the user left them, so unsaved edits are
            // captured at this point.
            string customParam = DoRenderXML();

            // The rule string is stored under the key made of connection, schema, table, column
            // and attribute. The same five values are used by Delete.
            ParamCache.GlobalWizardParams.AddCustomParam(lblConnection.Text,
                                                     label4.Text,
                                                     lblTable.Text,
                                                     lblColumn.Text,
                                                     lblAttribute.Text,
                                                     customParam);

            // Close runs only after AddCustomParam returns; an exception from that call leaves the
            // dialog open.
            this.Close();
        }

        private void btnDelete_Click(object sender, System.EventArgs e)
        {
            // The dialog closes only when the delete succeeds. On failure the error is logged and
            // the dialog stays open.
            try
            {
                // Uses the same five label texts that OK stores under, so only the entry for this
                // column and attribute is removed.
                ParamCache.GlobalWizardParams.DeleteCustomParam(lblConnection.Text,
                                                            label4.Text,
                                                            lblTable.Text,
                                                            lblColumn.Text,
                                                            lblAttribute.Text);
                this.Close();
            }
            catch (System.Exception ex)
            {
                // The error is logged and not rethrown, so the user can retry or cancel.
                ExceptionLogger.PublishCATException(ex);
            }
        }

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            // btnCancel is also the form's CancelButton with DialogResult.Cancel, so pressing
            // Escape closes the dialog the same way without saving.
            this.Close();
        }

        #endregion

        private void tabControl1_SelectedIndexChanged(object sender, System.EventArgs e)
        {
        }
	}
}
#pragma warning restore CS1591 // XML comments
