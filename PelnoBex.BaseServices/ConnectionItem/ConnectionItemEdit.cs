/*
 * Edits one saved connection entry, held as a row in a shared DataSet that is registered as the
 * "ConnectionItem" custom parameter of GlobalWizardParams. On construction the form loads the
 * connection type and database type definitions and the entry schema from XML files under the
 * "BaseServices_Folder" parameter, fills both combo boxes and, in edit mode, copies the stored row
 * into the controls. Choosing a connection type copies that type's definition into the
 * _strSelected and _blnSelected fields and rebuilds the tab strip; choosing a database type loads
 * its default parameters and behaviours. Browse buttons fill text boxes from an OLE DB data link
 * prompt or a file dialog. Save validates against the selected type's fields and hands every value
 * to ConnectionItemHelper.SaveToDataSet, and Delete marks the matching rows deleted in the shared
 * DataSet.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using PelnoBex.BaseServices.ConnectionItem;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ConnectionAccess;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Orchestration;
using System.Data;
using System.Data.SqlClient;
using MSDASC;
using ADODB;
using System.IO;
using static PelnoBex.BaseServices.Parameters.ParamCache;


namespace PelnoBex.BaseServices.ConnectionItem
{
	/// <summary>
	/// Form for creating or editing one connection entry. Its state is split between the controls,
	/// which hold the entry's values, and the _strSelected and _blnSelected fields, which hold the
	/// definition of the currently chosen connection type.
	/// </summary>
	public class ConnectionItemEdit : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labConnectionType;
		private System.Windows.Forms.ComboBox cboConnectionType;
		private System.Windows.Forms.TabPage tabConnect;
		private System.Windows.Forms.TabPage tabOpeningObject;
		private System.Windows.Forms.Label labConnectionName;
		private System.Windows.Forms.TextBox txtConnectionName;
		private System.Windows.Forms.ComboBox cboDatabaseType;
		private System.Windows.Forms.Label labDatabaseType;
		/// <summary>
		/// Database type definitions from DatabaseTypes.xml. Its first table feeds the database
		/// type combo and the default values that LoadOpeningObjectAttrributesFromConnection puts
		/// on the Opening Object tab.
		/// </summary>
		private System.Data.DataSet dsDatabaseTypes;
		/// <summary>
		/// Saved entries. After LoadDataSetGlobalSchema this refers to the shared "ConnectionItem"
		/// parameter object, so lookups, saves and deletes through this field act on what other
		/// code reads from that parameter.
		/// </summary>
		private System.Data.DataSet dsConnectionTypeGlobalSchema;
		/// <summary>
		/// Connection type definitions from ConnectionTypes.xml. Each row says which tabs appear,
		/// with which labels, and what each tab's browse button does.
		/// </summary>
		private System.Data.DataSet dsConnectionTypes;
		private System.Windows.Forms.TabPage tabSetup;
		private System.Windows.Forms.TabPage tabAdditionalArguments;
		private System.Windows.Forms.TabPage tabAccessor;
		private System.Windows.Forms.TabPage tabRuntimeAccessor;
		private System.Windows.Forms.TextBox txtRunAppSetup;
		private System.Windows.Forms.Button butRunAppSetup;
		private System.Windows.Forms.Button butRunAppConnect;
		private System.Windows.Forms.TextBox txtRunAppConnect;
		private System.Windows.Forms.Button butRunAppAdditionalArguments;
		private System.Windows.Forms.TextBox txtRunAppAdditionalArguments;
		private System.Windows.Forms.Button butRunAccessorSetup;
		private System.Windows.Forms.TextBox txtSetupAccessor;
		private System.Windows.Forms.Button butRuntimeAccessorSetup;
		/// <summary>
		/// Set by LoadOpeningObjectAttrributesFromConnection and never reset between database
		/// types, so a type whose flag cannot be read keeps the state of the one chosen before it.
		/// </summary>
		private bool _blnEnableOpeningObjectParameters;
		/// <summary>
		/// Name passed at construction. An empty value means create mode; validation, delete and
		/// save all branch on it.
		/// </summary>
		private string _strConnectionName;
		/// <summary>
		/// This field and the _strSelected and _blnSelected fields after it copy one row of
		/// dsConnectionTypes. LoadConnectionItemEditParametersFromSelectedConnectionType writes
		/// them, and ButtonsClick and TestForValidSelections read them.
		/// </summary>
		private string _strSelectedConnectionType;
		private string _strSelectedConnectionTypeDatabaseName;
		/// <summary>
		/// Each ButtonAction field is compared in ButtonsClick with ActionType_SQLServerTemplate
		/// and ActionType_OpenFile. Any other value, including an empty one, makes the browse
		/// button only re-enable itself.
		/// </summary>
		private string _strSelectedConnectionTypeRunAppSetupButtonAction;
		/// <summary>
		/// Each Label field, when not empty, replaces both the default tab text and the name used
		/// in that tab's validation message.
		/// </summary>
		private string _strSelectedConnectionTypeRunAppSetupLabel;
		private bool _blnSelectedConnectionTypeEnableRunAppSetup;
		private string _strSelectedConnectionTypeRunAppConnectButtonAction;
		private string _strSelectedConnectionTypeRunAppConnectLabel;
		private bool _blnSelectedConnectionTypeEnableRunAppConnect;
		private string _strSelectedConnectionTypeRunAppAdditionalArgumentsButtonAction;
		private string _strSelectedConnectionTypeRunAppAdditionalArgumentsLabel;
		private bool _blnSelectedConnectionTypeRunAppAdditionalArguments;
		private string _strSelectedConnectionTypeRunAccessorSetupButtonAction;
		private string _strSelectedConnectionTypeRunAccessorSetupLabel;
		private bool _blnSelectedConnectionTypeEnableAccessorSetup;
		private string _strSelectedConnectionTypeRuntimeAccessorSetupButtonAction;
		private string _strSelectedConnectionTypeRuntimeAccessorSetupLabel;
		private bool _blnSelectedConnectionTypeEnableRuntimeAccessorSetup;
		private bool _blnSelectedConnectionTypeEnableAgentAnyAgent;
		/// <summary>
		/// Decides both whether the Opening Object tab is shown and whether an empty database type
		/// blocks saving.
		/// </summary>
		private bool _blnSelectedConnectionTypeEnableOpeningObject;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TextBox txRuntimeAccessorSetup;
		private System.Windows.Forms.OpenFileDialog openFileDialog1;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label labUserID;
		private System.Windows.Forms.TextBox txtUserID;
		private System.Windows.Forms.Label labComputerName;
		private System.Windows.Forms.TextBox txtComputerName;
		private System.Windows.Forms.Label labPassword;
		private System.Windows.Forms.TextBox txtPassword;
		private System.Windows.Forms.Label labServerName;
		private System.Windows.Forms.TextBox txtServerName;
		private System.Windows.Forms.Label labPortNumber;
		private System.Windows.Forms.TextBox txtPortNumber;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.CheckBox ckUseMetaDataErrorMessage;
		private System.Windows.Forms.CheckBox ckUseRowArray;
		private System.Windows.Forms.CheckBox ckPrepareStatementBeforeExecution;
		private System.Windows.Forms.CheckBox ckGetRowCountBeforeExecution;
		private System.Windows.Forms.CheckBox ckFetchRowsToIdentifyParameters;
		private System.Windows.Forms.CheckBox ckAdditionalBehaviour;
		private System.Windows.Forms.Button butSaveConnection;
		private System.Windows.Forms.Button butDeleteConnection;
		private System.Windows.Forms.Button butClose;
		/// <summary>
		/// Hidden; in edit mode it holds the stored database name, which is passed back unchanged
		/// on save.
		/// </summary>
		private System.Windows.Forms.TextBox txtDatabaseName;
		/// <summary>
		/// Hidden; loaded from the stored row and passed to the save, so the flag survives edits
		/// without being shown.
		/// </summary>
		private System.Windows.Forms.CheckBox ckInformTableChanges;
		/// <summary>
		/// Hidden; set to true for the first entry ever created and otherwise taken from the stored
		/// row.
		/// </summary>
		private System.Windows.Forms.CheckBox ckCatalogConnection;
		private System.Windows.Forms.Label labInfoLine4;
		private System.Windows.Forms.Label labInfoLine3;
		private System.Windows.Forms.Label labInfoLine2;
		private System.Windows.Forms.Label labInfoLine1;

		private System.ComponentModel.Container components = null;
		// Required designer variable.



		public ConnectionItemEdit()
		{
			InitializeComponent();
			// Empty name selects create mode.
			InitializeMyControls("");
		}


		/// <summary>
		/// Opens the form in edit mode for the entry whose stored name matches this value.
		/// </summary>
		public ConnectionItemEdit( string ConnectionName )
		{
			InitializeComponent();
			// InitializeComponent must run first because InitializeMyControls writes to the
			// controls it creates.
			InitializeMyControls(ConnectionName);
		}



		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}


		#region Windows Form Designer generated code
		/// <summary>
		/// Creates and lays out the controls and wires the events. All five browse buttons share
		/// ButtonsClick, and both combo boxes have SelectedIndexChanged handlers. The database type
		/// items set here are replaced by UpdateDatabaseTypes, and cboConnectionType starts
		/// disabled until create mode enables it.
		/// </summary>
		private void InitializeComponent()
		{
            this.labConnectionType = new System.Windows.Forms.Label();
            this.cboConnectionType = new System.Windows.Forms.ComboBox();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabSetup = new System.Windows.Forms.TabPage();
            this.ckInformTableChanges = new System.Windows.Forms.CheckBox();
            this.butRunAppSetup = new System.Windows.Forms.Button();
            this.txtRunAppSetup = new System.Windows.Forms.TextBox();
            this.tabConnect = new System.Windows.Forms.TabPage();
            this.butRunAppConnect = new System.Windows.Forms.Button();
            this.txtRunAppConnect = new System.Windows.Forms.TextBox();
            this.tabAdditionalArguments = new System.Windows.Forms.TabPage();
            this.butRunAppAdditionalArguments = new System.Windows.Forms.Button();
            this.txtRunAppAdditionalArguments = new System.Windows.Forms.TextBox();
            this.tabAccessor = new System.Windows.Forms.TabPage();
            this.butRunAccessorSetup = new System.Windows.Forms.Button();
            this.txtSetupAccessor = new System.Windows.Forms.TextBox();
            this.tabRuntimeAccessor = new System.Windows.Forms.TabPage();
            this.butRuntimeAccessorSetup = new System.Windows.Forms.Button();
            this.txRuntimeAccessorSetup = new System.Windows.Forms.TextBox();
            this.tabOpeningObject = new System.Windows.Forms.TabPage();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.labUserID = new System.Windows.Forms.Label();
            this.txtUserID = new System.Windows.Forms.TextBox();
            this.labComputerName = new System.Windows.Forms.Label();
            this.txtComputerName = new System.Windows.Forms.TextBox();
            this.labPassword = new System.Windows.Forms.Label();
            this.txtPassword = new System.Windows.Forms.TextBox();
            this.labServerName = new System.Windows.Forms.Label();
            this.txtServerName = new System.Windows.Forms.TextBox();
            this.labPortNumber = new System.Windows.Forms.Label();
            this.txtPortNumber = new System.Windows.Forms.TextBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.ckUseMetaDataErrorMessage = new System.Windows.Forms.CheckBox();
            this.ckUseRowArray = new System.Windows.Forms.CheckBox();
            this.ckPrepareStatementBeforeExecution = new System.Windows.Forms.CheckBox();
            this.ckGetRowCountBeforeExecution = new System.Windows.Forms.CheckBox();
            this.ckFetchRowsToIdentifyParameters = new System.Windows.Forms.CheckBox();
            this.ckAdditionalBehaviour = new System.Windows.Forms.CheckBox();
            this.cboDatabaseType = new System.Windows.Forms.ComboBox();
            this.labDatabaseType = new System.Windows.Forms.Label();
            this.labConnectionName = new System.Windows.Forms.Label();
            this.txtConnectionName = new System.Windows.Forms.TextBox();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.butSaveConnection = new System.Windows.Forms.Button();
            this.butDeleteConnection = new System.Windows.Forms.Button();
            this.butClose = new System.Windows.Forms.Button();
            this.txtDatabaseName = new System.Windows.Forms.TextBox();
            this.ckCatalogConnection = new System.Windows.Forms.CheckBox();
            this.labInfoLine4 = new System.Windows.Forms.Label();
            this.labInfoLine3 = new System.Windows.Forms.Label();
            this.labInfoLine2 = new System.Windows.Forms.Label();
            this.labInfoLine1 = new System.Windows.Forms.Label();
            this.tabControl1.SuspendLayout();
            this.tabSetup.SuspendLayout();
            this.tabConnect.SuspendLayout();
            this.tabAdditionalArguments.SuspendLayout();
            this.tabAccessor.SuspendLayout();
            this.tabRuntimeAccessor.SuspendLayout();
            this.tabOpeningObject.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // labConnectionType
            // 
            this.labConnectionType.Location = new System.Drawing.Point(8, 48);
            this.labConnectionType.Name = "labConnectionType";
            this.labConnectionType.Size = new System.Drawing.Size(100, 23);
            this.labConnectionType.TabIndex = 0;
            this.labConnectionType.Text = "&Connection Type";
            // 
            // cboConnectionType
            // 
            this.cboConnectionType.Enabled = false;
            this.cboConnectionType.Location = new System.Drawing.Point(120, 48);
            this.cboConnectionType.Name = "cboConnectionType";
            this.cboConnectionType.Size = new System.Drawing.Size(432, 21);
            this.cboConnectionType.TabIndex = 1;
            this.cboConnectionType.SelectedIndexChanged += new System.EventHandler(this.cboConnectionType_SelectedIndexChanged);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabSetup);
            this.tabControl1.Controls.Add(this.tabConnect);
            this.tabControl1.Controls.Add(this.tabAdditionalArguments);
            this.tabControl1.Controls.Add(this.tabAccessor);
            this.tabControl1.Controls.Add(this.tabRuntimeAccessor);
            this.tabControl1.Controls.Add(this.tabOpeningObject);
            this.tabControl1.Location = new System.Drawing.Point(16, 88);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(536, 272);
            this.tabControl1.TabIndex = 2;
            // 
            // tabSetup
            // 
            this.tabSetup.Controls.Add(this.ckInformTableChanges);
            this.tabSetup.Controls.Add(this.butRunAppSetup);
            this.tabSetup.Controls.Add(this.txtRunAppSetup);
            this.tabSetup.Location = new System.Drawing.Point(4, 22);
            this.tabSetup.Name = "tabSetup";
            this.tabSetup.Size = new System.Drawing.Size(528, 246);
            this.tabSetup.TabIndex = 0;
            this.tabSetup.Text = "Setup";
            // 
            // ckInformTableChanges
            // 
            this.ckInformTableChanges.Location = new System.Drawing.Point(352, 216);
            this.ckInformTableChanges.Name = "ckInformTableChanges";
            this.ckInformTableChanges.Size = new System.Drawing.Size(136, 16);
            this.ckInformTableChanges.TabIndex = 34;
            this.ckInformTableChanges.Text = "Inform Table Changes";
            this.ckInformTableChanges.Visible = false;
            // 
            // butRunAppSetup
            // 
            this.butRunAppSetup.Location = new System.Drawing.Point(192, 212);
            this.butRunAppSetup.Name = "butRunAppSetup";
            this.butRunAppSetup.Size = new System.Drawing.Size(136, 23);
            this.butRunAppSetup.TabIndex = 1;
            this.butRunAppSetup.Text = "Browse";
            this.butRunAppSetup.Click += new System.EventHandler(this.ButtonsClick);
            // 
            // txtRunAppSetup
            // 
            this.txtRunAppSetup.Location = new System.Drawing.Point(16, 16);
            this.txtRunAppSetup.Multiline = true;
            this.txtRunAppSetup.Name = "txtRunAppSetup";
            this.txtRunAppSetup.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRunAppSetup.Size = new System.Drawing.Size(496, 184);
            this.txtRunAppSetup.TabIndex = 0;
            this.txtRunAppSetup.TextChanged += new System.EventHandler(this.txtRunAppSetup_TextChanged);
            // 
            // tabConnect
            // 
            this.tabConnect.Controls.Add(this.butRunAppConnect);
            this.tabConnect.Controls.Add(this.txtRunAppConnect);
            this.tabConnect.Location = new System.Drawing.Point(4, 22);
            this.tabConnect.Name = "tabConnect";
            this.tabConnect.Size = new System.Drawing.Size(528, 246);
            this.tabConnect.TabIndex = 1;
            this.tabConnect.Text = "Connect";
            // 
            // butRunAppConnect
            // 
            this.butRunAppConnect.Location = new System.Drawing.Point(192, 208);
            this.butRunAppConnect.Name = "butRunAppConnect";
            this.butRunAppConnect.Size = new System.Drawing.Size(136, 32);
            this.butRunAppConnect.TabIndex = 3;
            this.butRunAppConnect.Text = "Browse";
            this.butRunAppConnect.Click += new System.EventHandler(this.ButtonsClick);
            // 
            // txtRunAppConnect
            // 
            this.txtRunAppConnect.Location = new System.Drawing.Point(16, 16);
            this.txtRunAppConnect.Multiline = true;
            this.txtRunAppConnect.Name = "txtRunAppConnect";
            this.txtRunAppConnect.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRunAppConnect.Size = new System.Drawing.Size(496, 184);
            this.txtRunAppConnect.TabIndex = 2;
            // 
            // tabAdditionalArguments
            // 
            this.tabAdditionalArguments.Controls.Add(this.butRunAppAdditionalArguments);
            this.tabAdditionalArguments.Controls.Add(this.txtRunAppAdditionalArguments);
            this.tabAdditionalArguments.Location = new System.Drawing.Point(4, 22);
            this.tabAdditionalArguments.Name = "tabAdditionalArguments";
            this.tabAdditionalArguments.Size = new System.Drawing.Size(528, 246);
            this.tabAdditionalArguments.TabIndex = 3;
            this.tabAdditionalArguments.Text = "Additional Arguments";
            // 
            // butRunAppAdditionalArguments
            // 
            this.butRunAppAdditionalArguments.Location = new System.Drawing.Point(192, 208);
            this.butRunAppAdditionalArguments.Name = "butRunAppAdditionalArguments";
            this.butRunAppAdditionalArguments.Size = new System.Drawing.Size(136, 32);
            this.butRunAppAdditionalArguments.TabIndex = 3;
            this.butRunAppAdditionalArguments.Text = "Browse";
            this.butRunAppAdditionalArguments.Click += new System.EventHandler(this.ButtonsClick);
            // 
            // txtRunAppAdditionalArguments
            // 
            this.txtRunAppAdditionalArguments.Location = new System.Drawing.Point(16, 16);
            this.txtRunAppAdditionalArguments.Multiline = true;
            this.txtRunAppAdditionalArguments.Name = "txtRunAppAdditionalArguments";
            this.txtRunAppAdditionalArguments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtRunAppAdditionalArguments.Size = new System.Drawing.Size(496, 184);
            this.txtRunAppAdditionalArguments.TabIndex = 2;
            // 
            // tabAccessor
            // 
            this.tabAccessor.Controls.Add(this.butRunAccessorSetup);
            this.tabAccessor.Controls.Add(this.txtSetupAccessor);
            this.tabAccessor.Location = new System.Drawing.Point(4, 22);
            this.tabAccessor.Name = "tabAccessor";
            this.tabAccessor.Size = new System.Drawing.Size(528, 246);
            this.tabAccessor.TabIndex = 4;
            this.tabAccessor.Text = "Accessor";
            // 
            // butRunAccessorSetup
            // 
            this.butRunAccessorSetup.Location = new System.Drawing.Point(192, 208);
            this.butRunAccessorSetup.Name = "butRunAccessorSetup";
            this.butRunAccessorSetup.Size = new System.Drawing.Size(136, 32);
            this.butRunAccessorSetup.TabIndex = 3;
            this.butRunAccessorSetup.Text = "Browse";
            this.butRunAccessorSetup.Click += new System.EventHandler(this.ButtonsClick);
            // 
            // txtSetupAccessor
            // 
            this.txtSetupAccessor.Location = new System.Drawing.Point(16, 16);
            this.txtSetupAccessor.Multiline = true;
            this.txtSetupAccessor.Name = "txtSetupAccessor";
            this.txtSetupAccessor.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtSetupAccessor.Size = new System.Drawing.Size(496, 184);
            this.txtSetupAccessor.TabIndex = 2;
            // 
            // tabRuntimeAccessor
            // 
            this.tabRuntimeAccessor.Controls.Add(this.butRuntimeAccessorSetup);
            this.tabRuntimeAccessor.Controls.Add(this.txRuntimeAccessorSetup);
            this.tabRuntimeAccessor.Location = new System.Drawing.Point(4, 22);
            this.tabRuntimeAccessor.Name = "tabRuntimeAccessor";
            this.tabRuntimeAccessor.Size = new System.Drawing.Size(528, 246);
            this.tabRuntimeAccessor.TabIndex = 5;
            this.tabRuntimeAccessor.Text = "Runtime Accessor";
            // 
            // butRuntimeAccessorSetup
            // 
            this.butRuntimeAccessorSetup.Location = new System.Drawing.Point(192, 208);
            this.butRuntimeAccessorSetup.Name = "butRuntimeAccessorSetup";
            this.butRuntimeAccessorSetup.Size = new System.Drawing.Size(136, 32);
            this.butRuntimeAccessorSetup.TabIndex = 3;
            this.butRuntimeAccessorSetup.Text = "Browse";
            this.butRuntimeAccessorSetup.Click += new System.EventHandler(this.ButtonsClick);
            // 
            // txRuntimeAccessorSetup
            // 
            this.txRuntimeAccessorSetup.Location = new System.Drawing.Point(16, 16);
            this.txRuntimeAccessorSetup.Multiline = true;
            this.txRuntimeAccessorSetup.Name = "txRuntimeAccessorSetup";
            this.txRuntimeAccessorSetup.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txRuntimeAccessorSetup.Size = new System.Drawing.Size(496, 184);
            this.txRuntimeAccessorSetup.TabIndex = 2;
            // 
            // tabOpeningObject
            // 
            this.tabOpeningObject.Controls.Add(this.groupBox1);
            this.tabOpeningObject.Controls.Add(this.groupBox2);
            this.tabOpeningObject.Controls.Add(this.cboDatabaseType);
            this.tabOpeningObject.Controls.Add(this.labDatabaseType);
            this.tabOpeningObject.Location = new System.Drawing.Point(4, 22);
            this.tabOpeningObject.Name = "tabOpeningObject";
            this.tabOpeningObject.Size = new System.Drawing.Size(528, 246);
            this.tabOpeningObject.TabIndex = 2;
            this.tabOpeningObject.Text = "Opening Object";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.labUserID);
            this.groupBox1.Controls.Add(this.txtUserID);
            this.groupBox1.Controls.Add(this.labComputerName);
            this.groupBox1.Controls.Add(this.txtComputerName);
            this.groupBox1.Controls.Add(this.labPassword);
            this.groupBox1.Controls.Add(this.txtPassword);
            this.groupBox1.Controls.Add(this.labServerName);
            this.groupBox1.Controls.Add(this.txtServerName);
            this.groupBox1.Controls.Add(this.labPortNumber);
            this.groupBox1.Controls.Add(this.txtPortNumber);
            this.groupBox1.Location = new System.Drawing.Point(16, 40);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(440, 96);
            this.groupBox1.TabIndex = 32;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Parameters";
            // 
            // labUserID
            // 
            this.labUserID.BackColor = System.Drawing.SystemColors.Control;
            this.labUserID.Cursor = System.Windows.Forms.Cursors.Default;
            this.labUserID.ForeColor = System.Drawing.SystemColors.ControlText;
            this.labUserID.Location = new System.Drawing.Point(8, 24);
            this.labUserID.Name = "labUserID";
            this.labUserID.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.labUserID.Size = new System.Drawing.Size(152, 17);
            this.labUserID.TabIndex = 12;
            this.labUserID.Text = "UserID / Domain Account";
            // 
            // txtUserID
            // 
            this.txtUserID.AcceptsReturn = true;
            this.txtUserID.BackColor = System.Drawing.SystemColors.Window;
            this.txtUserID.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtUserID.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtUserID.Location = new System.Drawing.Point(168, 24);
            this.txtUserID.MaxLength = 0;
            this.txtUserID.Name = "txtUserID";
            this.txtUserID.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtUserID.Size = new System.Drawing.Size(49, 20);
            this.txtUserID.TabIndex = 13;
            // 
            // labComputerName
            // 
            this.labComputerName.BackColor = System.Drawing.SystemColors.Control;
            this.labComputerName.Cursor = System.Windows.Forms.Cursors.Default;
            this.labComputerName.ForeColor = System.Drawing.SystemColors.ControlText;
            this.labComputerName.Location = new System.Drawing.Point(240, 24);
            this.labComputerName.Name = "labComputerName";
            this.labComputerName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.labComputerName.Size = new System.Drawing.Size(120, 17);
            this.labComputerName.TabIndex = 14;
            this.labComputerName.Text = "Computer Name";
            // 
            // txtComputerName
            // 
            this.txtComputerName.AcceptsReturn = true;
            this.txtComputerName.BackColor = System.Drawing.SystemColors.Window;
            this.txtComputerName.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtComputerName.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtComputerName.Location = new System.Drawing.Point(360, 24);
            this.txtComputerName.MaxLength = 0;
            this.txtComputerName.Name = "txtComputerName";
            this.txtComputerName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtComputerName.Size = new System.Drawing.Size(49, 20);
            this.txtComputerName.TabIndex = 15;
            // 
            // labPassword
            // 
            this.labPassword.BackColor = System.Drawing.SystemColors.Control;
            this.labPassword.Cursor = System.Windows.Forms.Cursors.Default;
            this.labPassword.ForeColor = System.Drawing.SystemColors.ControlText;
            this.labPassword.Location = new System.Drawing.Point(8, 72);
            this.labPassword.Name = "labPassword";
            this.labPassword.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.labPassword.Size = new System.Drawing.Size(152, 17);
            this.labPassword.TabIndex = 16;
            this.labPassword.Text = "UserID / Domain Password";
            // 
            // txtPassword
            // 
            this.txtPassword.AcceptsReturn = true;
            this.txtPassword.BackColor = System.Drawing.SystemColors.Window;
            this.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtPassword.Location = new System.Drawing.Point(168, 72);
            this.txtPassword.MaxLength = 0;
            this.txtPassword.Name = "txtPassword";
            this.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtPassword.Size = new System.Drawing.Size(49, 20);
            this.txtPassword.TabIndex = 17;
            // 
            // labServerName
            // 
            this.labServerName.BackColor = System.Drawing.SystemColors.Control;
            this.labServerName.Cursor = System.Windows.Forms.Cursors.Default;
            this.labServerName.ForeColor = System.Drawing.SystemColors.ControlText;
            this.labServerName.Location = new System.Drawing.Point(8, 48);
            this.labServerName.Name = "labServerName";
            this.labServerName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.labServerName.Size = new System.Drawing.Size(152, 17);
            this.labServerName.TabIndex = 18;
            this.labServerName.Text = "IP Server Name";
            // 
            // txtServerName
            // 
            this.txtServerName.AcceptsReturn = true;
            this.txtServerName.BackColor = System.Drawing.SystemColors.Window;
            this.txtServerName.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtServerName.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtServerName.Location = new System.Drawing.Point(168, 48);
            this.txtServerName.MaxLength = 0;
            this.txtServerName.Name = "txtServerName";
            this.txtServerName.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtServerName.Size = new System.Drawing.Size(65, 20);
            this.txtServerName.TabIndex = 19;
            // 
            // labPortNumber
            // 
            this.labPortNumber.BackColor = System.Drawing.SystemColors.Control;
            this.labPortNumber.Cursor = System.Windows.Forms.Cursors.Default;
            this.labPortNumber.ForeColor = System.Drawing.SystemColors.ControlText;
            this.labPortNumber.Location = new System.Drawing.Point(240, 48);
            this.labPortNumber.Name = "labPortNumber";
            this.labPortNumber.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.labPortNumber.Size = new System.Drawing.Size(112, 17);
            this.labPortNumber.TabIndex = 20;
            this.labPortNumber.Text = "Port Number";
            // 
            // txtPortNumber
            // 
            this.txtPortNumber.AcceptsReturn = true;
            this.txtPortNumber.BackColor = System.Drawing.SystemColors.Window;
            this.txtPortNumber.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtPortNumber.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtPortNumber.Location = new System.Drawing.Point(360, 48);
            this.txtPortNumber.MaxLength = 0;
            this.txtPortNumber.Name = "txtPortNumber";
            this.txtPortNumber.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtPortNumber.Size = new System.Drawing.Size(65, 20);
            this.txtPortNumber.TabIndex = 21;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.ckUseMetaDataErrorMessage);
            this.groupBox2.Controls.Add(this.ckUseRowArray);
            this.groupBox2.Controls.Add(this.ckPrepareStatementBeforeExecution);
            this.groupBox2.Controls.Add(this.ckGetRowCountBeforeExecution);
            this.groupBox2.Controls.Add(this.ckFetchRowsToIdentifyParameters);
            this.groupBox2.Controls.Add(this.ckAdditionalBehaviour);
            this.groupBox2.Location = new System.Drawing.Point(16, 144);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(440, 96);
            this.groupBox2.TabIndex = 31;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Behaviours";
            // 
            // ckUseMetaDataErrorMessage
            // 
            this.ckUseMetaDataErrorMessage.Location = new System.Drawing.Point(16, 16);
            this.ckUseMetaDataErrorMessage.Name = "ckUseMetaDataErrorMessage";
            this.ckUseMetaDataErrorMessage.Size = new System.Drawing.Size(152, 28);
            this.ckUseMetaDataErrorMessage.TabIndex = 24;
            this.ckUseMetaDataErrorMessage.Text = "Use Meta Data Error Message";
            // 
            // ckUseRowArray
            // 
            this.ckUseRowArray.Location = new System.Drawing.Point(224, 16);
            this.ckUseRowArray.Name = "ckUseRowArray";
            this.ckUseRowArray.Size = new System.Drawing.Size(152, 24);
            this.ckUseRowArray.TabIndex = 25;
            this.ckUseRowArray.Text = "Use Row Array";
            // 
            // ckPrepareStatementBeforeExecution
            // 
            this.ckPrepareStatementBeforeExecution.Location = new System.Drawing.Point(16, 40);
            this.ckPrepareStatementBeforeExecution.Name = "ckPrepareStatementBeforeExecution";
            this.ckPrepareStatementBeforeExecution.Size = new System.Drawing.Size(152, 24);
            this.ckPrepareStatementBeforeExecution.TabIndex = 26;
            this.ckPrepareStatementBeforeExecution.Text = "Prepare Before Execution";
            // 
            // ckGetRowCountBeforeExecution
            // 
            this.ckGetRowCountBeforeExecution.Location = new System.Drawing.Point(224, 40);
            this.ckGetRowCountBeforeExecution.Name = "ckGetRowCountBeforeExecution";
            this.ckGetRowCountBeforeExecution.Size = new System.Drawing.Size(152, 24);
            this.ckGetRowCountBeforeExecution.TabIndex = 27;
            this.ckGetRowCountBeforeExecution.Text = "Get row count Before Executi";
            // 
            // ckFetchRowsToIdentifyParameters
            // 
            this.ckFetchRowsToIdentifyParameters.Location = new System.Drawing.Point(16, 64);
            this.ckFetchRowsToIdentifyParameters.Name = "ckFetchRowsToIdentifyParameters";
            this.ckFetchRowsToIdentifyParameters.Size = new System.Drawing.Size(152, 24);
            this.ckFetchRowsToIdentifyParameters.TabIndex = 28;
            this.ckFetchRowsToIdentifyParameters.Text = "Fetch Rows To Identify Paramet";
            // 
            // ckAdditionalBehaviour
            // 
            this.ckAdditionalBehaviour.Location = new System.Drawing.Point(224, 64);
            this.ckAdditionalBehaviour.Name = "ckAdditionalBehaviour";
            this.ckAdditionalBehaviour.Size = new System.Drawing.Size(152, 24);
            this.ckAdditionalBehaviour.TabIndex = 29;
            this.ckAdditionalBehaviour.Text = "Additional Behaviour";
            // 
            // cboDatabaseType
            // 
            this.cboDatabaseType.Items.AddRange(new object[] {
            International.DatabaseType_SQLServerMachine,
            "Text File Path",
            International.DatabaseType_SQLServerConnection,
            International.DatabaseType_ExcelWorkBoookMachine,
            "MQ",
            International.DatabaseType_Other});
            this.cboDatabaseType.Location = new System.Drawing.Point(128, 16);
            this.cboDatabaseType.Name = "cboDatabaseType";
            this.cboDatabaseType.Size = new System.Drawing.Size(384, 21);
            this.cboDatabaseType.TabIndex = 3;
            this.cboDatabaseType.SelectedIndexChanged += new System.EventHandler(this.cboDatabaseType_SelectedIndexChanged);
            // 
            // labDatabaseType
            // 
            this.labDatabaseType.Location = new System.Drawing.Point(16, 16);
            this.labDatabaseType.Name = "labDatabaseType";
            this.labDatabaseType.Size = new System.Drawing.Size(100, 23);
            this.labDatabaseType.TabIndex = 2;
            this.labDatabaseType.Text = "Database Type";
            // 
            // labConnectionName
            // 
            this.labConnectionName.Location = new System.Drawing.Point(8, 16);
            this.labConnectionName.Name = "labConnectionName";
            this.labConnectionName.Size = new System.Drawing.Size(100, 23);
            this.labConnectionName.TabIndex = 3;
            this.labConnectionName.Text = "Connection Name";
            // 
            // txtConnectionName
            // 
            this.txtConnectionName.Location = new System.Drawing.Point(120, 16);
            this.txtConnectionName.Name = "txtConnectionName";
            this.txtConnectionName.Size = new System.Drawing.Size(432, 20);
            this.txtConnectionName.TabIndex = 4;
            // 
            // butSaveConnection
            // 
            this.butSaveConnection.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.butSaveConnection.BackColor = System.Drawing.SystemColors.Control;
            this.butSaveConnection.Cursor = System.Windows.Forms.Cursors.Default;
            this.butSaveConnection.Location = new System.Drawing.Point(275, 427);
            this.butSaveConnection.Name = "butSaveConnection";
            this.butSaveConnection.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.butSaveConnection.Size = new System.Drawing.Size(81, 23);
            this.butSaveConnection.TabIndex = 29;
            this.butSaveConnection.Text = "&Save";
            this.butSaveConnection.UseVisualStyleBackColor = false;
            this.butSaveConnection.Click += new System.EventHandler(this.butSaveConnection_Click);
            // 
            // butDeleteConnection
            // 
            this.butDeleteConnection.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.butDeleteConnection.BackColor = System.Drawing.SystemColors.Control;
            this.butDeleteConnection.Cursor = System.Windows.Forms.Cursors.Default;
            this.butDeleteConnection.Location = new System.Drawing.Point(467, 427);
            this.butDeleteConnection.Name = "butDeleteConnection";
            this.butDeleteConnection.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.butDeleteConnection.Size = new System.Drawing.Size(81, 23);
            this.butDeleteConnection.TabIndex = 31;
            this.butDeleteConnection.Text = "&Delete";
            this.butDeleteConnection.UseVisualStyleBackColor = false;
            this.butDeleteConnection.Click += new System.EventHandler(this.butDeleteConnection_Click);
            // 
            // butClose
            // 
            this.butClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.butClose.BackColor = System.Drawing.SystemColors.Control;
            this.butClose.Cursor = System.Windows.Forms.Cursors.Default;
            this.butClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.butClose.Location = new System.Drawing.Point(371, 427);
            this.butClose.Name = "butClose";
            this.butClose.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.butClose.Size = new System.Drawing.Size(81, 23);
            this.butClose.TabIndex = 30;
            this.butClose.Text = "&Close";
            this.butClose.UseVisualStyleBackColor = false;
            this.butClose.Click += new System.EventHandler(this.butClose_Click);
            // 
            // txtDatabaseName
            // 
            this.txtDatabaseName.Location = new System.Drawing.Point(488, 368);
            this.txtDatabaseName.Name = "txtDatabaseName";
            this.txtDatabaseName.Size = new System.Drawing.Size(32, 20);
            this.txtDatabaseName.TabIndex = 32;
            this.txtDatabaseName.Visible = false;
            // 
            // ckCatalogConnection
            // 
            this.ckCatalogConnection.Location = new System.Drawing.Point(360, 376);
            this.ckCatalogConnection.Name = "ckCatalogConnection";
            this.ckCatalogConnection.Size = new System.Drawing.Size(16, 16);
            this.ckCatalogConnection.TabIndex = 33;
            this.ckCatalogConnection.Visible = false;
            // 
            // labInfoLine4
            // 
            this.labInfoLine4.AutoSize = true;
            this.labInfoLine4.Location = new System.Drawing.Point(17, 405);
            this.labInfoLine4.Name = "labInfoLine4";
            this.labInfoLine4.Size = new System.Drawing.Size(91, 13);
            this.labInfoLine4.TabIndex = 37;
            this.labInfoLine4.Text = "Connection rules";
            // 
            // labInfoLine3
            // 
            this.labInfoLine3.AutoSize = true;
            this.labInfoLine3.Location = new System.Drawing.Point(17, 392);
            this.labInfoLine3.Name = "labInfoLine3";
            this.labInfoLine3.Size = new System.Drawing.Size(207, 13);
            this.labInfoLine3.TabIndex = 36;
            this.labInfoLine3.Text = "Other providers are not accepted.";
            // 
            // labInfoLine2
            // 
            this.labInfoLine2.AutoSize = true;
            this.labInfoLine2.Location = new System.Drawing.Point(17, 379);
            this.labInfoLine2.Name = "labInfoLine2";
            this.labInfoLine2.Size = new System.Drawing.Size(233, 13);
            this.labInfoLine2.TabIndex = 35;
            this.labInfoLine2.Text = International.ConnectionItemEdit_MessageWindow_DBError_OLEDB;
            // 
            // labInfoLine1
            // 
            this.labInfoLine1.AutoSize = true;
            this.labInfoLine1.Location = new System.Drawing.Point(17, 366);
            this.labInfoLine1.Name = "labInfoLine1";
            this.labInfoLine1.Size = new System.Drawing.Size(324, 13);
            this.labInfoLine1.TabIndex = 34;
            this.labInfoLine1.Text = International.ConnectionItemEdit_MessageWindow_DBError;
            // 
            // ConnectionItemEdit
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.butClose;
            this.ClientSize = new System.Drawing.Size(576, 462);
            this.Controls.Add(this.labInfoLine4);
            this.Controls.Add(this.labInfoLine3);
            this.Controls.Add(this.labInfoLine2);
            this.Controls.Add(this.labInfoLine1);
            this.Controls.Add(this.ckCatalogConnection);
            this.Controls.Add(this.txtDatabaseName);
            this.Controls.Add(this.txtConnectionName);
            this.Controls.Add(this.butSaveConnection);
            this.Controls.Add(this.butDeleteConnection);
            this.Controls.Add(this.butClose);
            this.Controls.Add(this.labConnectionName);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.cboConnectionType);
            this.Controls.Add(this.labConnectionType);
            this.Name = "ConnectionItemEdit";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Connection Item Edit";
            this.tabControl1.ResumeLayout(false);
            this.tabSetup.ResumeLayout(false);
            this.tabSetup.PerformLayout();
            this.tabConnect.ResumeLayout(false);
            this.tabConnect.PerformLayout();
            this.tabAdditionalArguments.ResumeLayout(false);
            this.tabAdditionalArguments.PerformLayout();
            this.tabAccessor.ResumeLayout(false);
            this.tabAccessor.PerformLayout();
            this.tabRuntimeAccessor.ResumeLayout(false);
            this.tabRuntimeAccessor.PerformLayout();
            this.tabOpeningObject.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
		}
		#endregion






		#region Global Methodes -->

			/// <summary>
			/// Builds the form state: it loads the type lists and the shared dataset first, then
			/// fills the combo boxes and sets the create or edit layout. Any exception is logged
			/// and the form stays partly filled.
			/// </summary>
			private void InitializeMyControls( string strConnectionName )
			{
				try
				{
					// Stored before anything else because the later steps, and the save and delete
					// handlers, branch on it.
					_strConnectionName = strConnectionName;
					// The definition loaders run before the combo fillers that read their
					// datasets. Each loader logs and swallows its own error, leaving an empty
					// DataSet, so the filler that follows throws on Tables[0] and logs a second
					// time.
					LoadDataSetConnectionTypes();
					LoadDataSetDatabaseTypes();
					LoadDataSetGlobalSchema();
					// Items must exist before index 0 is selected below, otherwise the selection
					// would fail.
					UpdateConnectionTypes();
					UpdateDatabaseTypes();


					// Selecting index 0 raises SelectedIndexChanged, which builds the tabs for the
					// first sorted type. This only happens for a new entry. In edit mode the tabs
					// are built when LoadDataInConnectionObject sets the type text.
					if ( strConnectionName == "" )
						cboConnectionType.SelectedIndex = 0;


					// Create mode unlocks the name and type. Edit mode locks both because delete
					// looks the entry up by its original name and the tabs depend on the stored
					// type.
					if ( strConnectionName=="" )
					{
						butDeleteConnection.Visible = false;
						txtConnectionName.Enabled = true;
						cboConnectionType.Enabled = true;
					}
					else
					{
						butDeleteConnection.Visible = true;
						txtConnectionName.Enabled = false;
						cboConnectionType.Enabled = false;
					}

					// Stays zero when the parameter is missing or the dataset has no tables, which
					// then counts as the first entry.
					int intRecords = 0;
					// The dataset is fetched again here because LoadDataSetGlobalSchema may have
					// replaced the local schema with the shared instance. The row count decides
					// whether this is the very first entry.
					if ( GlobalWizardParams.CustomParamExists("ConnectionItem") )
					{
						dsConnectionTypeGlobalSchema = (System.Data.DataSet) GlobalWizardParams.FindCustomParamObject("ConnectionItem");
						if ( dsConnectionTypeGlobalSchema.Tables.Count > 0 )
							intRecords = dsConnectionTypeGlobalSchema.Tables[0].Rows.Count;
					}

					ckCatalogConnection.Checked = false;
					// When no entries exist yet, the first one is named after the "FileCatalog"
					// parameter and flagged as the catalog connection. In edit mode,
					// LoadDataInConnectionObject later overwrites both values with the stored row.
					if ( intRecords == 0 )
					{
						// The first entry takes its name from the "FileCatalog" parameter. In
						// create mode the name box stays enabled, so the user can still change it.
						txtConnectionName.Text = GlobalWizardParams.FindCustomParam("FileCatalog");
						ckCatalogConnection.Checked = true;
					}

					// Loads the stored row after the lock-state and first-entry defaults, so
					// stored values win over both.
					if ( strConnectionName != "" )
						LoadDataInConnectionObject( strConnectionName );

					// In runtime mode the setup value comes from ConnectionStringAccessor, and the
					// name, types and browse button are locked. This step runs after the stored
					// row is loaded, so it overrides the saved setup text.
					if ( GlobalWizardParams.RuntimeMode == International.ConnectionStringAccessor_MODE_RUNTIME )
					{
						// The setup text is taken from ConnectionStringAccessor and locked, and
						// the browse button is disabled so the value cannot be replaced through
						// the data link prompt either.
						txtRunAppSetup.Text = ConnectionStringAccessor.GetConnectionString();
						txtRunAppSetup.Enabled = false;
						txtConnectionName.Enabled = false;
						cboDatabaseType.SelectedItem = International.DatabaseType_SQLServerMachine;
						cboDatabaseType.Enabled = false;
						cboConnectionType.Enabled = false;
						butRunAppSetup.Enabled = false;
					}

				}
				catch( System.Exception objException )
				{
					// Any exception ends the setup early, and the form opens with whatever steps
					// had completed.
					ExceptionLogger.PublishCATException( objException );
				}
			}


			/// <summary>
			/// Loads the connection type definitions from the "ConnectionItem" folder under the
			/// "BaseServices_Folder" parameter. The schema file is applied before the data.
			/// </summary>
			private void LoadDataSetConnectionTypes()
			{

				try
				{

					// With a folder parameter of C:\Base, the files read are
					// C:\Base\ConnectionItem\ConnectionTypes.xml and
					// C:\Base\ConnectionItem\ConnectionType.xsd.
					string strCatalogFolder = System.IO.Path.Combine(GlobalWizardParams.FindCustomParam("BaseServices_Folder"),"ConnectionItem");
					string strDataSet = System.IO.Path.Combine(strCatalogFolder,"ConnectionTypes.xml");
					string strGlobalSchemaDataSetXSD = System.IO.Path.Combine(strCatalogFolder,"ConnectionType.xsd");
					// The new DataSet is replaced by the loaded one on success. If the load
					// throws, the empty one stays, so later Tables[0] access throws and is logged.
					dsConnectionTypes = new System.Data.DataSet();
					dsConnectionTypes = XMLXSDWrapper.LoadDataSetFromXML(strGlobalSchemaDataSetXSD, strDataSet);

				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Same pattern as LoadDataSetConnectionTypes, reading DatabaseTypes.xml with
			/// DatabaseType.xsd from the same folder.
			/// </summary>
			private void LoadDataSetDatabaseTypes()
			{

				try
				{

					string strCatalogFolder = System.IO.Path.Combine(GlobalWizardParams.FindCustomParam("BaseServices_Folder"),"ConnectionItem");
					string strDataSet = System.IO.Path.Combine(strCatalogFolder,"DatabaseTypes.xml");
					string strGlobalSchemaDataSetXSD = System.IO.Path.Combine(strCatalogFolder,"DatabaseType.xsd");
					dsDatabaseTypes = new System.Data.DataSet();
					dsDatabaseTypes = XMLXSDWrapper.LoadDataSetFromXML( strGlobalSchemaDataSetXSD, strDataSet );

				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Reads only the schema in ConnectionItem.xsd, so the dataset has tables but no rows
			/// until it is shared and filled elsewhere.
			/// </summary>
			private void LoadDataSetGlobalSchema()
			{

				try
				{

					string strCatalogFolder = System.IO.Path.Combine(GlobalWizardParams.FindCustomParam("BaseServices_Folder"),"ConnectionItem");
					string strGlobalSchemaDataSetXSD = System.IO.Path.Combine(strCatalogFolder,"ConnectionItem.xsd");
					dsConnectionTypeGlobalSchema = new System.Data.DataSet();
					// If this throws, the empty DataSet from the line above stays in the field and
					// is not registered as the shared parameter.
					dsConnectionTypeGlobalSchema = XMLXSDWrapper.LoadDataSetSchemaFromXML(strGlobalSchemaDataSetXSD);

					// The schema-only dataset is registered as the shared "ConnectionItem"
					// parameter only if none exists yet. Otherwise the shared instance is used, so
					// saves and deletes act on the same object that other code reads.
					if ( GlobalWizardParams.CustomParamExists("ConnectionItem") )
						dsConnectionTypeGlobalSchema = (System.Data.DataSet) GlobalWizardParams.FindCustomParamObject("ConnectionItem");
					else
						GlobalWizardParams.AddCustomParam("ConnectionItem",dsConnectionTypeGlobalSchema);


				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Replaces the designer's item list with the type names from the dataset, sorted by
			/// name.
			/// </summary>
			private void UpdateDatabaseTypes()
			{

				// Cleared before the try, so if the dataset cannot be read the combo is left empty
				// rather than showing the designer items.
				cboDatabaseType.Items.Clear();
				try
				{
					DataView dvResult = new DataView();
					dvResult.Table = dsDatabaseTypes.Tables[0];
					dvResult.AllowDelete = false;
					dvResult.AllowEdit = false;
					dvResult.AllowNew = false;
					// Sorting by name lists the types alphabetically. Duplicate names in the file
					// are added once per row.
					dvResult.Sort = International.DataConfigFieldDatabaseTypeName;


					foreach( DataRowView drvRow in dvResult)
					{
						cboDatabaseType.Items.Add(drvRow[International.DataConfigFieldDatabaseTypeName].ToString());
					}

				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Same steps as UpdateDatabaseTypes for the connection types. Index 0 afterwards is
			/// the alphabetically first type name, which create mode selects.
			/// </summary>
			private void UpdateConnectionTypes()
			{
				cboConnectionType.Items.Clear();
				try
				{
					DataView dvResult = new DataView();
					dvResult.Table = dsConnectionTypes.Tables[0];
					dvResult.AllowDelete = false;
					dvResult.AllowEdit = false;
					dvResult.AllowNew = false;
					dvResult.Sort = International.ConnectionTypes_TypeName;


					foreach( DataRowView drvRow in dvResult)
					{
						cboConnectionType.Items.Add(drvRow[International.ConnectionTypes_TypeName].ToString());
					}

				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Shared handler for the five browse buttons. It finds the target text box and the
			/// configured action by the sender's Name, runs either the data link prompt or the file
			/// dialog, and writes a non-empty result back into the same text box.
			/// </summary>
			private void ButtonsClick(object sender, System.EventArgs e)
			{

				System.Windows.Forms.Button ctrlSender = (System.Windows.Forms.Button) sender;
				string strFilePath = "";
				string strActions = "";
				// The button is disabled for the duration of the prompt so it cannot be pressed
				// again while a dialog is open. It is re-enabled on both exit paths below.
				ctrlSender.Enabled = false;
				// The designer names must equal these International constants. A button that
				// matches none keeps strActions empty, so the click only re-enables it.
				if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAppSetup )
				{
					strFilePath = txtRunAppSetup.Text;
					strActions = _strSelectedConnectionTypeRunAppSetupButtonAction;
				}
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAppConnect )
				{
					strFilePath = txtRunAppConnect.Text;
					strActions = _strSelectedConnectionTypeRunAppConnectButtonAction;
				}
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAppAdditionalArguments )
				{
					strFilePath = txtRunAppAdditionalArguments.Text;
					strActions = _strSelectedConnectionTypeRunAppAdditionalArgumentsButtonAction;
				}
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAccessorSetup )
				{
					strFilePath = txtSetupAccessor.Text;
					strActions = _strSelectedConnectionTypeRunAccessorSetupButtonAction;
				}
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRuntimeAccessorSetup )
				{
					strFilePath = txRuntimeAccessorSetup.Text;
					strActions = _strSelectedConnectionTypeRuntimeAccessorSetupButtonAction;
				}
				if( strActions == International.ActionType_SQLServerTemplate)
				{

					// Creates the OLE DB data link object whose PromptNew shows the provider and
					// connection dialog.
					MSDASC.DataLinks objDataLink = new MSDASC.DataLinksClass() ;
					// PromptNew returns null when the user cancels the data-link dialog. In that
					// case strFilePath keeps the current text box value, and the type detection
					// below runs on that value.
					ADODB._Connection objConnection = (_Connection) objDataLink.PromptNew();

					if (objConnection != null)
					{
						try
						{
							// The connection is opened only to prove that it works. Its connection
							// string is taken only when the state reports open; any failure clears
							// the result so the text box stays unchanged.
							objConnection.Open("", "", "", 0);
							// Only an open state counts as success. A connection that opens
							// without error but reports another state gets the problem message and
							// an empty result.
							if ( objConnection.State == (int)ADODB.ObjectStateEnum.adStateOpen )
								strFilePath = objConnection.ConnectionString;
							else
							{
								System.Windows.Forms.MessageBox.Show( International.ConnectionItemEdit_MessageWindow_ConnectionProblems );
								strFilePath = "";
							}
						}
						catch( System.Exception objException)
						{
							System.Windows.Forms.MessageBox.Show( International.ConnectionItemEdit_MessageWindow_ConnectionProblemsHeader+objException.Message );
							strFilePath = "";
						}
						finally
						{
							// Runs after both success and failure. It closes only an open
							// connection and then releases the COM reference, so the ADODB object
							// is not kept after the handler ends.
							if ( objConnection.State == (int)ADODB.ObjectStateEnum.adStateOpen )
								objConnection.Close();
							System.Runtime.InteropServices.Marshal.ReleaseComObject( objConnection );
						}
					}

					// The database type is inferred from markers in the connection string. The
					// MSDASQL marker is checked first, then the SQLOLEDB markers, then Jet;
					// anything else counts as "Other". A string holding several markers takes the
					// first match in this order.
					if ( strFilePath.IndexOf( International.DBENGINE_MSDASQL_INITIAL_CATALOG ) != -1 )
						cboDatabaseType.Text = International.DatabaseType_SQLServerConnection;
					else if ( strFilePath.IndexOf( International.DBENGINE_SQLOLEDB_INITIAL_CATALOG ) != -1 || strFilePath.IndexOf( International.DBENGINE_SQLOLEDB_DATABASE ) != -1 )
						cboDatabaseType.Text = International.DatabaseType_SQLServerMachine;
					else if ( strFilePath.IndexOf( International.DBENGINE_MICROSOFT_JET_OLEDB ) != -1 )
						cboDatabaseType.Text = International.DatabaseType_ExcelWorkBoookMachine;
					else
						cboDatabaseType.Text = International.DatabaseType_Other;


				}
				else if ( strActions == International.ActionType_OpenFile )
				{
					// Presets the dialog with the current text so the user starts from the
					// existing path.
					openFileDialog1.FileName = strFilePath;
					openFileDialog1.ShowDialog();
					// If the file dialog is cancelled, FileName keeps the preset value. The text
					// box is then rewritten with its own current content.
					strFilePath = openFileDialog1.FileName;
				}

				// An empty result leaves the target text box untouched rather than clearing it.
				if ( strFilePath == "")
				{
					ctrlSender.Enabled = true;
					return;
				}

				// Same name dispatch as at the top, so the result goes back to the text box it was
				// read from.
				if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAppSetup )
					txtRunAppSetup.Text = strFilePath;
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAppConnect )
					txtRunAppConnect.Text = strFilePath;
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAppAdditionalArguments )
					txtRunAppAdditionalArguments.Text = strFilePath;
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRunAccessorSetup )
					txtSetupAccessor.Text = strFilePath;
				else if ( ctrlSender.Name == International.ConnectionItemEdit_butRuntimeAccessorSetup )
					txRuntimeAccessorSetup.Text = strFilePath;

				// Re-enables the button on the normal path; the empty-result path re-enables it
				// before returning.
				ctrlSender.Enabled = true;
			}


			/// <summary>
			/// Copies the matching connection type row into the _strSelected and _blnSelected
			/// fields and then rebuilds the tab strip from those flags. Runs from the type combo's
			/// change handler, both for a user choice and when edit mode sets the stored type.
			/// </summary>
			private void LoadConnectionItemEditParametersFromSelectedConnectionType( string strConnectionType )
			{

				try
				{

					// A read-only view; it is only used to find the row for one type name.
					DataView dvResult = new DataView();
					dvResult.Table = dsConnectionTypes.Tables[0];
					dvResult.AllowDelete = false;
					dvResult.AllowEdit = false;
					dvResult.AllowNew = false;
					// Single quotes are doubled so a type name such as O'Brien stays inside the
					// RowFilter string literal. Without this, a quote in the name would end the
					// literal and the filter expression would fail to parse.
					dvResult.RowFilter = International.ConnectionTypes_TypeName + " = '" + strConnectionType.Replace("'", "''") + "'";
					dvResult.Sort = International.ConnectionTypes_TypeName;

					// If several rows share the type name, the fields take the values of the last
					// row in sort order. If no row matches, the fields keep the previous
					// selection's values and the tabs below are rebuilt from those.
					foreach( DataRowView drvRow in dvResult)
					{
						// ToString on a null column value gives an empty string, so a missing
						// label later falls back to the default tab text.
						_strSelectedConnectionType = drvRow[International.ConnectionTypes_TypeName].ToString();
						_strSelectedConnectionTypeDatabaseName = drvRow[International.ConnectionTypes_DatabaseName].ToString();
						_strSelectedConnectionTypeRunAppSetupButtonAction = drvRow[International.ConnectionTypes_RunAppSetupButtonAction].ToString();
						_strSelectedConnectionTypeRunAppSetupLabel = drvRow[International.ConnectionTypes_RunAppSetupLabel].ToString();
						// Only the flag reads have their own try. A missing string column throws
						// inside this loop, before the tabs are cleared, so the fields can hold a
						// mix of old and new values while the tab strip still shows the previous
						// type.
						try
						{
							// A missing, null or non-boolean column makes the cast throw. The
							// catch turns that into false, so a type definition that omits a flag
							// simply hides that tab.
							_blnSelectedConnectionTypeEnableRunAppSetup = (bool) drvRow[International.ConnectionTypes_EnableRunAppSetup];
						}
						catch
						{
							_blnSelectedConnectionTypeEnableRunAppSetup = false;
						}

						_strSelectedConnectionTypeRunAppConnectButtonAction = drvRow[International.ConnectionTypes_RunAppConnectButtonAction].ToString();
						_strSelectedConnectionTypeRunAppConnectLabel = drvRow[International.ConnectionTypes_RunAppConnectLabel].ToString();
						try
						{
							_blnSelectedConnectionTypeEnableRunAppConnect = (bool) drvRow[International.ConnectionTypes_EnableRunAppConnect];
						}
						catch
						{
							_blnSelectedConnectionTypeEnableRunAppConnect = false;
						}

						_strSelectedConnectionTypeRunAppAdditionalArgumentsButtonAction = drvRow[International.ConnectionTypes_RunAppAdditionalArgumentsButtonAction].ToString();
						_strSelectedConnectionTypeRunAppAdditionalArgumentsLabel = drvRow[International.ConnectionTypes_RunAppAdditionalArgumentsLabel].ToString();
						try
						{
							_blnSelectedConnectionTypeRunAppAdditionalArguments = (bool) drvRow[International.ConnectionTypes_EnableRunAppAdditionalArguments];
						}
						catch
						{
							_blnSelectedConnectionTypeRunAppAdditionalArguments = false;
						}

						_strSelectedConnectionTypeRunAccessorSetupButtonAction = drvRow[International.ConnectionTypes_RunAccessorSetupButtonAction].ToString();
						_strSelectedConnectionTypeRunAccessorSetupLabel = drvRow[International.ConnectionTypes_AccessorSetupLabel].ToString();
						try
						{
							_blnSelectedConnectionTypeEnableAccessorSetup = (bool) drvRow[International.ConnectionTypes_EnableAccessorSetup];
						}
						catch
						{
							_blnSelectedConnectionTypeEnableAccessorSetup = false;
						}

						_strSelectedConnectionTypeRuntimeAccessorSetupButtonAction = drvRow[International.ConnectionTypes_RuntimeAccessorSetupButtonAction].ToString();
						_strSelectedConnectionTypeRuntimeAccessorSetupLabel = drvRow[International.ConnectionTypes_RuntimeAccessorSetupLabel].ToString();
						try
						{
							_blnSelectedConnectionTypeEnableRuntimeAccessorSetup = (bool) drvRow[International.ConnectionTypes_EnableRuntimeAccessorSetup];
						}
						catch
						{
							_blnSelectedConnectionTypeEnableRuntimeAccessorSetup = false;
						}

						try
						{
							_blnSelectedConnectionTypeEnableAgentAnyAgent = (bool) drvRow[International.ConnectionTypes_EnableAnyAgent];
						}
						catch
						{
							_blnSelectedConnectionTypeEnableAgentAnyAgent = false;
						}

						try
						{
							_blnSelectedConnectionTypeEnableOpeningObject = (bool) drvRow[International.ConnectionTypes_EnableOpeningObject];
						}
						catch
						{
							_blnSelectedConnectionTypeEnableOpeningObject = false;
						}
					}

					// All tabs are removed and then added back in a fixed order: Setup, Connect,
					// Additional Arguments, Accessor, Runtime Accessor, Opening Object. Only the
					// tabs whose enable flag is true are added, so the displayed order never
					// follows the designer order.
					tabControl1.Controls.Clear();
					// With the flag true and an empty label, the tab shows
					// International.ConnectionItemEdit_Tab_0. The other tabs follow the same rule
					// with Tab_1 to Tab_4.
					if ( _blnSelectedConnectionTypeEnableRunAppSetup == true )
					{
						if ( _strSelectedConnectionTypeRunAppSetupLabel != "")
							tabSetup.Text = _strSelectedConnectionTypeRunAppSetupLabel;
						else
							tabSetup.Text = International.ConnectionItemEdit_Tab_0;

						tabControl1.Controls.Add( tabSetup );
					}

					if ( _blnSelectedConnectionTypeEnableRunAppConnect == true )
					{
						if ( _strSelectedConnectionTypeRunAppConnectLabel != "")
							tabConnect.Text = _strSelectedConnectionTypeRunAppConnectLabel;
						else
							tabConnect.Text = International.ConnectionItemEdit_Tab_1;

						tabControl1.Controls.Add( tabConnect );
					}

					if ( _blnSelectedConnectionTypeRunAppAdditionalArguments == true )
					{
						if ( _strSelectedConnectionTypeRunAppAdditionalArgumentsLabel != "")
							tabAdditionalArguments.Text = _strSelectedConnectionTypeRunAppAdditionalArgumentsLabel;
						else
							tabAdditionalArguments.Text = International.ConnectionItemEdit_Tab_2;

						tabControl1.Controls.Add( tabAdditionalArguments );
					}
					else
						tabAdditionalArguments.Parent = null;

					if ( _blnSelectedConnectionTypeEnableAccessorSetup == true )
					{
						if ( _strSelectedConnectionTypeRunAccessorSetupLabel != "")
							tabAccessor.Text = _strSelectedConnectionTypeRunAccessorSetupLabel;
						else
							tabAccessor.Text = International.ConnectionItemEdit_Tab_3;

						tabControl1.Controls.Add( tabAccessor );
					}

					if ( _blnSelectedConnectionTypeEnableRuntimeAccessorSetup == true )
					{
						if ( _strSelectedConnectionTypeRuntimeAccessorSetupLabel != "")
							tabRuntimeAccessor.Text = _strSelectedConnectionTypeRuntimeAccessorSetupLabel;
						else
							tabRuntimeAccessor.Text = International.ConnectionItemEdit_Tab_4;

						tabControl1.Controls.Add( tabRuntimeAccessor );
					}
					else
						tabRuntimeAccessor.Hide();

					// The Opening Object tab takes no label from the definition and keeps its
					// designer text.
					if ( _blnSelectedConnectionTypeEnableOpeningObject == true )
						tabControl1.Controls.Add( tabOpeningObject );

				}
				catch( System.Exception objException )
				{
					// An exception here leaves the tab strip in whatever state it had reached when
					// it was thrown.
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Fills the Opening Object parameter boxes and behaviour checkboxes with the defaults
			/// stored for a database type, then enables or disables both groups by that type's
			/// flag. A flag that cannot be cast leaves its checkbox unchanged, unlike the
			/// connection type flags, which fall back to false.
			/// </summary>
			protected void LoadOpeningObjectAttrributesFromConnection( string strDatabaseType )
			{

				try
				{

					DataView dvResult = new DataView();
					dvResult.Table = dsDatabaseTypes.Tables[0];
					dvResult.AllowDelete = false;
					dvResult.AllowEdit = false;
					dvResult.AllowNew = false;
					// A filter that matches no row leaves every field and every enabled state as
					// it was.
					dvResult.RowFilter = International.DataConfigFieldDatabaseTypeName + " = '" + strDatabaseType.Replace("'", "''") + "'";
					dvResult.Sort = International.DataConfigFieldDatabaseTypeName;

					foreach( DataRowView drvRow in dvResult)
					{
						// A null column value becomes an empty string, so a type with no default
						// clears the box.
						txtUserID.Text = drvRow[International.ConnectionTypes_UserAndNumberID].ToString();
						txtComputerName.Text = drvRow[International.ConnectionTypes_ComputerName].ToString();
						txtPassword.Text = drvRow[International.ConnectionTypes_PasswordAndNumber].ToString();
						txtServerName.Text = drvRow[International.ConnectionTypes_ServerName].ToString();
						txtPortNumber.Text = drvRow[International.ConnectionTypes_PortNumber].ToString();
						try
						{
							ckUseMetaDataErrorMessage.Checked = (bool) drvRow[International.ConnectionTypes_UseMetaDataErrorMessage];
						}
						catch{}

						try
						{
							ckUseRowArray.Checked = (bool) drvRow[International.ConnectionTypes_UsedRowArray];
						}
						catch{}

						try
						{
							ckPrepareStatementBeforeExecution.Checked = (bool) drvRow[International.ConnectionTypes_PrepareStatement];
						}
						catch{}

						try
						{
							ckGetRowCountBeforeExecution.Checked = (bool) drvRow[International.ConnectionTypes_GetRowCount];
						}
						catch{}

						try
						{
							ckFetchRowsToIdentifyParameters.Checked = (bool) drvRow[International.ConnectionTypes_FetchRows];
						}
						catch{}

						try
						{
							ckAdditionalBehaviour.Checked = (bool) drvRow[International.ConnectionTypes_AdditionalBehaviour];
						}
						catch{}

						try
						{
							// A missing flag keeps the previous value of
							// _blnEnableOpeningObjectParameters, not false. A database type
							// without the column therefore inherits the enabled state from the
							// last type that was chosen.
							_blnEnableOpeningObjectParameters = (bool) drvRow[International.ConnectionTypes_EnableParameters];
						}
						catch{}

						// Both group boxes and their children are toggled together. Disabling only
						// the group box would already grey out its children, but setting the child
						// flags as well keeps them consistent if a control is moved out of the
						// group.
						if ( _blnEnableOpeningObjectParameters == true )
						{
							// This block is inside the row loop, so a database type with no
							// matching row leaves both groups in their previous enabled state.
							groupBox1.Enabled = true;
							txtUserID.Enabled = true;
							txtComputerName.Enabled = true;
							txtPassword.Enabled = true;
							txtServerName.Enabled = true;
							txtPortNumber.Enabled = true;
							groupBox2.Enabled = true;
							ckUseMetaDataErrorMessage.Enabled = true;
							ckUseRowArray.Enabled = true;
							ckPrepareStatementBeforeExecution.Enabled = true;
							ckGetRowCountBeforeExecution.Enabled = true;
							ckFetchRowsToIdentifyParameters.Enabled = true;
							ckAdditionalBehaviour.Enabled = true;
						}
						else
						{
							groupBox1.Enabled = false;
							txtUserID.Enabled = false;
							txtComputerName.Enabled = false;
							txtPassword.Enabled = false;
							txtServerName.Enabled = false;
							txtPortNumber.Enabled = false;
							groupBox2.Enabled = false;
							ckUseMetaDataErrorMessage.Enabled = false;
							ckUseRowArray.Enabled = false;
							ckPrepareStatementBeforeExecution.Enabled = false;
							ckGetRowCountBeforeExecution.Enabled = false;
							ckFetchRowsToIdentifyParameters.Enabled = false;
							ckAdditionalBehaviour.Enabled = false;
						}

					}

				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Checks run in a fixed order and stop at the first failure, showing one message box
			/// and returning false. The tab label from the type definition is used in the message
			/// when it is not empty.
			/// </summary>
			private bool TestForValidSelections()
			{
				// Each tab's check uses the flags of the currently selected type, so a text box on
				// a tab that is not shown is never required.
				if ( _blnSelectedConnectionTypeEnableRunAppSetup == true && this.txtRunAppSetup.Text == "" )
				{
					string strLabel = International.ConnectionItemEdit_MessageWindow_SetUpTabHead;
					if ( _strSelectedConnectionTypeRunAppSetupLabel != "" )
						strLabel = _strSelectedConnectionTypeRunAppSetupLabel;
					System.Windows.Forms.MessageBox.Show( strLabel + International.ConnectionItemEdit_MessageWindow_EmptyValue,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				// Saving is refused unless the setup text contains one of the two SQLOLEDB
				// markers. This check runs whether or not the setup tab is enabled for the
				// selected type, so every connection type needs a setup value that holds one of
				// those markers before it can be saved.
				if ( this.txtRunAppSetup.Text.IndexOf( International.DBENGINE_SQLOLEDB_INITIAL_CATALOG ) == -1 &&
					this.txtRunAppSetup.Text.IndexOf( International.DBENGINE_SQLOLEDB_DATABASE ) == -1 )
				{
					string strMessage = International.ConnectionItemEdit_MessageWindow_DBError + System.Environment.NewLine;
					strMessage = strMessage + International.ConnectionItemEdit_MessageWindow_DBError_OLEDB + System.Environment.NewLine;
					strMessage = strMessage + International.ConnectionItemEdit_MessageWindow_DBError_ODBC + System.Environment.NewLine;
					strMessage = strMessage + International.ConnectionItemEdit_MessageWindow_DBError_NotAceptedConnections;

					System.Windows.Forms.MessageBox.Show( strMessage,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				// The remaining tab checks follow the same pattern as the setup check, each with
				// its own default tab name.
				if ( _blnSelectedConnectionTypeEnableRunAppConnect == true && this.txtRunAppConnect.Text == "" )
				{
					string strLabel = International.ConnectionItemEdit_MessageWindow_ConnectTabHead;
					if ( this._strSelectedConnectionTypeRunAppConnectLabel != "" )
						strLabel = this._strSelectedConnectionTypeRunAppConnectLabel;
					System.Windows.Forms.MessageBox.Show( strLabel + International.ConnectionItemEdit_MessageWindow_EmptyValue,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				if ( _blnSelectedConnectionTypeRunAppAdditionalArguments == true && this.txtRunAppAdditionalArguments.Text == "" )
				{
					string strLabel = International.ConnectionItemEdit_MessageWindow_AdditionalArgumentsTabHead;
					if ( this._strSelectedConnectionTypeRunAppAdditionalArgumentsLabel != "" )
						strLabel = this._strSelectedConnectionTypeRunAppAdditionalArgumentsLabel;
					System.Windows.Forms.MessageBox.Show( strLabel + International.ConnectionItemEdit_MessageWindow_EmptyValue,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				if ( _blnSelectedConnectionTypeEnableAccessorSetup == true && this.txtSetupAccessor.Text == "" )
				{
					string strLabel = International.ConnectionItemEdit_MessageWindow_AccessorTabHead;
					if ( this._strSelectedConnectionTypeRunAccessorSetupLabel != "" )
						strLabel = this._strSelectedConnectionTypeRunAccessorSetupLabel;
					System.Windows.Forms.MessageBox.Show( strLabel + International.ConnectionItemEdit_MessageWindow_EmptyValue,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				if ( _blnSelectedConnectionTypeEnableRuntimeAccessorSetup == true && this.txRuntimeAccessorSetup.Text == "" )
				{
					string strLabel = International.ConnectionItemEdit_MessageWindow_RuntimeAccessorTabHead;
					if ( this._strSelectedConnectionTypeRuntimeAccessorSetupLabel != "" )
						strLabel = this._strSelectedConnectionTypeRuntimeAccessorSetupLabel;
					System.Windows.Forms.MessageBox.Show( strLabel + International.ConnectionItemEdit_MessageWindow_EmptyValue,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				// The combo accepts typed text, so any non-empty text passes here even if it names
				// no listed type.
				if ( this._blnSelectedConnectionTypeEnableOpeningObject == true &&
					this.cboDatabaseType.Text == "" )
				{
					System.Windows.Forms.MessageBox.Show( International.ConnectionItemEdit_MessageWindow_EmptyValueChooseAnAgentType,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				// Checked after the tab checks, so an empty name is reported only once every
				// required tab has a value.
				if ( this.txtConnectionName.Text.Length == 0 )
				{
					System.Windows.Forms.MessageBox.Show( International.ConnectionItemEdit_MessageWindow_EmtpyValueIsNotAceptedByConnectionNameField,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				// The duplicate-name check runs only when creating. `_strConnectionName` is empty
				// only for a new entry, and in edit mode the name box is disabled, so the name
				// cannot change.
				if ( this._strConnectionName.Length == 0 &&
					this.txtConnectionName.Text.Length != 0 && ConnectionExists( txtConnectionName.Text ) )
				{
					System.Windows.Forms.MessageBox.Show( International.ConnectionItemEdit_MessageWindow_ConnectionNameAlreadyTakenTryAgainWithAnotherName,
						International.ConnectionItemEdit_MessageWindow_Error, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					return false;
				}

				// All checks passed.
				return true;
			}


			/// <summary>
			/// Runs when the user picks a type, when create mode selects index 0, and when edit
			/// mode sets the stored type text.
			/// </summary>
			private void cboConnectionType_SelectedIndexChanged(object sender, System.EventArgs e)
			{
				try
				{
					// SelectedItem is null when the text does not match an item. ToString then
					// throws, and the exception is logged instead of shown.
					string strConnectionType = cboConnectionType.SelectedItem.ToString();
					LoadConnectionItemEditParametersFromSelectedConnectionType( strConnectionType );
				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Runs on a user choice, when LoadDataInConnectionObject sets the stored type, and
			/// when ButtonsClick sets the detected type. Each time, the defaults for that type
			/// overwrite the parameter boxes and checkboxes.
			/// </summary>
			private void cboDatabaseType_SelectedIndexChanged(object sender, System.EventArgs e)
			{
				try
				{
					string strDatabaseType = cboDatabaseType.SelectedItem.ToString();
					LoadOpeningObjectAttrributesFromConnection( strDatabaseType );
				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Copies the saved entry whose name matches into the controls. Two of the assignments
			/// raise change handlers, so the order of the assignments decides which values remain.
			/// </summary>
			private void LoadDataInConnectionObject( string strConnectionName )
			{

				try
				{

					DataView dvResult = new DataView();
					// Tables[0] of the shared dataset holds the saved entries. If the schema
					// failed to load, this throws and the exception is logged, leaving the form
					// empty.
					dvResult.Table = dsConnectionTypeGlobalSchema.Tables[0];
					dvResult.AllowDelete = false;
					// The view is only read here; nothing is written back through it.
					dvResult.AllowEdit = true;
					dvResult.AllowNew = false;
					dvResult.RowFilter = International.ConnectionTypes_ConnectionName + " = '" + strConnectionName.Replace("'", "''") + "'";
					dvResult.Sort = International.ConnectionTypes_ConnectionName;

					foreach( DataRowView drvRow in dvResult)
					{
						// Writes the stored spelling of the name into the box.
						txtConnectionName.Text = drvRow[International.ConnectionTypes_ConnectionName].ToString();
						try
						{
							// If the flag cannot be cast, the value InitializeMyControls set
							// earlier stays.
							ckCatalogConnection.Checked = (bool) drvRow[International.ConnectionTypes_CatalogConnection];
						}
						catch{}

						// Setting Text to an existing item selects it, which raises
						// SelectedIndexChanged and rebuilds the tabs for the stored type.
						cboConnectionType.Text = drvRow[International.ConnectionTypes_TypeName].ToString();
						// Goes into the hidden box so the save passes the stored database name
						// back unchanged.
						txtDatabaseName.Text = drvRow[International.ConnectionTypes_DatabaseName].ToString();
						// The stored application name column feeds the setup text box, which is
						// also the value TestForValidSelections checks for the SQLOLEDB markers.
						txtRunAppSetup.Text = drvRow[International.ConnectionTypes_ApplicationName].ToString();
						txtRunAppConnect.Text = drvRow[International.ConnectionTypes_RunAppConnect].ToString();
						txtRunAppAdditionalArguments.Text = drvRow[International.ConnectionTypes_AdditionalArguments].ToString();
						txtSetupAccessor.Text = drvRow[International.ConnectionTypes_AccessorSetup].ToString();
						txRuntimeAccessorSetup.Text = drvRow[International.ConnectionTypes_RuntimeAccessor].ToString();
						try
						{
							ckInformTableChanges.Checked = (bool) drvRow[International.ConnectionTypes_InformTableChanges];
						}
						catch{}

						// Setting the database type here reloads the defaults for that type
						// through its change handler. The stored values assigned on the following
						// lines then replace those defaults, so this order must stay.
						cboDatabaseType.Text = drvRow[International.DataConfigFieldDatabaseTypeName].ToString();
						// The stored parameters now replace the defaults that the database type
						// handler loaded one line earlier.
						txtUserID.Text = drvRow[International.ConnectionTypes_UserAndNumberID].ToString();
						txtComputerName.Text = drvRow[International.ConnectionTypes_ComputerName].ToString();
						txtPassword.Text = drvRow[International.ConnectionTypes_PasswordAndNumber].ToString();
						txtServerName.Text = drvRow[International.ConnectionTypes_ServerName].ToString();
						txtPortNumber.Text = drvRow[International.ConnectionTypes_PortNumber].ToString();
						try
						{
							// A flag that cannot be cast keeps the default the database type
							// handler just set.
							ckUseMetaDataErrorMessage.Checked = (bool) drvRow[International.ConnectionTypes_UseMetaDataErrorMessage];
						}
						catch{}

						try
						{
							ckUseRowArray.Checked = (bool) drvRow[International.ConnectionTypes_UsedRowArray];
						}
						catch{}

						try
						{
							ckPrepareStatementBeforeExecution.Checked = (bool) drvRow[International.ConnectionTypes_PrepareStatement];
						}
						catch{}

						try
						{
							ckGetRowCountBeforeExecution.Checked = (bool) drvRow[International.ConnectionTypes_GetRowCount];
						}
						catch{}

						try
						{
							ckFetchRowsToIdentifyParameters.Checked = (bool) drvRow[International.ConnectionTypes_FetchRows];
						}
						catch{}

						try
						{
							ckAdditionalBehaviour.Checked = (bool) drvRow[International.ConnectionTypes_AdditionalBehaviour];
						}
						catch{}

					}

				}
				catch( System.Exception objException )
				{
					// A failure partway through leaves the controls holding a mix of stored values
					// and defaults.
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Returns false for an empty name or on any error, so a failed lookup never blocks a
			/// save as a duplicate.
			/// </summary>
			private bool ConnectionExists( string strConnectionGroup )
			{
				// Stays false unless a matching row is found.
				bool blnResult = false;
				try
				{
					// An empty name skips the lookup and gives false.
					if ( strConnectionGroup.Length!=0 )
					{
						DataView dvResult = new DataView();
						dvResult.Table = dsConnectionTypeGlobalSchema.Tables[0];
						dvResult.AllowDelete = false;
						dvResult.AllowEdit = true;
						dvResult.AllowNew = false;
						// The match follows the table's CaseSensitive setting, so with the default
						// setting names that differ only in case count as duplicates.
						dvResult.RowFilter = International.ConnectionTypes_ConnectionName + " = '" + strConnectionGroup.Replace("'", "''") + "'";
						dvResult.Sort = International.ConnectionTypes_TypeName;

						// Rows already marked deleted are not in the view's default row state
						// filter, so a deleted name can be reused.
						if ( dvResult.Count > 0 )
							blnResult = true;
					}

				}
				catch{}
				return blnResult;
			}


		#endregion



		#region Events Methodes -->

			/// <summary>
			/// Also reached through Escape, because this button is the form's CancelButton. Unsaved
			/// changes are discarded.
			/// </summary>
			private void butClose_Click(object sender, System.EventArgs e)
			{
				Close();
			}


			/// <summary>
			/// Marks every row whose name matches the original name as deleted in the shared
			/// dataset, then closes the form.
			/// </summary>
			private void butDeleteConnection_Click(object sender, System.EventArgs e)
			{
				try
				{
					DataView dvResult = new DataView();
					dvResult.Table = dsConnectionTypeGlobalSchema.Tables[0];
					dvResult.AllowDelete = true;
					dvResult.AllowEdit = false;
					dvResult.AllowNew = false;
					// The filter uses the name passed in at construction, not the text box. A new
					// entry has an empty name, and its delete button is hidden.
					dvResult.RowFilter = International.ConnectionTypes_ConnectionName + " = '" + this._strConnectionName.Replace("'", "''") + "'";
					dvResult.Sort = International.ConnectionTypes_TypeName;

					// For a row that was added and not yet accepted, Delete removes it from the
					// table outright rather than marking it.
					foreach( DataRowView drvRow in dvResult)
					{
						// Rows are only marked deleted in the shared dataset. Nothing is written
						// to disk here.
						drvRow.Delete();
					}
					// Closes even when no row matched.
					Close();
				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			/// <summary>
			/// Validates, then writes all control values to the shared dataset and closes. A failed
			/// validation leaves the form open with the message already shown.
			/// </summary>
			private void butSaveConnection_Click(object sender, System.EventArgs e)
			{

				try
				{
					// TestForValidSelections shows its own message, so a false result needs no
					// further handling here.
					if ( TestForValidSelections() == true )
					{

						// `_strConnectionName` tells ConnectionItemHelper whether this save is an
						// edit (non-empty) or a new entry (empty). The shared dataset is passed in
						// and is changed in place.
						ConnectionItemHelper.SaveToDataSet(_strConnectionName,
							cboConnectionType.Text,
							cboDatabaseType.Text, 
							ckInformTableChanges.Checked, 
							ckCatalogConnection.Checked, 
							ckAdditionalBehaviour.Checked, 
							ckPrepareStatementBeforeExecution.Checked, 
							ckGetRowCountBeforeExecution.Checked, 
							ckFetchRowsToIdentifyParameters.Checked, 
							ckUseRowArray.Checked, 
							ckUseMetaDataErrorMessage.Checked, 
							dsConnectionTypeGlobalSchema, 
							txtPortNumber.Text, 
							txtServerName.Text, 
							txtConnectionName.Text, 
							txtRunAppSetup.Text, 
							txtRunAppConnect.Text, 
							txtRunAppAdditionalArguments.Text, 
							txtSetupAccessor.Text, 
							txRuntimeAccessorSetup.Text, 
							txtComputerName.Text, 
							txtUserID.Text, 
							txtDatabaseName.Text, 
							txtPassword.Text);

						// Reached only after SaveToDataSet returns normally. If it throws, the
						// exception is logged and the form stays open.
						Close();
					}

				}
				catch( System.Exception objException )
				{
					ExceptionLogger.PublishCATException( objException );
				}

			}


			private void txtRunAppSetup_TextChanged(object sender, System.EventArgs e)
			{
			}


		#endregion

	}
}
