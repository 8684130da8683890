/*
 * Provides the wizard page where the user picks a SQL Server, an authentication mode, credentials
 * and a database. Any field change runs UpdateConnectionCaptionOnly, which builds a connection
 * string into the hidden text box and has StoreConnectionString write it into row 0 of the first
 * table of a connection DataSet. That DataSet is shared through the global wizard parameter cache
 * under the XSD_CONNECTION key. A string set from outside goes the other way through
 * ExtractConnectionFields, which copies its parts back into the fields; the flags
 * _inUpdateGlobalParams and bUpdatingFieldsProgrammatically stop the two paths from triggering
 * each other. On Next, the page publishes the DataSet, checks the connection and the user's
 * rights, then creates the database tables one after another while a progress bar advances.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Xml;

using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.MetaData;
using PelnoBex.BaseServices.Security;
using PelnoBex.BaseServices.Resources;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Wizard page control. RootForm, InWorkBench and the ControlTag helpers it uses are inherited
	/// from CATBaseUserControl.
	/// </summary>
	public class CATSQLConnection : CATBaseUserControl
	{
		private System.Windows.Forms.Button buttonProperties;
		private System.Windows.Forms.TextBox textBoxConnectionString;
		/// <summary>
		/// Provider catalogue read by LoadProviderData from an XSD and XML pair.
		/// BuildFromSettingsString filters its first table by database type and copies provider
		/// columns from it.
		/// </summary>
		private System.Data.DataSet OLE_DB_PROVIDER_LIST;
		private System.Windows.Forms.Label labelProgressCaption;
		private System.Windows.Forms.Label labelProgressText;
		private System.Windows.Forms.ProgressBar progressBarSetup;
		private System.Windows.Forms.Label labelServerCaption;
		private System.Windows.Forms.ComboBox comboBoxServer;
		private System.Windows.Forms.Label labelLoginCaption;
		private System.Windows.Forms.GroupBox groupBoxLoginDetails;
		private System.Windows.Forms.RadioButton radioButtonAuthenticateSQLServer;
		private System.Windows.Forms.RadioButton radioButtonAuthenticateDomain;
		private System.Windows.Forms.Label labelUsernameCaption;
		private System.Windows.Forms.TextBox textBoxUserName;
		private System.Windows.Forms.Label labelPasswordCaption;
		private System.Windows.Forms.TextBox textBoxPassword;
		private System.Windows.Forms.ComboBox comboBoxDatabase;
		private System.Windows.Forms.Label labelDatabaseCaption;
		private System.Windows.Forms.ComboBox comboBoxSQLVersion;
		private System.Windows.Forms.Label labelSQLVersionCaption;
		private System.Windows.Forms.Label labelDatabaseExistsCaption;
		private System.Windows.Forms.Button buttonTestConnection;
		/// <summary>
		/// Connection DataSet whose first table's row 0 holds the connection being edited. It is
		/// replaced by whatever the cache or the schema loader returns, so other code must not keep
		/// an old reference to it.
		/// </summary>
		private System.Data.DataSet OLEDBProviderList;
		/// <summary>
		/// True only while UpdateConnectionCaptionOnly writes the text box, so
		/// textBoxConnectionString_TextChanged does not parse a string back into the fields it was
		/// just built from.
		/// </summary>
		private bool bUpdatingFieldsProgrammatically;
		private System.Windows.Forms.Label labelSupportedAccess;
		/// <summary>
		/// True while fields are being filled from a string. While it is set, the field change
		/// handlers return early from UpdateConnectionCaptionOnly and do not regenerate and store a
		/// half-updated string.
		/// </summary>
		private bool _inUpdateGlobalParams = false;

		//Designer
		public CATSQLConnection(WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			// There is no XML node here, so only the defaults apply. Any failure is logged and not
			// rethrown, which means the control can end up partly built.
			try
			{
				//Set up UI
				InitialiseComponent();

				//Set Defaults
				InitialiseDefaults(null);
			}
			catch (Exception ex)
			{
				// Errors in construction are swallowed after logging, so a caller always gets an
				// instance back.
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		//XML Deserialiser
		public CATSQLConnection(XmlNode XmlControlNode , WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			// The node supplies saved layout values, which LoadControlState applies over the
			// defaults.
			try
			{
				//Set up UI
				InitialiseComponent();

				//Set Defaults
				InitialiseDefaults(XmlControlNode);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		private void InitialiseDefaults(XmlNode XmlControlNode)
		{
			// Defaults go first so that any attribute present in the XML can override them.
			// Attributes that are missing keep the default value.
			SetDefaultsFromApplicationSettings();

			if (XmlControlNode != null) //In the place where the Serialise constructor is called, this can be nothing.
			{
				// The node is handed to the base class before LoadControlState runs, and
				// LoadControlState then reads control attributes through the inherited tag
				// helpers.
				SetCATBaseUserControlParams(XmlControlNode);
				LoadControlState();
			}
		}

		/// <summary>
		/// Resets position, size and name to zero or empty and makes the control visible. Tag is
		/// cleared only outside the workbench, so in the workbench it keeps its tag.
		/// </summary>
		private void SetDefaultsFromApplicationSettings()
		{
			Enabled = true;
			Left = 0;
			Top = 0;

			Name = "";

			Width = 0;
			Height = 0;

			if (!InWorkBench)
			{
				Tag = "";
			}

			// Building the server list here means every constructor runs it, including the
			// workbench one. Its fallback in IsServerAvailable may try to open a database
			// connection, so construction can wait on the network.
			LoadServerComboBoxState();
			Visible = true;
		}

		/// <summary>
		/// Each property is applied only when its attribute exists. If a read throws partway, the
		/// earlier properties stay applied and the later ones keep their defaults; the error is
		/// logged.
		/// </summary>
		private void LoadControlState()
		{
			try
			{
				if (ControlTagExists( ControlNodeAttributes.ENABLED ))
				{
					Enabled = GetControlTagValueBool( ControlNodeAttributes.ENABLED );
				}

				if (ControlTagExists( ControlNodeAttributes.LEFT ))
				{
					Left = GetControlTagValueInt( ControlNodeAttributes.LEFT );
				}

				if (ControlTagExists( ControlNodeAttributes.TOP ))
				{
					Top = GetControlTagValueInt( ControlNodeAttributes.TOP );
				}

				if (ControlTagExists( ControlNodeAttributes.NAME ))
				{
					Name = GetControlTagValueString( ControlNodeAttributes.NAME );
				}

				if (ControlTagExists( ControlNodeAttributes.WIDTH ))
				{
					Width = GetControlTagValueInt( ControlNodeAttributes.WIDTH );
				}

				if (ControlTagExists( ControlNodeAttributes.HEIGHT ))
				{
					Height = GetControlTagValueInt( ControlNodeAttributes.HEIGHT );
				}

				if (ControlTagExists( ControlNodeAttributes.TAG ))
				{
					Tag = GetControlTagValueString( ControlNodeAttributes.TAG );
				}

				if (ControlTagExists( ControlNodeAttributes.VISIBLE ))
				{
					Visible = GetControlTagValueBool( ControlNodeAttributes.VISIBLE );
				}

			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		#region Generated Code

		private void InitialiseComponent()
		{
			// The resource manager is used only to load the long text of labelSupportedAccess.
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CATSQLConnection));
			this.buttonProperties = new System.Windows.Forms.Button();
			this.textBoxConnectionString = new System.Windows.Forms.TextBox();
			this.labelProgressText = new System.Windows.Forms.Label();
			this.labelProgressCaption = new System.Windows.Forms.Label();
			this.progressBarSetup = new System.Windows.Forms.ProgressBar();
			this.labelServerCaption = new System.Windows.Forms.Label();
			this.comboBoxServer = new System.Windows.Forms.ComboBox();
			this.labelLoginCaption = new System.Windows.Forms.Label();
			this.groupBoxLoginDetails = new System.Windows.Forms.GroupBox();
			this.textBoxPassword = new System.Windows.Forms.TextBox();
			this.labelPasswordCaption = new System.Windows.Forms.Label();
			this.textBoxUserName = new System.Windows.Forms.TextBox();
			this.labelUsernameCaption = new System.Windows.Forms.Label();
			this.radioButtonAuthenticateSQLServer = new System.Windows.Forms.RadioButton();
			this.radioButtonAuthenticateDomain = new System.Windows.Forms.RadioButton();
			this.comboBoxDatabase = new System.Windows.Forms.ComboBox();
			this.labelDatabaseCaption = new System.Windows.Forms.Label();
			this.comboBoxSQLVersion = new System.Windows.Forms.ComboBox();
			this.labelSQLVersionCaption = new System.Windows.Forms.Label();
			this.buttonTestConnection = new System.Windows.Forms.Button();
			this.labelDatabaseExistsCaption = new System.Windows.Forms.Label();
			this.labelSupportedAccess = new System.Windows.Forms.Label();
			this.groupBoxLoginDetails.SuspendLayout();
			this.SuspendLayout();
			// 
			// buttonProperties
			// 
			this.buttonProperties.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.buttonProperties.Location = new System.Drawing.Point(676, 250);
			this.buttonProperties.Name = "buttonProperties";
			this.buttonProperties.Size = new System.Drawing.Size(24, 23);
			this.buttonProperties.TabIndex = 3;
			this.buttonProperties.Text = "...";
			// Hidden from the start. Its Click handler opens the data link dialog when the button
			// is reachable.
			this.buttonProperties.Visible = false;
			this.buttonProperties.Click += new System.EventHandler(this.buttonProperties_Click);
			// 
			// textBoxConnectionString
			// 
			this.textBoxConnectionString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.textBoxConnectionString.Location = new System.Drawing.Point(0, 260);
			this.textBoxConnectionString.Name = "textBoxConnectionString";
			// Read-only and hidden, so user typing never changes it. TextChanged fires only when
			// code assigns Text.
			this.textBoxConnectionString.ReadOnly = true;
			this.textBoxConnectionString.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.textBoxConnectionString.Size = new System.Drawing.Size(686, 20);
			this.textBoxConnectionString.TabIndex = 2;
			this.textBoxConnectionString.Visible = false;
			// This handler parses any string set from code back into the fields, unless
			// bUpdatingFieldsProgrammatically is set.
			this.textBoxConnectionString.TextChanged += new System.EventHandler(this.textBoxConnectionString_TextChanged);
			// 
			// labelProgressText
			// 
			this.labelProgressText.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.labelProgressText.Location = new System.Drawing.Point(57, 268);
			this.labelProgressText.Name = "labelProgressText";
			this.labelProgressText.Size = new System.Drawing.Size(659, 13);
			this.labelProgressText.TabIndex = 7;
			// 
			// labelProgressCaption
			// 
			this.labelProgressCaption.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.labelProgressCaption.AutoSize = true;
			this.labelProgressCaption.Location = new System.Drawing.Point(0, 268);
			this.labelProgressCaption.Name = "labelProgressCaption";
			this.labelProgressCaption.Size = new System.Drawing.Size(51, 13);
			this.labelProgressCaption.TabIndex = 6;
			this.labelProgressCaption.Text = "Progress";
			// 
			// progressBarSetup
			// 
			this.progressBarSetup.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.progressBarSetup.Location = new System.Drawing.Point(0, 290);
			this.progressBarSetup.Name = "progressBarSetup";
			this.progressBarSetup.Size = new System.Drawing.Size(716, 21);
			this.progressBarSetup.TabIndex = 5;
			// 
			// labelServerCaption
			// 
			this.labelServerCaption.AutoSize = true;
			this.labelServerCaption.Location = new System.Drawing.Point(9, 56);
			this.labelServerCaption.Name = "labelServerCaption";
			this.labelServerCaption.Size = new System.Drawing.Size(41, 13);
			this.labelServerCaption.TabIndex = 3;
			this.labelServerCaption.Text = "Server";
			// 
			// comboBoxServer
			// 
			this.comboBoxServer.FormattingEnabled = true;
			this.comboBoxServer.Location = new System.Drawing.Point(93, 56);
			this.comboBoxServer.Name = "comboBoxServer";
			this.comboBoxServer.Size = new System.Drawing.Size(357, 21);
			this.comboBoxServer.TabIndex = 5;
			this.comboBoxServer.SelectedIndexChanged += new System.EventHandler(this.comboBoxServer_SelectedIndexChanged);
			// 
			// labelLoginCaption
			// 
			this.labelLoginCaption.AutoSize = true;
			this.labelLoginCaption.Location = new System.Drawing.Point(9, 6);
			this.labelLoginCaption.Name = "labelLoginCaption";
			this.labelLoginCaption.Size = new System.Drawing.Size(151, 13);
			this.labelLoginCaption.TabIndex = 0;
			this.labelLoginCaption.Text = "Database Connection";
			// 
			// groupBoxLoginDetails
			// 
			this.groupBoxLoginDetails.Controls.Add(this.textBoxPassword);
			this.groupBoxLoginDetails.Controls.Add(this.labelPasswordCaption);
			this.groupBoxLoginDetails.Controls.Add(this.textBoxUserName);
			this.groupBoxLoginDetails.Controls.Add(this.labelUsernameCaption);
			this.groupBoxLoginDetails.Controls.Add(this.radioButtonAuthenticateSQLServer);
			this.groupBoxLoginDetails.Controls.Add(this.radioButtonAuthenticateDomain);
			this.groupBoxLoginDetails.Location = new System.Drawing.Point(9, 85);
			this.groupBoxLoginDetails.Name = "groupBoxLoginDetails";
			this.groupBoxLoginDetails.Size = new System.Drawing.Size(441, 117);
			this.groupBoxLoginDetails.TabIndex = 7;
			this.groupBoxLoginDetails.TabStop = false;
			this.groupBoxLoginDetails.Text = "Verification Details";
			// 
			// textBoxPassword
			// 
			this.textBoxPassword.Enabled = false;
			this.textBoxPassword.Location = new System.Drawing.Point(104, 89);
			this.textBoxPassword.Name = "textBoxPassword";
			this.textBoxPassword.PasswordChar = '*';
			this.textBoxPassword.Size = new System.Drawing.Size(320, 20);
			this.textBoxPassword.TabIndex = 13;
			this.textBoxPassword.TextChanged += new System.EventHandler(this.textBoxPassword_TextChanged);
			// 
			// labelPasswordCaption
			// 
			this.labelPasswordCaption.AutoSize = true;
			this.labelPasswordCaption.Enabled = false;
			this.labelPasswordCaption.Location = new System.Drawing.Point(27, 89);
			this.labelPasswordCaption.Name = "labelPasswordCaption";
			this.labelPasswordCaption.Size = new System.Drawing.Size(56, 13);
			this.labelPasswordCaption.TabIndex = 12;
			this.labelPasswordCaption.Text = "Password";
			// 
			// textBoxUserName
			// 
			this.textBoxUserName.Enabled = false;
			this.textBoxUserName.Location = new System.Drawing.Point(104, 63);
			this.textBoxUserName.Name = "textBoxUserName";
			this.textBoxUserName.Size = new System.Drawing.Size(320, 20);
			this.textBoxUserName.TabIndex = 11;
			this.textBoxUserName.TextChanged += new System.EventHandler(this.textBoxUserName_TextChanged);
			// 
			// labelUsernameCaption
			// 
			this.labelUsernameCaption.AutoSize = true;
			this.labelUsernameCaption.Enabled = false;
			this.labelUsernameCaption.Location = new System.Drawing.Point(27, 63);
			this.labelUsernameCaption.Name = "labelUsernameCaption";
			this.labelUsernameCaption.Size = new System.Drawing.Size(61, 13);
			this.labelUsernameCaption.TabIndex = 10;
			this.labelUsernameCaption.Text = "Username";
			// 
			// radioButtonAuthenticateSQLServer
			// 
			this.radioButtonAuthenticateSQLServer.AutoSize = true;
			this.radioButtonAuthenticateSQLServer.Location = new System.Drawing.Point(7, 43);
			this.radioButtonAuthenticateSQLServer.Name = "radioButtonAuthenticateSQLServer";
			this.radioButtonAuthenticateSQLServer.Size = new System.Drawing.Size(204, 17);
			this.radioButtonAuthenticateSQLServer.TabIndex = 8;
			this.radioButtonAuthenticateSQLServer.Text = "SQL Server Database";
			this.radioButtonAuthenticateSQLServer.UseVisualStyleBackColor = true;
			this.radioButtonAuthenticateSQLServer.Click += new System.EventHandler(this.radioButtonAuthenticateSQLServer_Click);
			// 
			// radioButtonAuthenticateDomain
			// 
			this.radioButtonAuthenticateDomain.AutoSize = true;
			// Windows Authentication is the default. Because both radio buttons sit in the same
			// group box, checking one clears the other.
			this.radioButtonAuthenticateDomain.Checked = true;
			this.radioButtonAuthenticateDomain.Location = new System.Drawing.Point(7, 20);
			this.radioButtonAuthenticateDomain.Name = "radioButtonAuthenticateDomain";
			this.radioButtonAuthenticateDomain.Size = new System.Drawing.Size(199, 17);
			this.radioButtonAuthenticateDomain.TabIndex = 8;
			this.radioButtonAuthenticateDomain.TabStop = true;
			this.radioButtonAuthenticateDomain.Text = "Windows Authentication";
			this.radioButtonAuthenticateDomain.UseVisualStyleBackColor = true;
			this.radioButtonAuthenticateDomain.Click += new System.EventHandler(this.radioButtonAuthenticateDomain_Click);
			// 
			// comboBoxDatabase
			// 
			this.comboBoxDatabase.FormattingEnabled = true;
			this.comboBoxDatabase.Location = new System.Drawing.Point(93, 208);
			this.comboBoxDatabase.Name = "comboBoxDatabase";
			this.comboBoxDatabase.Size = new System.Drawing.Size(357, 21);
			this.comboBoxDatabase.TabIndex = 15;
			// Choosing a database regenerates and stores the connection string.
			this.comboBoxDatabase.SelectedIndexChanged += new System.EventHandler(this.comboBoxDatabase_SelectedIndexChanged);
			// Every time the list opens it is refilled by querying the server through the master
			// database.
			this.comboBoxDatabase.DropDown += new System.EventHandler(this.comboBoxDatabase_DropDown);
			// 
			// labelDatabaseCaption
			// 
			this.labelDatabaseCaption.AutoSize = true;
			this.labelDatabaseCaption.Location = new System.Drawing.Point(9, 208);
			this.labelDatabaseCaption.Name = "labelDatabaseCaption";
			this.labelDatabaseCaption.Size = new System.Drawing.Size(56, 13);
			this.labelDatabaseCaption.TabIndex = 14;
			this.labelDatabaseCaption.Text = "Database";
			// 
			// comboBoxSQLVersion
			// 
			this.comboBoxSQLVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxSQLVersion.FormattingEnabled = true;
			this.comboBoxSQLVersion.ItemHeight = 13;
			this.comboBoxSQLVersion.Location = new System.Drawing.Point(93, 25);
			this.comboBoxSQLVersion.Name = "comboBoxSQLVersion";
			this.comboBoxSQLVersion.Size = new System.Drawing.Size(357, 21);
			this.comboBoxSQLVersion.TabIndex = 16;
			// The version selector and its caption are hidden, and no code here reads them.
			this.comboBoxSQLVersion.Visible = false;
			// 
			// labelSQLVersionCaption
			// 
			this.labelSQLVersionCaption.AutoSize = true;
			this.labelSQLVersionCaption.Location = new System.Drawing.Point(9, 25);
			this.labelSQLVersionCaption.Name = "labelSQLVersionCaption";
			this.labelSQLVersionCaption.Size = new System.Drawing.Size(51, 13);
			this.labelSQLVersionCaption.TabIndex = 1;
			this.labelSQLVersionCaption.Text = "Server Version";
			this.labelSQLVersionCaption.Visible = false;
			// 
			// buttonTestConnection
			// 
			this.buttonTestConnection.Location = new System.Drawing.Point(217, 235);
			this.buttonTestConnection.Name = "buttonTestConnection";
			this.buttonTestConnection.Size = new System.Drawing.Size(106, 23);
			this.buttonTestConnection.TabIndex = 16;
			this.buttonTestConnection.Text = "Test Connection";
			this.buttonTestConnection.UseVisualStyleBackColor = true;
			this.buttonTestConnection.Click += new System.EventHandler(this.buttonTestConnection_Click);
			// 
			// labelDatabaseExistsCaption
			// 
			this.labelDatabaseExistsCaption.BackColor = System.Drawing.SystemColors.ActiveBorder;
			this.labelDatabaseExistsCaption.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.labelDatabaseExistsCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelDatabaseExistsCaption.ForeColor = System.Drawing.SystemColors.ControlText;
			this.labelDatabaseExistsCaption.Location = new System.Drawing.Point(453, 25);
			this.labelDatabaseExistsCaption.Name = "labelDatabaseExistsCaption";
			this.labelDatabaseExistsCaption.Size = new System.Drawing.Size(142, 21);
			this.labelDatabaseExistsCaption.TabIndex = 17;
			this.labelDatabaseExistsCaption.Text = "Database Versions";
			// 
			// labelSupportedAccess
			// 
			this.labelSupportedAccess.BackColor = System.Drawing.Color.White;
			this.labelSupportedAccess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.labelSupportedAccess.Location = new System.Drawing.Point(456, 50);
			this.labelSupportedAccess.Name = "labelSupportedAccess";
			this.labelSupportedAccess.Size = new System.Drawing.Size(139, 196);
			this.labelSupportedAccess.TabIndex = 18;
			this.labelSupportedAccess.Text = resources.GetString("labelSupportedAccess.Text");
			// 
			// CATSQLConnection
			// 
			this.Controls.Add(this.labelSupportedAccess);
			this.Controls.Add(this.labelDatabaseExistsCaption);
			this.Controls.Add(this.buttonTestConnection);
			this.Controls.Add(this.comboBoxSQLVersion);
			this.Controls.Add(this.labelSQLVersionCaption);
			this.Controls.Add(this.comboBoxDatabase);
			this.Controls.Add(this.labelDatabaseCaption);
			this.Controls.Add(this.groupBoxLoginDetails);
			this.Controls.Add(this.labelLoginCaption);
			this.Controls.Add(this.comboBoxServer);
			this.Controls.Add(this.labelServerCaption);
			this.Controls.Add(this.labelProgressText);
			this.Controls.Add(this.labelProgressCaption);
			this.Controls.Add(this.progressBarSetup);
			this.Controls.Add(this.buttonProperties);
			this.Controls.Add(this.textBoxConnectionString);
			this.Name = "CATSQLConnection";
			this.Size = new System.Drawing.Size(722, 314);
			// Load does the runtime setup that needs the wizard cache: provider data, first-time
			// connection setup and loading the existing string.
			this.Load += new System.EventHandler(this.CATSQLConnection_Load);
			this.groupBoxLoginDetails.ResumeLayout(false);
			this.groupBoxLoginDetails.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		/// <summary>
		/// Prefers the DataSet already in the cache. Otherwise it loads the empty schema from the
		/// XSD_CONNECTION folder under the XSD_PATH parameter. Either way, row 0's connection
		/// string is then put into the text box.
		/// </summary>
		private void LoadExistingConnection()
		{
            try
            {

				// Both branches replace this empty DataSet. It survives only if the schema loader
				// throws, in which case the field holds an empty DataSet with no tables.
				OLEDBProviderList = new DataSet();

                if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.CustomParamExists(Common.XSD_CONNECTION))
                {
                    OLEDBProviderList = (DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
                }
                else
                {
                    string strDirectoryContainingXSD = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Common.XSD_PATH), Common.XSD_CONNECTION);
                    string strNewXSDPath = System.IO.Path.Combine(strDirectoryContainingXSD, Common.XSD_NAME);

                    OLEDBProviderList = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetSchemaFromXML(strNewXSDPath);// load default empty dataset
                }

				// Setting the text box here fires TextChanged, which parses the string into the
				// server, credential and database fields.
				FindExistingDatabaseInfo(OLEDBProviderList);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}			
		}

		private void FindExistingDatabaseInfo(DataSet DatasetObject)
		{
			try
			{
				// With no table or no row the text box is left unchanged. Only row 0 is read, and
				// a missing column throws, which is logged.
				if (DatasetObject!= null && DatasetObject.Tables.Count > 0 && DatasetObject.Tables[0].Rows.Count > 0)
				{
					textBoxConnectionString.Text = DatasetObject.Tables[0].Rows[0][Common.COL_CONNECTION_STRING].ToString() ;
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Creates a first connection row. In standalone mode it is built without prompting from
		/// the application's connection string; in other modes a modal edit dialog is shown. The
		/// code then creates base tables for whatever connection ends up cached, plus the optional
		/// tables the flags ask for.
		/// </summary>
		private void SetUpConnection()
		{

			try
			{
				// Cleared first so that a failure below leaves no stale DataSet behind.
				OLEDBProviderList = null;

				if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode == Common.RUNTIMEMODE_STANDALONE)
				{
					//Load connection data schema from xsd file
					string strDirectoryContainingXSD = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Common.XSD_PATH), Common.XSD_CONNECTION);
					string strNewXSDPath = System.IO.Path.Combine(strDirectoryContainingXSD, Common.XSD_NAME);


					OLEDBProviderList = new DataSet();
					// The empty schema is only a fallback; a DataSet already cached under
					// XSD_CONNECTION replaces it on the next lines and receives the saved row
					// instead.
					OLEDBProviderList = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetSchemaFromXML(strNewXSDPath);// load default empty dataset

					if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.CustomParamExists(Common.XSD_CONNECTION))
					{
						OLEDBProviderList = (DataSet) PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
					}

					// The connection string is split into parts, and any part that starts with the
					// initial-catalog key is replaced by the DELIMITER_STAROPENPAREN marker. For
					// example, parts A, C and B, where C is the catalog part, rejoin as A, marker,
					// B with DELIMITER_COMMA_GT between them.
					string ConnectionTags = PelnoBex.BaseServices.ConnectionAccess.ConnectionStringAccessor.GetConnectionString(); 
					string separator = "";
					string strConnectionSettings = "";
					foreach (string part in ConnectionTags.Split(Common.DELIMITER_COMMA_GT.ToCharArray()))
					{
						// The part is lowercased before the comparison, so the catalog key matches
						// in any case, provided the constant itself is lowercase.
						if (part.ToLower().StartsWith(Common.ConnectionString_InitialCatalog))
						{
							strConnectionSettings = strConnectionSettings + separator + Common.DELIMITER_STAROPENPAREN;
						}
						else
						{
							strConnectionSettings = strConnectionSettings + separator + part;
						}
						// Setting the separator after the first part means the joined string gets
						// no leading delimiter.
						separator = Common.DELIMITER_COMMA_GT;
					}

					PelnoBex.BaseServices.ConnectionItem.ConnectionItemHelper.SaveToDataSet(
						"", Common.connectionXML_dBaseType_SQL, PelnoBex.BaseServices.Constants.CONNECTION_TYPE_ADO, 
						false, 
						true, 
						true, 
						true, 
						true, 
						true, 
						false,
						true, 
						OLEDBProviderList,
						Common.LDAP_ALL_SERVERS,
						Common.LDAP_DEFAULT_DOMAIN,
						PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Common.KEY_LDAP_SERVER_PATH),
						strConnectionSettings,
						"",
						"", 
						"",
						"",
						Common.DEFAULT_DBOWNER,
						Common.DEFAULT_SCHEMA,
						"",
						PelnoBex.BaseServices.Constants.DEFAULT_ENGINE
						);

				}
				else
				{
					PelnoBex.BaseServices.ConnectionItem.ConnectionItemEdit ced = new PelnoBex.BaseServices.ConnectionItem.ConnectionItemEdit();
					ced.ShowDialog();
				}

				// Reloads the text box from the cache, so the fields show whatever the save or the
				// dialog left there.
				LoadExistingConnection();

				//Code to allow creation of tables
				bool createMetaDataTables = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_META_DATA_TABLES , false);
				bool createSecurityTables = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_SECURITY_TABLES , false);
				
				// Read from the cache again, not taken from the local DataSet. If the lookup
				// yields null, the Tables access throws and the catch logs the error, and no
				// tables are created.
				OLEDBProviderList = (DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
				DataRow dataRow = null;

				if (OLEDBProviderList.Tables.Count != 0 && OLEDBProviderList.Tables[0].Rows.Count != 0)
				{
					dataRow = OLEDBProviderList.Tables[0].Rows[0];
					MetaDataHelper.CreateMenuTable(dataRow, createSecurityTables);
					MetaDataHelper.CreatePageGroupTables(dataRow);
					MetaDataHelper.CreateSettingsTable(dataRow);
				}

				// Resource tables use the row chosen above, which stays null when the first table
				// had no row.
				if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_RESOURCE_TABLES, false))
				{
					ResourcesHelper.CreateResourceTables(dataRow);
				}

				if (createMetaDataTables)
				{
					// Each optional step fetches the cached DataSet and row 0 again before it
					// creates its tables.
					OLEDBProviderList = (DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
					dataRow  = null;
					if (OLEDBProviderList.Tables.Count != 0 && OLEDBProviderList.Tables[0].Rows.Count != 0)
					{
						dataRow = OLEDBProviderList.Tables[0].Rows[0];
						MetaDataHelper.CreateMetaDataTables(dataRow);
					}
				}

				if (createSecurityTables)
				{
					OLEDBProviderList = (DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
					dataRow  = null;
					if (OLEDBProviderList.Tables.Count != 0 && OLEDBProviderList.Tables[0].Rows.Count != 0)
					{
						dataRow = OLEDBProviderList.Tables[0].Rows[0];
						SecurityHelper.CreateSecurityTables(dataRow);
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		private void CATSQLConnection_Load(object sender, System.EventArgs e)
		{
			try
			{
				// Skipped entirely in the workbench, so designing the page never touches the
				// cache, the registry data files or a database.
				if (!InWorkBench)
				{
					// Suppresses string regeneration while the fields are filled. The text-changed
					// handler also sets and clears this flag, so it is already false again once
					// the first string has been parsed. If an exception reaches the catch below,
					// the flag stays true and later field edits stop updating the string.
					_inUpdateGlobalParams = true;

					LoadProviderData();

					if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode == Common.RUNTIMEMODE_STANDALONE)
					{
						// In standalone mode the data link button and the raw string box are
						// disabled, so the connection comes only from SetUpConnection and the
						// fields.
						buttonProperties.Enabled = false;
						textBoxConnectionString.Enabled = false;

						DataSet dsTemp = (DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
						// A first-time setup is run only when the cache has no connection row yet,
						// so a page revisited after setup does not recreate it.
						if (dsTemp == null || dsTemp.Tables.Count == 0 || dsTemp.Tables[0].Rows.Count == 0)
						{
							SetUpConnection(); //to get connection up, passwords etc..
						} 
					}

					LoadExistingConnection();
					_inUpdateGlobalParams = false;
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		public override void SaveParameters()
		{
			try
			{
				// Publishes the current connection DataSet so later pages can read it from the
				// cache under XSD_CONNECTION.
				PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Common.XSD_CONNECTION, OLEDBProviderList);
			}
			catch (Exception exx )
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(exx);
			}
		}

		/// <summary>
		/// This validates the connection and then creates the database objects in a fixed order.
		/// The menu table and default users come before the page group, settings, image upload,
		/// access user and cache tables. Granting personalisation rights comes last in that group,
		/// after the access user exists. It returns false, which keeps the wizard on this page,
		/// when there is no connection row, the string is not a valid ADO SQL string, the user
		/// lacks table-creation rights, or a step throws.
		/// </summary>
		public override bool OnNextClick()
		{
			// Stays true in the workbench, where all checks and table creation are skipped.
			bool ShowNextPage = true;

			try
			{
				if (!InWorkBench)
				{
                    this.FormIsBusy(true);

					int cummulative = 0;					
					
					// Progress starts at zero with an empty caption before each run.
					UpdateProgressIndicators(0, "");

					// The local DataSet is pushed into the cache and then read back, so from here
					// on OLEDBProviderList is the cached object.
					PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Common.XSD_CONNECTION, OLEDBProviderList);

					if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.CustomParamExists(Common.XSD_CONNECTION))
					{
						OLEDBProviderList = (DataSet) PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
						// This assumes the DataSet has at least one table. With none, the index
						// throws and the catch keeps the wizard on this page.
						if (OLEDBProviderList.Tables[0].Rows.Count == 0)
						{
							MessageBox.Show(Common.sUserInputMissing, Common.sCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
							ShowNextPage = false;
						}
						else
						{
							// The string that is checked comes from the helper, not directly from
							// the text box.
							string connectionString = PelnoBex.BaseServices.ConnectionItem.ConnectionItemHelper.GetPrimaryADOConnectionString();

							if (!PelnoBex.BaseServices.ConnectionItem.ConnectionItemHelper.IsValidADOCOnnectionString(connectionString))
							{
								MessageBox.Show(PelnoBex.BaseServices.Constants.NOT_USING_SQLSERVER, Common.sCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
								ShowNextPage = false;
							}
							else
							{
								//Check whether the proposed DB is suitable for table creation.
								DataRow connectionRow = null;
								// This branch runs only when row 0 exists, so connectionRow is
								// always set here.
								if (OLEDBProviderList.Tables[0].Rows.Count != 0)
								{
									connectionRow = OLEDBProviderList.Tables[0].Rows[0];
								}

								if (!MetaDataHelper.UserHasTableCreationRights(connectionRow)) 
								{
									MessageBox.Show(Constants.INSUFFICIENT_PRIVILEGES_THROUGH_CONFIG_TOOL ,Constants.INSUFFICIENT_PRIVILEGES_THROUGH_CONFIG_TOOL_CAPTION);
									ShowNextPage = false;
								}
								else
								{
									//code to create tables flexibly
									DataRow dataRow = null;
									if (OLEDBProviderList.Tables[0].Rows.Count != 0)
									{
										dataRow = OLEDBProviderList.Tables[0].Rows[0];

										// The eleven progress calls pass 0 through 10, because the
										// post-increment hands over the old value: eight inside
										// this block, then three for the optional groups.
										// FormIsBusy sets Maximum to 11, so the bar stops one step
										// short of full. The first call repeats the 0 set at the
										// start.
										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_MENU_TABLE);
										MetaDataHelper.CreateMenuTable(dataRow, PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_SECURITY_TABLES, false));

										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_USERS);
										// Default users are added straight after the menu table,
										// which comes first in the sequence.
										SecurityHelper.AddDefaultUsersToAspNetDB(dataRow);

										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_PAGE_GROUP_TABLE);
										MetaDataHelper.CreatePageGroupTables(dataRow);

										UpdateProgressIndicators(cummulative++, Constants.PROGRESS_CREATING_SETTINGS_TABLE);
										MetaDataHelper.CreateSettingsTable(dataRow);
										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_SETTINGS_TABLE);
										MetaDataHelper.CreateImageUploadTable(dataRow);
										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_USER_TABLE);
										SecurityHelper.CreateDBAccessUser(dataRow);
										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_SQLCACHE_TABLE);
										PelnoBex.BaseServices.SqlCache.SQLCacheHelper.CreateSqlCacheTable(dataRow);
										UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_GRANTING_USER_ACCESS);
										// Granting rights comes after CreateDBAccessUser, so the
										// user it grants to already exists.
										SecurityHelper.GrantPersonalisationRightsToDBAccessUser(dataRow);
									}
									// The progress for each optional group advances even when its
									// flag is off and nothing is created.
									UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_METADATA_TABLES);

									if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_META_DATA_TABLES, false))
									{
										// Uses the same row 0 that the base steps used.
										MetaDataHelper.CreateMetaDataTables(dataRow);
									}

									UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_SECURITY_TABLES);
									if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_SECURITY_TABLES, false))
									{
										SecurityHelper.CreateSecurityTables(dataRow);
									}

									UpdateProgressIndicators(cummulative ++, Constants.PROGRESS_CREATING_RESOURCE_TABLES);
									if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Common.KEY_CREATE_RESOURCE_TABLES, false))
									{
										ResourcesHelper.CreateResourceTables(dataRow);
									}

								}
							}
						}
					}
					// When the catch below runs, this line is skipped. The catch then calls
					// FormIsBusy(false) itself, because only FormIsBusy(false) restores the
					// wizard buttons and the cursor.
					FormIsBusy(false);
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				// Any exception from the checks or the table steps keeps the wizard on this page.
				// Tables created before the failure are left in place.
				ShowNextPage = false;
				FormIsBusy(false);
				MessageBox.Show("Severe error occured during Gest-up:" + ex.Message, Constants.INSUFFICIENT_PRIVILEGES_THROUGH_CONFIG_TOOL_CAPTION);
			}

			// Reached on every path, including the workbench and failures, so the bar and caption
			// are reset before returning.
			UpdateProgressIndicators(0, "");

			return ShowNextPage;
		}


		private void UpdateProgressIndicators( int progress, string progressText)
		{
			try
			{
				// A value outside the bar's range makes the ProgressBar throw
				// ArgumentOutOfRangeException, which is logged, and the caption is then not
				// updated.
				progressBarSetup.Value = progress;
				labelProgressText.Text = progressText;
				// All the work runs on the UI thread, so DoEvents lets the bar and label repaint
				// between steps. It also lets other queued UI input run, which is why FormIsBusy
				// disables the wizard buttons first.
				Application.DoEvents();
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Finish stays disabled in both states. Busy disables Cancel, Next and Back and shows the
		/// wait cursor; not busy enables all three again and restores the cursor.
		/// </summary>
		private void FormIsBusy( bool isBusy)
		{
			try
			{
				if (isBusy)
				{
					RootForm.Cursor = Cursors.WaitCursor;
					// Eleven matches the number of progress steps OnNextClick reports.
					progressBarSetup.Maximum = 11;
					RootForm.Wizard.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.No;
					RootForm.Wizard.EnableCancelButton = Crownwood.Magic.Controls.WizardControl.Status.No;
					RootForm.Wizard.EnableNextButton = Crownwood.Magic.Controls.WizardControl.Status.No;
					RootForm.Wizard.EnableBackButton = Crownwood.Magic.Controls.WizardControl.Status.No;
				}
				else
				{
					RootForm.Wizard.EnableFinishButton = Crownwood.Magic.Controls.WizardControl.Status.No;
					RootForm.Wizard.EnableCancelButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;
					RootForm.Wizard.EnableNextButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;
					RootForm.Wizard.EnableBackButton = Crownwood.Magic.Controls.WizardControl.Status.Yes;
					RootForm.Cursor = Cursors.Default;		
				}
				
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		private void buttonProperties_Click(object sender, System.EventArgs e)
		{
			try
			{
				// In the workbench the click does nothing.
				if (!InWorkBench)
				{
					MSDASC.DataLinks dl = new MSDASC.DataLinksClass();
					// PromptNew shows the OLE DB data link dialog and returns a connection object,
					// or null when the user cancels.
					ADODB._Connection pCon = (ADODB._Connection)((MSDASC.IDataSourceLocator)dl).PromptNew();

					if (pCon != null)
					{
						try
						{
							// Empty arguments make Open use the credentials held in the connection
							// string chosen in the dialog.
							pCon.Open("","","",0);
							if (pCon.State == ((int) ADODB.ObjectStateEnum.adStateOpen))
							{
								// The string is kept only if the connection actually opened.
								// Setting the text also fires TextChanged, which fills the fields
								// from it.
								textBoxConnectionString.Text = pCon.ConnectionString; 
								StoreConnectionString(textBoxConnectionString.Text);
							} 
							else 
							{								
								MessageBox.Show(Common.ERROR_INVALID_CONNECTION_STRING);
							}
						} 
						catch (Exception exOpen) 
						{
							MessageBox.Show(Common.ERROR_EXCEPTION + exOpen.Message);
						}
						finally
						{
							// Runs on success and on failure alike: an open connection is closed
							// and the COM object is released.
							if (pCon.State == ((int) ADODB.ObjectStateEnum.adStateOpen))
							{
								pCon.Close();
							}
							System.Runtime.InteropServices.Marshal.ReleaseComObject(pCon);
						}
					}
				}
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}		
		}

		/// <summary>
		/// Writes the given string into row 0 of the connection DataSet, creating the row if the
		/// table is empty. The provider columns are filled by BuildFromSettingsString, which reads
		/// textBoxConnectionString.Text, not this parameter, so callers must set the text box
		/// first.
		/// </summary>
		private void StoreConnectionString( string SettingsStringFromXMLForm)
		{
			try
			{
				OLEDBProviderList = new DataSet();

                if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.CustomParamExists(Common.XSD_CONNECTION))
                {
                    OLEDBProviderList = (DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Common.XSD_CONNECTION);
                }
                else
                {
                    string strDirectoryContainingXSD = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Common.XSD_PATH), Common.XSD_CONNECTION);
                    string strNewXSDPath = System.IO.Path.Combine(strDirectoryContainingXSD, Common.XSD_NAME);
                    OLEDBProviderList = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetSchemaFromXML(strNewXSDPath); // not found, so load default empty dataset
                }

				DataRow dr = null;
				bool isNewRow = false;

				// This assumes the loaded DataSet has a first table; a schema with no tables
				// throws here and the error is logged.
				if (OLEDBProviderList.Tables[0].Rows.Count > 0)
				{
					dr = OLEDBProviderList.Tables[0].Rows[0];
					dr.BeginEdit();
				} 
				else 
				{
					dr = OLEDBProviderList.Tables[0].NewRow();
					isNewRow = true;
					dr.BeginEdit();
					// The store name is set only on a new row; an existing row keeps its own.
					dr[Common.COL_STORE_NAME] = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Common.STORE_NAME);
				}

				dr[Common.COL_CONNECTION_STRING] = SettingsStringFromXMLForm;

				// An empty string leaves the database column as it was on an existing row.
				if (SettingsStringFromXMLForm.Length != 0)
				{
					dr[Common.COL_DATABASE] = PelnoBex.BaseServices.ConnectionItem.ConnectionItemHelper.DatabaseName(SettingsStringFromXMLForm);					
				}

				BuildFromSettingsString(textBoxConnectionString.Text, dr);

				dr.EndEdit();

				if (isNewRow)
				{
					// A new row is added only after EndEdit, so it joins the table fully
					// populated.
					OLEDBProviderList.Tables[0].Rows.Add(dr);
				}
				else
				{
					// AcceptChanges marks the edited row unchanged, so its RowState does not show
					// these edits afterwards.
					dr.AcceptChanges();
				}
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		#region Sharepoint support
		/// <summary>
		/// Picks a database type by substring checks, where the first match wins. For example, a
		/// string containing both MELROZO_SQLSERVER and ADO_SQL_PROVIDER gets the SQL type. The
		/// provider catalogue rows of that type are then copied into dr.
		/// </summary>
		private void BuildFromSettingsString( string ConnectionString, DataRow dr)
		{
			try
			{
				string dBase_Type = "";

				if (ConnectionString.IndexOf(Common.MELROZO_SQLSERVER) != -1)
				{ 
					dBase_Type = PelnoBex.BaseServices.Constants.connectionXML_dBaseType_SQL;
				} 
				else if (ConnectionString.IndexOf(PelnoBex.BaseServices.Constants.ADO_SQL_PROVIDER) != -1 || ConnectionString.IndexOf(PelnoBex.BaseServices.Constants.ADO_OLEDB_PROVIDER) != -1)
				{
					dBase_Type = PelnoBex.BaseServices.Constants.CONNECTION_TYPE_ADO;
				}
				else if (ConnectionString.IndexOf(Common.MELROZO_IS_SHAREPOINT) != -1)
				{
					dBase_Type = Common.CONN_TYPE_WSSDBASE;
				}
				else
				{
					dBase_Type = Common.CONN_TYPE_DEFAULT;
				}

				DataView dv = new DataView();

				// The catalogue is loaded lazily on first use. If that load failed, the catalogue
				// is an empty DataSet, Tables[0] throws, and dr keeps its earlier provider
				// columns.
				if (OLE_DB_PROVIDER_LIST == null)
				{
					LoadProviderData();
				}

				dv.Table = OLE_DB_PROVIDER_LIST.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				// Only catalogue rows whose database type equals the chosen type pass the filter.
				dv.RowFilter = Common.COL_DATABASE_TYPE + " ='" + dBase_Type + "'";
				dv.Sort = Common.COL_DATABASE_TYPE;

				// Each matching row overwrites the same columns, so with several matches the last
				// one visited decides them. With no match, the row is left as it was.
				foreach (DataRowView vtr in dv)
				{
					dr[Common.COL_PROVIDER_TYPE] = vtr[Common.COL_PROVIDER_TYPE];
					dr[Common.COL_PROVIDER_VERSION] = vtr[Common.COL_PROVIDER_VERSION];
					dr[Common.COL_PROVIDER_NAMESPACE] = vtr[Common.COL_PROVIDER_NAMESPACE];
					dr[Common.COL_DRIVER_NAME] = vtr[Common.COL_DRIVER_NAME];
					dr[Common.COL_DBALIAS] = vtr[Common.COL_DBALIAS];
					dr[Common.COL_ENTRYTYPE] = vtr[Common.COL_ENTRYTYPE];
					dr[Common.COL_INSTALL_PROFILE] = vtr[Common.COL_INSTALL_PROFILE];
					dr[Common.COL_XRR_INSTALLED] = vtr[Common.COL_XRR_INSTALLED];
					dr[Common.COL_CSQL_NEXTSPROC] = vtr[Common.COL_CSQL_NEXTSPROC];
					dr[Common.COL_CSQL_PREVSPROC] = vtr[Common.COL_CSQL_PREVSPROC];
					dr[Common.COL_CSQL_DELSPROC] = vtr[Common.COL_CSQL_DELSPROC];
					dr[Common.COL_GRANTED] = true;
					dr[Common.COL_TO_SETUP] = false;
					dr[Common.COL_XSD_PATH] = Common.connectionXML_dBaseType_SQL;
					dr[Common.COL_DATABASE_TYPE] = dBase_Type;
				}
				
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		#endregion		


		//Provider Settings
		private void LoadProviderData()
		{
			try
			{				
				// The XSD and the XML data both sit in the XSD_CONNECTION folder under the
				// XSD_PATH parameter.
				string filePath = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Common.XSD_PATH), Common.XSD_CONNECTION);
				string strXSDPath = System.IO.Path.Combine(filePath, Common.FILENAME_CONNECTIONSTRING);
				string strXMLPath = System.IO.Path.Combine(filePath, Common.OLEDBPROVIDERDETAIL_XML);				
				// This empty DataSet stays in the field if the loader throws, which is the case
				// BuildFromSettingsString meets when Tables[0] fails.
				OLE_DB_PROVIDER_LIST = new DataSet();
				OLE_DB_PROVIDER_LIST = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetFromXML(strXSDPath, strXMLPath);
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		private void radioButtonAuthenticateDomain_Click(object sender, System.EventArgs e)
		{
			// Wired to Click, so it runs on user clicks and not when ExtractConnectionFields sets
			// Checked in code. Windows logins need no username or password, so those fields are
			// disabled.
			if (radioButtonAuthenticateDomain.Checked)
			{
				labelUsernameCaption.Enabled = false;
				textBoxUserName.Enabled = false;
				labelPasswordCaption.Enabled = false;
				textBoxPassword.Enabled = false;
			} 
			else 
			{
				labelUsernameCaption.Enabled = true;
				textBoxUserName.Enabled = true;
				labelPasswordCaption.Enabled = true;
				textBoxPassword.Enabled = true;
			}
			UpdateConnectionCaptionOnly();
		}

		private void radioButtonAuthenticateSQLServer_Click(object sender, System.EventArgs e)
		{
			// The mirror of the Windows handler: SQL Server logins enable the username and
			// password fields, then the string is regenerated.
			if (radioButtonAuthenticateSQLServer.Checked)
			{
				labelUsernameCaption.Enabled = true;
				textBoxUserName.Enabled = true;
				labelPasswordCaption.Enabled = true;
				textBoxPassword.Enabled = true;
			} 
			else 
			{
				labelUsernameCaption.Enabled = false;
				textBoxUserName.Enabled = false;
				labelPasswordCaption.Enabled = false;
				textBoxPassword.Enabled = false;
			}
			UpdateConnectionCaptionOnly();
		}

		/// <summary>
		/// Joins the parts with DELIMITER_COMMA_GT in a fixed order: provider, server, either the
		/// integrated security pair or user id and password, then the catalog. For example, server
		/// S, SQL login u and p, database D give PROVIDER, DATASOURCE_EQUALS plus S, USER_ID_EQUALS
		/// plus u, PASSWORD_EQUALS plus p, and INITIAL_CATALOG_EQUALS plus D.
		/// </summary>
		private string GenerateConnectionString(string ServerWhere,
			bool IsWindowsAuthentication,
			string Username,
			string Password,
			string DatabaseWhere)
		{
			string ConnectionString = "";

			//Provider
			ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_PROVIDER);

			//Add Server
			if (ServerWhere != null && ServerWhere.Length > 0)
			{
				ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_DATASOURCE_EQUALS + ServerWhere);
			}

			if (IsWindowsAuthentication)
			{
				ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_INTEGRATED_SECURITY_EQUALS);
				ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_PERSIST_SECURITY_INFO_EQUALS);
			} 
			else 
			{
				// An empty username or password still adds its key with an empty value.
				ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_USER_ID_EQUALS + Username);
				ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_PASSWORD_EQUALS + Password);
			}

			//Database
			if (DatabaseWhere != null && DatabaseWhere.Length > 0)
			{
				ConnectionString = ConcatenateNonEmptyCaptions(ConnectionString, Constants.COMMON_CONNECTION_STRING_INITIAL_CATALOG_EQUALS + DatabaseWhere);
			}

			return ConnectionString;

		}

		/// <summary>
		/// Only the left side is tested for emptiness. For example, ("", X) gives X, and ("A", "B")
		/// gives A, the delimiter, then B. An empty right side is still appended after a delimiter.
		/// </summary>
		private string ConcatenateNonEmptyCaptions(string LHS, string RHS)
		{
			string Output = RHS;
			if (LHS != null && LHS.Length > 0)
			{
				Output = LHS + Common.DELIMITER_COMMA_GT + RHS;
			}
			return Output;
		}

		public string GetConnectionString(bool ForceToMaster)
		{
			// The server box text fills the data source part, whether it was typed or chosen.
			String providerCaption = comboBoxServer.Text;
			bool isWindowsAuthentication = true;

			if (radioButtonAuthenticateSQLServer.Checked)
			{
				isWindowsAuthentication = false;
			}

			string UserNameCaption = textBoxUserName.Text;
			string PasswordCaption = textBoxPassword.Text;

			string databaseNameCaption = comboBoxDatabase.Text;

			if (ForceToMaster)
			{
				// Forcing the catalog to master lets the database list be queried before a
				// database is chosen.
				databaseNameCaption = "master";
			}

			string connectionString = GenerateConnectionString(providerCaption, isWindowsAuthentication, UserNameCaption, PasswordCaption, databaseNameCaption);

			return connectionString;
		}

		private bool TestConnectionString(string ConnectionString)
		{

			bool passedTest = true;

			// The using block disposes the connection even when the query fails.
			using (OleDbConnection cnnConn = new OleDbConnection(ConnectionString))
			{

				string strSQL;
				strSQL = Constants.TEST_CONNECTION_STATEMENT;

				System.Data.OleDb.OleDbCommand cmdTestConnection = cnnConn.CreateCommand();
				cmdTestConnection.CommandText = strSQL;

				try
				{
					cnnConn.Open();
					OleDbDataReader drData = cmdTestConnection.ExecuteReader();

					while (drData.Read())
					{
						// Each row's database column is read and the value discarded. A result
						// without that column throws, which counts as a failed test.
						string strDatabaseName = drData[Common.SQL_DATABASE_PARAM].ToString();
					}
					drData.Close();
				}
				catch (Exception ex)
				{
					string error =			Constants.ERROR_ATTEMPTING_TO_CONNECT_CAPTION + System.Environment.NewLine ;
					error = error +			Constants.CHECK_YOURE_USING_SQLSERVERDIRECTORLY + System.Environment.NewLine;
					error = error +			ex.Message;

					// Failure is reported here. Success shows nothing, so the caller decides
					// whether to announce it.
					MessageBox.Show(error, Constants.CONNECTION_NOT_OK, MessageBoxButtons.OK, MessageBoxIcon.Error);
					passedTest = false;
				}
			}

			return passedTest;
			
		}

		private void LoadServerComboBoxState()
		{

			comboBoxServer.Items.Clear();

			// Despite their names, these flags decide whether DEFAULT_SERVER_NAME and
			// ALTERNATE_SERVER_NAME are offered.
			bool bAddLDAPOption		= false;
			bool bAddSharepointOption	= false;

			try //1
			{
				// Four registry reads cover two provider keys, each with the third argument false
				// and then true. Each read has its own catch that swallows all errors, so a
				// missing key only skips that read, and a match in any read sets the flag.
				string[] OLEDBProviders = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringArrayValue(Constants.KEY_NAME_OLEDB_PROVIDERS,Constants.WEAKVALUE_SQL2000ORORACLEEXISTS,false);
				if (OLEDBProviders != null && OLEDBProviders.Length != 0)
				{
					for (int j=0; j < OLEDBProviders.Length ; j++)
					{
						string Provider = OLEDBProviders[j].ToUpper();

						if (Provider == Common.PROVIDER_SQLOLEDB && !bAddLDAPOption)
						{
							bAddLDAPOption = true;
						}

						if (Provider == Common.KEY_CAT_LDAP && !bAddSharepointOption)
						{
							bAddSharepointOption = true;
						}
					}
				}
			}
			catch
			{
			}

			try //2
			{
				// The same scan as above with the third argument true. Flags already set stay set.
				string[] OLEDBProviders = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringArrayValue(Constants.KEY_NAME_OLEDB_PROVIDERS,Constants.WEAKVALUE_SQL2000ORORACLEEXISTS,true);
				if (OLEDBProviders != null && OLEDBProviders.Length != 0)
				{
					for (int j=0; j < OLEDBProviders.Length ; j++)
					{
						string Provider = OLEDBProviders[j].ToUpper();

						if (Provider == Common.PROVIDER_SQLOLEDB && !bAddLDAPOption)
						{
							bAddLDAPOption = true;
						}
					
						if (Provider == Common.KEY_CAT_LDAP && !bAddSharepointOption)
						{
							bAddSharepointOption = true;
						}

					}
				}
			}
			catch
			{
			}

			//old MS modes
			try //3
			{
				// The older provider key is scanned in the same way.
				string[] OLEDBProviders = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringArrayValue(Constants.KEY_NAME_OLDOLEDBPROVIDER,Constants.WEAKVALUE_SQL2000ORORACLEEXISTS,false);
				if (OLEDBProviders != null && OLEDBProviders.Length != 0)
				{
					for (int j=0; j < OLEDBProviders.Length ; j++)
					{
						string Provider = OLEDBProviders[j].ToUpper();

						if (Provider == Common.PROVIDER_SQLOLEDB && !bAddLDAPOption)
						{
							bAddLDAPOption = true;
						}
					
						if (Provider == Common.KEY_CAT_LDAP && !bAddSharepointOption)
						{
							bAddSharepointOption = true;
						}
					}
				}
			}
			catch
			{
			}

			try //4
			{
				string[] OLEDBProviders = PelnoBex.BaseServices.RegistryHelper.RegistryAccessor.GetLocalMachineStringArrayValue(Constants.KEY_NAME_OLDOLEDBPROVIDER,Constants.WEAKVALUE_SQL2000ORORACLEEXISTS,true);
				if (OLEDBProviders != null && OLEDBProviders.Length != 0)
				{
					for (int j=0; j < OLEDBProviders.Length ; j++)
					{
						string Provider = OLEDBProviders[j].ToUpper();

						if (Provider == Common.PROVIDER_SQLOLEDB && !bAddLDAPOption)
						{
							bAddLDAPOption = true;
						}
					
						if (Provider == Common.KEY_CAT_LDAP && !bAddSharepointOption)
						{
							bAddSharepointOption = true;
						}

					}
				}
			}
			catch
			{
			}

			//sql option - this does a test 
			if (!bAddLDAPOption && IsServerAvailable(Constants.DEFAULT_SERVER_NAME))
			{
				// When no provider was found in the registry, a successful test connection to the
				// default server still offers it.
				bAddLDAPOption = true;
			}

			// The fixed entries come before the enumerated instances, so index 0, which
			// WizardPageEnter picks when the box is empty, is the default server whenever it is
			// offered.
			if (bAddLDAPOption)
			{
				comboBoxServer.Items.Add(Constants.DEFAULT_SERVER_NAME);
			}

			if (bAddSharepointOption)
			{
				comboBoxServer.Items.Add(Constants.ALTERNATE_SERVER_NAME);
			}

			try
			{
				// Enumerated instances are appended as they are; an instance whose text equals a
				// fixed entry appears twice. An enumeration failure just leaves the list as it is.
				SQLServerInstance[] instances = SQLServerInstance.GetInstances();
				foreach (SQLServerInstance instance in instances)
				{
					comboBoxServer.Items.Add(instance.ToString());
				}
			}
			catch
			{
			}
		}

		private bool IsServerAvailable(string serverName)
		{
			bool isAvailable = true;
			try
			{
				// The server name fills the {0} placeholder of a connection template that uses the
				// master database. A formatting error counts as unavailable, like any other
				// exception.
				string connectionString = string.Format(Constants.TEST_CONNECTION_STRING_USING_MASTER_DB, serverName);
				using (OleDbConnection cnnConn = new OleDbConnection(connectionString))
				{
					// Open can block for the provider's connection timeout, and this runs while
					// the control is being built.
					cnnConn.Open();
					cnnConn.Close();
				}
			}
			catch
			{
				isAvailable = false;
			}
			return isAvailable;
		}

		private void buttonTestConnection_Click(object sender, System.EventArgs e)
		{
			// Regenerates the string first so the test uses the current fields, unless
			// _inUpdateGlobalParams is set, in which case the existing text is tested.
			UpdateConnectionCaptionOnly();
					
			if (TestConnectionString(textBoxConnectionString.Text))
			{												
				MessageBox.Show(Constants.CONNECTION_TEST_PASSED_WELL_DONE_ONTO_THE_NEXT_PAGE_CAPTION, Constants.CONNECTION_TEST_OK_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		private void comboBoxDatabase_DropDown(object sender, System.EventArgs e)
		{
			// Cleared first, so a failed test leaves the list empty. The test itself shows the
			// error message.
			comboBoxDatabase.Items.Clear();
			// This uses master rather than the typed database, so the list can be filled before a
			// valid database is chosen.
			string connectionString = GetConnectionString(true);
			if (TestConnectionString(connectionString))
			{
				// After the test has succeeded, a second connection is opened to read the names.
				using (OleDbConnection cnnConn = new OleDbConnection(connectionString))
				{				
					string strSQL;
					strSQL = Constants.GET_DATABASE_NAMES_STATEMENT;

					System.Data.OleDb.OleDbCommand cmdDatabaseNames = cnnConn.CreateCommand();
					cmdDatabaseNames.CommandText = strSQL;

					try
					{
						cnnConn.Open();
						OleDbDataReader drData = cmdDatabaseNames.ExecuteReader();
									
						while (drData.Read())
						{
							string strDatabaseName = drData[Common.SQL_DATABASE_PARAM].ToString();
							comboBoxDatabase.Items.Add(strDatabaseName);
						}
						drData.Close();
					}
					catch (Exception )
					{
						
					}
				}
			}
		}

		private void UpdateConnectionCaptionOnly()
		{
			// Returns without doing anything while fields are being filled from a string, so a
			// partial state is never written back.
			if (_inUpdateGlobalParams)
			{
				return;
			}

			string connectionString = GetConnectionString(false);
			// The flag stops TextChanged from parsing this string back into the fields. Both calls
			// in between catch their own errors, so the flag is always cleared again.
			bUpdatingFieldsProgrammatically = true;
			// The text box is set before the store because BuildFromSettingsString reads the
			// provider type from it.
			textBoxConnectionString.Text = connectionString;
			StoreConnectionString(connectionString); 
			bUpdatingFieldsProgrammatically = false;
		}

		private void comboBoxServer_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			UpdateConnectionCaptionOnly();
			// Stores a second time from the text box. While _inUpdateGlobalParams is set, only
			// this call does any work, so a server chosen during loading still writes the current
			// text into the row.
			StoreConnectionString(textBoxConnectionString.Text);
		}

		private void comboBoxDatabase_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			UpdateConnectionCaptionOnly();
		}

		private void textBoxUserName_TextChanged(object sender, System.EventArgs e)
		{
			// Every keystroke regenerates and stores the whole string.
			UpdateConnectionCaptionOnly();
		}

		private void textBoxPassword_TextChanged(object sender, System.EventArgs e)
		{
			UpdateConnectionCaptionOnly();
		}

		private void textBoxConnectionString_TextChanged(object sender, System.EventArgs e)
		{
			// Only strings set from outside UpdateConnectionCaptionOnly are parsed. The flag set
			// around the parse stops each field change it causes from writing a half-updated
			// string back.
			if (!bUpdatingFieldsProgrammatically)
			{
				_inUpdateGlobalParams = true;
				ExtractConnectionFields(textBoxConnectionString.Text);
				_inUpdateGlobalParams = false;
			}
		}

		public void ExtractConnectionFields(string ConnectionString)
		{
			bool isWindowsAuthentication = true;

			// Splits on ';' and then '='. Only parts with exactly one '=' are used, so a part such
			// as Password=a=b splits into three pieces and is ignored. Keys are lowercased but not
			// trimmed, so a key with a leading space matches nothing.
			string[] parts = ConnectionString.Split(new char[] { ';' });
			foreach (string part in parts)
			{
				string[] keyValue = part.Split(new char[] { '=' });
				if (keyValue.Length == 2 && keyValue[0] != null && keyValue[1] != null)
				{
					keyValue[0] = keyValue[0].ToLower();

					// Values are compared case-insensitively, so a value that differs only in case
					// is not rewritten and raises no change event.
					if (keyValue[0] == Constants.CONNECTION_KEY_DATA_SOURCE && comboBoxServer.Text.ToLower() != keyValue[1].ToLower())
					{
						comboBoxServer.Text = keyValue[1];
					}

					// The authentication choice follows whichever key comes last. For example,
					// Data Source=S;User ID=u;Password=p leaves it false, so the SQL Server radio
					// gets checked.
					if (keyValue[0] == Constants.CONNECTION_KEY_USER_ID)
					{
						isWindowsAuthentication = false;
						if (textBoxUserName.Text.ToLower() != keyValue[1].ToLower())
						{
							textBoxUserName.Text = keyValue[1];
						}
					}

					if (keyValue[0] == Constants.CONNECTION_KEY_PASSWORD && textBoxPassword.Text.ToLower() != keyValue[1].ToLower())
					{
						textBoxPassword.Text = keyValue[1];
					}

					if (keyValue[0] == Common.ConnectionString_InitialCatalog && comboBoxDatabase.Text.ToLower() != keyValue[1].ToLower())
					{
						comboBoxDatabase.Text = keyValue[1];
					}

					if (keyValue[0] == Constants.CONNECTION_KEY_INTEGRATED_SECURITY)
					{
						isWindowsAuthentication = true;
					}
				}
			}

			// These lines set Checked directly, which does not run the radio Click handlers, so
			// the enabled state of the username and password fields is not changed here.
			if (radioButtonAuthenticateDomain.Checked && !isWindowsAuthentication)
			{
				radioButtonAuthenticateSQLServer.Checked = true;
			}

			if (radioButtonAuthenticateSQLServer.Checked)
			{
				if (isWindowsAuthentication)
				{
					radioButtonAuthenticateDomain.Checked = true;
				}
			}
		}

		public override void WizardPageEnter()
		{
			try
			{
				// The page reloads from the cache on every entry, so a connection saved elsewhere
				// replaces the text box contents.
				LoadExistingConnection();

				if (comboBoxServer.Text == null || comboBoxServer.Text.Length == 0)
				{
					if (comboBoxServer.Items.Count != 0)
					{
						// Selecting index 0 fires SelectedIndexChanged, which stores the current
						// text into the connection row.
						comboBoxServer.SelectedIndex = 0;
					}
				}

				if (textBoxConnectionString.Text != null && textBoxConnectionString.Text.Length != 0)
				{
					// This parses the string again without setting _inUpdateGlobalParams. Any
					// field it actually changes runs its handler, which regenerates and stores the
					// string.
					ExtractConnectionFields(textBoxConnectionString.Text);
				}

				base.WizardPageEnter();
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}
	}
}
