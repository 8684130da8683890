using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Summary description for frmStateEngine.
	/// </summary>
	public class frmStateEngine : Form
	{
		private Panel pnlTableDescriptor;
		private Label lblValue5;
		private Label lblCaption6;
		private Label lblValue6;
		private Label lblValue2;
		private Label lblCaption3;
		private Label lblCaption4;
		private Label lblValue8;
		private Label lblValue9;
		private Label lblCustomType;
		private ComboBox cboCommandType;
		private Label lblCaption7;
		private ComboBox cboConnectionString;
		private Label lblCaption2;
		private ComboBox cboProcedureName;
		private Label lblCaption8;
		private Button btnDelete;
		private Button btnSave;
		private Label lblValue1;
		private SchemaReader myReader;
		private Label lblValue3;
		private Label lblValue4;
		private ADOColumn myColumn;
		private Label lblCaption1;
		private ArrayList procList;
        private TextBox txtConnectionType;
		private CheckBox chkUseSSE;
		private ComboBox cboLinkType;
        private TextBox txtSubStateEngine;
        private Label lblValue11;
		private GroupBox grpOptions;
        private Button btnCancel;
		private System.ComponentModel.Container components = null;

		
		public frmStateEngine(string ItemTypeString, 
			string ColumnName, 
			string AttributeName,
			
			string ConnectionName, 
			string SchemaName, 
			string TableName,
			ADOColumn Column)
		{
			InitializeComponent();
            lblValue1.Text = ConnectionName;
            lblValue3.Text = SchemaName;
            lblValue4.Text = TableName;

            if (SchemaName != "")
                lblValue2.Text = SchemaName + StringTable.ReadStringAt272Len2() + TableName;
            else
                lblValue2.Text = TableName;

            lblValue6.Text = ColumnName;
            lblCaption1.Text = AttributeName;
            myColumn = Column;

            //store the param as u go
            string RawCustomPramValue = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, SchemaName, TableName, ColumnName, StringTable.ReadStringAt30778Len26());

            if (RawCustomPramValue == "")
                cboLinkType.SelectedIndex = 0;
            
            string sourceConnection = extractFromString(RawCustomPramValue, StringTable.Text8438L42());

            if (sourceConnection == "")
                sourceConnection = ConnectionName;

            cboConnectionString.Items.Clear();

            System.Data.DataSet connSet = (System.Data.DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
            string connName;
            foreach (System.Data.DataRow row in connSet.Tables[0].Rows)
            {
                connName = row[StringTable.ReadStringAt5338Len28()].ToString();
                cboConnectionString.Items.Add(connName);
            }

            cboConnectionString.SelectedIndex = cboConnectionString.Items.IndexOf(sourceConnection);

            for (int cnt = 0; cnt < Controls.Count; cnt++)
                extractFromString(RawCustomPramValue, Controls[cnt]);
        }

        public frmStateEngine()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if(disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
            this.pnlTableDescriptor = new System.Windows.Forms.Panel();
            this.lblValue5 = new System.Windows.Forms.Label();
            this.lblCaption6 = new System.Windows.Forms.Label();
            this.lblValue6 = new System.Windows.Forms.Label();
            this.lblValue2 = new System.Windows.Forms.Label();
            this.lblCaption3 = new System.Windows.Forms.Label();
            this.lblCaption4 = new System.Windows.Forms.Label();
            this.lblValue8 = new System.Windows.Forms.Label();
            this.lblValue9 = new System.Windows.Forms.Label();
            this.chkUseSSE = new System.Windows.Forms.CheckBox();
            this.lblCustomType = new System.Windows.Forms.Label();
            this.cboLinkType = new System.Windows.Forms.ComboBox();
            this.grpOptions = new System.Windows.Forms.GroupBox();
            this.cboCommandType = new System.Windows.Forms.ComboBox();
            this.lblCaption7 = new System.Windows.Forms.Label();
            this.cboConnectionString = new System.Windows.Forms.ComboBox();
            this.lblCaption2 = new System.Windows.Forms.Label();
            this.cboProcedureName = new System.Windows.Forms.ComboBox();
            this.lblCaption8 = new System.Windows.Forms.Label();
            this.btnDelete = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.lblValue1 = new System.Windows.Forms.Label();
            this.lblValue3 = new System.Windows.Forms.Label();
            this.lblValue4 = new System.Windows.Forms.Label();
            this.lblCaption1 = new System.Windows.Forms.Label();
            this.txtConnectionType = new System.Windows.Forms.TextBox();
            this.txtSubStateEngine = new System.Windows.Forms.TextBox();
            this.lblValue11 = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.pnlTableDescriptor.SuspendLayout();
            this.grpOptions.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTableDescriptor
            // 
            this.pnlTableDescriptor.Controls.Add(this.lblValue5);
            this.pnlTableDescriptor.Controls.Add(this.lblCaption6);
            this.pnlTableDescriptor.Controls.Add(this.lblValue6);
            this.pnlTableDescriptor.Controls.Add(this.lblValue2);
            this.pnlTableDescriptor.Controls.Add(this.lblCaption3);
            this.pnlTableDescriptor.Controls.Add(this.lblCaption4);
            this.pnlTableDescriptor.Location = new System.Drawing.Point(8, 8);
            this.pnlTableDescriptor.Name = StringTable.Text28790L12();
            this.pnlTableDescriptor.Size = new System.Drawing.Size(384, 80);
            this.pnlTableDescriptor.TabIndex = 26;
            // 
            // lblValue5
            // 
            this.lblValue5.Location = new System.Drawing.Point(104, 56);
            this.lblValue5.Name = StringTable.ReadStringAt38070Len26();
            this.lblValue5.Size = new System.Drawing.Size(272, 16);
            this.lblValue5.TabIndex = 31;
            // 
            // lblCaption6
            // 
            this.lblCaption6.Location = new System.Drawing.Point(8, 56);
            this.lblCaption6.Name = StringTable.ReadStringAt37650Len14();
            this.lblCaption6.Size = new System.Drawing.Size(88, 16);
            this.lblCaption6.TabIndex = 30;
            this.lblCaption6.Text = StringTable.ReadStringAt4456Len22();
            // 
            // lblValue6
            // 
            this.lblValue6.Location = new System.Drawing.Point(104, 32);
            this.lblValue6.Name = StringTable.ReadStringAt19302Len26();
            this.lblValue6.Size = new System.Drawing.Size(272, 16);
            this.lblValue6.TabIndex = 29;
            // 
            // lblValue2
            // 
            this.lblValue2.Location = new System.Drawing.Point(104, 8);
            this.lblValue2.Name = StringTable.ReadStringAt3712Len32();
            this.lblValue2.Size = new System.Drawing.Size(264, 24);
            this.lblValue2.TabIndex = 28;
            // 
            // lblCaption3
            // 
            this.lblCaption3.Location = new System.Drawing.Point(8, 32);
            this.lblCaption3.Name = StringTable.ReadStringAt19970Len26();
            this.lblCaption3.Size = new System.Drawing.Size(80, 16);
            this.lblCaption3.TabIndex = 27;
            this.lblCaption3.Text = StringTable.ReadStringAt50Len12();
            // 
            // lblCaption4
            // 
            this.lblCaption4.Location = new System.Drawing.Point(8, 8);
            this.lblCaption4.Name = StringTable.ReadStringAt3114Len24();
            this.lblCaption4.Size = new System.Drawing.Size(80, 24);
            this.lblCaption4.TabIndex = 26;
            this.lblCaption4.Text = StringTable.ReadStringAt336Len10();
            // 
            // lblValue8
            // 
            this.lblValue8.Location = new System.Drawing.Point(8, 352);
            this.lblValue8.Name = StringTable.Text23722L12();
            this.lblValue8.Size = new System.Drawing.Size(376, 40);
            this.lblValue8.TabIndex = 31;
            this.lblValue8.Text = StringTable.Text528L254();
            // 
            // lblValue9
            // 
            this.lblValue9.Location = new System.Drawing.Point(8, 328);
            this.lblValue9.Name = StringTable.Text9912L12();
            this.lblValue9.Size = new System.Drawing.Size(376, 16);
            this.lblValue9.TabIndex = 30;
            this.lblValue9.Text = StringTable.Text24210L124();
            // 
            // chkUseSSE
            // 
            this.chkUseSSE.Location = new System.Drawing.Point(8, 296);
            this.chkUseSSE.Name = StringTable.Text22166L38();
            this.chkUseSSE.Size = new System.Drawing.Size(232, 24);
            this.chkUseSSE.TabIndex = 29;
            this.chkUseSSE.Tag = StringTable.Text22172L32();
            this.chkUseSSE.Text = StringTable.Text8334L36();
            // 
            // lblCustomType
            // 
            this.lblCustomType.Location = new System.Drawing.Point(16, 96);
            this.lblCustomType.Name = StringTable.ReadStringAt452Len12();
            this.lblCustomType.Size = new System.Drawing.Size(100, 23);
            this.lblCustomType.TabIndex = 28;
            this.lblCustomType.Text = StringTable.Text20830L30();
            // 
            // cboLinkType
            // 
            this.cboLinkType.Items.AddRange(new object[] {
            StringTable.Text25856L22(),
            StringTable.ReadStringAt7986Len22(),
            StringTable.Text7514L24()});
            this.cboLinkType.Location = new System.Drawing.Point(152, 96);
            this.cboLinkType.Name = StringTable.Text20152L32();
            this.cboLinkType.Size = new System.Drawing.Size(121, 21);
            this.cboLinkType.TabIndex = 27;
            this.cboLinkType.Tag = StringTable.Text8836L26();
            this.cboLinkType.SelectedIndexChanged += new System.EventHandler(this.cboLinkType_SelectedIndexChanged);
            // 
            // grpOptions
            // 
            this.grpOptions.Controls.Add(this.cboCommandType);
            this.grpOptions.Controls.Add(this.lblCaption7);
            this.grpOptions.Controls.Add(this.cboConnectionString);
            this.grpOptions.Controls.Add(this.lblCaption2);
            this.grpOptions.Controls.Add(this.cboProcedureName);
            this.grpOptions.Controls.Add(this.lblCaption8);
            this.grpOptions.Location = new System.Drawing.Point(8, 128);
            this.grpOptions.Name = StringTable.Text19328L44();
            this.grpOptions.Size = new System.Drawing.Size(384, 120);
            this.grpOptions.TabIndex = 32;
            this.grpOptions.TabStop = false;
            this.grpOptions.Text = StringTable.Text18230L42();
            // 
            // cboCommandType
            // 
            this.cboCommandType.Location = new System.Drawing.Point(144, 88);
            this.cboCommandType.Name = StringTable.Text17528L40();
            this.cboCommandType.Size = new System.Drawing.Size(232, 21);
            this.cboCommandType.TabIndex = 56;
            this.cboCommandType.Tag = StringTable.Text4530L34();
            // 
            // lblCaption7
            // 
            this.lblCaption7.Location = new System.Drawing.Point(8, 88);
            this.lblCaption7.Name = StringTable.ReadStringAt27264Len12();
            this.lblCaption7.Size = new System.Drawing.Size(120, 24);
            this.lblCaption7.TabIndex = 55;
            this.lblCaption7.Text = StringTable.Text16880L38();
            // 
            // cboConnectionString
            // 
            this.cboConnectionString.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.cboConnectionString.Location = new System.Drawing.Point(144, 24);
            this.cboConnectionString.Name = StringTable.Text16134L48();
            this.cboConnectionString.Size = new System.Drawing.Size(232, 21);
            this.cboConnectionString.TabIndex = 52;
            this.cboConnectionString.Tag = StringTable.Text8438L42();
            this.cboConnectionString.SelectedIndexChanged += new System.EventHandler(this.cboConnectionString_SelectedIndexChanged);
            // 
            // lblCaption2
            // 
            this.lblCaption2.Location = new System.Drawing.Point(8, 24);
            this.lblCaption2.Name = StringTable.ReadStringAt36536Len14();
            this.lblCaption2.Size = new System.Drawing.Size(136, 24);
            this.lblCaption2.TabIndex = 54;
            this.lblCaption2.Text = StringTable.Text1008L46();
            // 
            // cboProcedureName
            // 
            this.cboProcedureName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.cboProcedureName.Location = new System.Drawing.Point(144, 56);
            this.cboProcedureName.Name = StringTable.Text14238L38();
            this.cboProcedureName.Size = new System.Drawing.Size(232, 21);
            this.cboProcedureName.TabIndex = 53;
            this.cboProcedureName.Tag = StringTable.Text14244L32();
            this.cboProcedureName.SelectedIndexChanged += new System.EventHandler(this.cboProcedureName_SelectedIndexChanged);
            // 
            // lblCaption8
            // 
            this.lblCaption8.Location = new System.Drawing.Point(8, 56);
            this.lblCaption8.Name = StringTable.Text25368L12();
            this.lblCaption8.Size = new System.Drawing.Size(120, 24);
            this.lblCaption8.TabIndex = 51;
            this.lblCaption8.Text = StringTable.Text27660L36();
            // 
            // btnDelete
            // 
            this.btnDelete.Location = new System.Drawing.Point(272, 400);
            this.btnDelete.Name = StringTable.ReadStringAt6454Len18();
            this.btnDelete.Size = new System.Drawing.Size(112, 23);
            this.btnDelete.TabIndex = 34;
            this.btnDelete.Text = StringTable.ReadStringAt8280Len12();
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(8, 400);
            this.btnSave.Name = StringTable.ReadStringAt12536Len10();
            this.btnSave.Size = new System.Drawing.Size(112, 23);
            this.btnSave.TabIndex = 33;
            this.btnSave.Text = StringTable.ReadStringAt8680Len4();
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // lblValue1
            // 
            this.lblValue1.Location = new System.Drawing.Point(280, 104);
            this.lblValue1.Name = StringTable.ReadStringAt5332Len34();
            this.lblValue1.Size = new System.Drawing.Size(24, 16);
            this.lblValue1.TabIndex = 35;
            this.lblValue1.Visible = false;
            // 
            // lblValue3
            // 
            this.lblValue3.Location = new System.Drawing.Point(304, 96);
            this.lblValue3.Name = StringTable.ReadStringAt2632Len26();
            this.lblValue3.Size = new System.Drawing.Size(24, 16);
            this.lblValue3.TabIndex = 36;
            this.lblValue3.Visible = false;
            // 
            // lblValue4
            // 
            this.lblValue4.Location = new System.Drawing.Point(328, 96);
            this.lblValue4.Name = StringTable.ReadStringAt1980Len24();
            this.lblValue4.Size = new System.Drawing.Size(24, 16);
            this.lblValue4.TabIndex = 37;
            this.lblValue4.Visible = false;
            // 
            // lblCaption1
            // 
            this.lblCaption1.Location = new System.Drawing.Point(344, 96);
            this.lblCaption1.Name = StringTable.ReadStringAt1334Len32();
            this.lblCaption1.Size = new System.Drawing.Size(24, 16);
            this.lblCaption1.TabIndex = 38;
            this.lblCaption1.Visible = false;
            // 
            // txtConnectionType
            // 
            this.txtConnectionType.Location = new System.Drawing.Point(304, 296);
            this.txtConnectionType.Name = StringTable.Text39028L62();
            this.txtConnectionType.Size = new System.Drawing.Size(56, 20);
            this.txtConnectionType.TabIndex = 39;
            this.txtConnectionType.Tag = StringTable.Text11894L56();
            this.txtConnectionType.Visible = false;
            // 
            // txtSubStateEngine
            // 
            this.txtSubStateEngine.Location = new System.Drawing.Point(152, 264);
            this.txtSubStateEngine.Name = StringTable.Text10664L46();
            this.txtSubStateEngine.Size = new System.Drawing.Size(224, 20);
            this.txtSubStateEngine.TabIndex = 40;
            this.txtSubStateEngine.TabStop = false;
            this.txtSubStateEngine.Tag = StringTable.Text7514L40();
            // 
            // lblValue11
            // 
            this.lblValue11.Location = new System.Drawing.Point(8, 264);
            this.lblValue11.Name = StringTable.Text9592L46();
            this.lblValue11.Size = new System.Drawing.Size(128, 23);
            this.lblValue11.TabIndex = 41;
            this.lblValue11.Text = StringTable.Text3056L44();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(144, 400);
            this.btnCancel.Name = StringTable.ReadStringAt13184Len18();
            this.btnCancel.Size = new System.Drawing.Size(112, 23);
            this.btnCancel.TabIndex = 42;
            this.btnCancel.Text = StringTable.ReadStringAt2336Len12();
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // frmStateEngine
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(400, 442);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblValue11);
            this.Controls.Add(this.txtSubStateEngine);
            this.Controls.Add(this.txtConnectionType);
            this.Controls.Add(this.lblCaption1);
            this.Controls.Add(this.lblValue4);
            this.Controls.Add(this.lblValue3);
            this.Controls.Add(this.lblValue1);
            this.Controls.Add(this.btnDelete);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.grpOptions);
            this.Controls.Add(this.lblValue8);
            this.Controls.Add(this.lblValue9);
            this.Controls.Add(this.chkUseSSE);
            this.Controls.Add(this.lblCustomType);
            this.Controls.Add(this.cboLinkType);
            this.Controls.Add(this.pnlTableDescriptor);
            this.Name = StringTable.Text7980L28();
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = StringTable.Text7096L50();
            this.pnlTableDescriptor.ResumeLayout(false);
            this.grpOptions.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
		#endregion
		
		#region set and display parameters 
		//main form logic.
		string setDefaultUIValues()
		{
			txtConnectionType.Text = cboConnectionString.Text;
			System.Data.DataRow dr = myReader.FindDataRowByName(cboConnectionString.Text);
			if(dr != null)
				txtConnectionType.Text = dr[StringTable.ReadStringAt27532Len42()].ToString();
			  
			//set up the control values.
			string OptionsString = "";
			foreach (Control t in Controls)				
				OptionsString +=  getFromUserControl(t);
						
			return OptionsString;
		}
		private void handleSettingSubControls(string OptionsString, Control t)
		{
			//handle user control special stuff.
			foreach (Control t2 in t.Controls)
				extractFromString(OptionsString, t2);
		}

		private void extractFromString(string OptionsString, Control t)
		{
			if (t.Tag != null && t.Tag is string && t.Tag.ToString() != "")
			{
				string dataFromFile = extractFromString(OptionsString, t.Tag.ToString());
				if (dataFromFile != null && dataFromFile != "")
				{
					if (t is TextBox)
					{
						((TextBox)t).Text = dataFromFile;
					}
					else if (t is Label)
					{
						((Label)t).Text = dataFromFile;
					}
					else if (t is RadioButton)
					{
						if (dataFromFile.ToUpper() == StringTable.ReadStringAt18106Len8())
							((RadioButton)t).Checked = true;
						else
							((RadioButton)t).Checked = false;
					}
					else if (t is CheckBox)
					{
						if (dataFromFile.ToUpper() == StringTable.ReadStringAt18106Len8())
							((CheckBox)t).Checked = true;
						else
							((CheckBox)t).Checked = false;
					}
					else if (t is ComboBox)
					{
						ComboBox cboTemp = (ComboBox)t;
						if (t.Tag.ToString()==StringTable.Text14244L32() )
						{
							int i = procList == null ? -1 : procList.IndexOf(dataFromFile);
							if (i>-1)
							{
								cboProcedureName.SelectedIndex = i;
								cboProcedureName_SelectedIndexChanged(null,null);
							}
							extractFromString(OptionsString,cboCommandType);
						}
						else
						{ 
							for (int i=0; i<cboTemp.Items.Count; i++)
							{
								if (cboTemp.Items[i].ToString() == dataFromFile)
								{
									cboTemp.SelectedIndex = i;
								}
							}
						}
					}
				}
			}
			if (t.Controls != null && t.Controls.Count > 0)
			{
				for (int i=0; i<t.Controls.Count;i++)
					extractFromString(OptionsString,t.Controls[i]);
			}
		}
		private string extractFromString(string OptionsString, string Key)
		{
			string varSettingData = "";
			if (Key != null && Key != "")
			{
				int Start = OptionsString.IndexOf(StringTable.ReadStringAt3406Len2() + Key + StringTable.ReadStringAt3442Len2());
				int End = OptionsString.IndexOf(StringTable.ReadStringAt3406Len4() + Key + StringTable.ReadStringAt3442Len2());
				if (Start > -1 && End > -1)
				{
					int len = End - Start - Key.Length - 2;
					if (len > 0)
						varSettingData = OptionsString.Substring(Start + Key.Length + 2, len);
				}
			}
			return varSettingData; 			
		}

		//sub helper fucntions
		private string getFromUserControl(Control t)
		{
			string ReturnData = "";
			string KeyName = "";
			try
			{
				KeyName = t.Tag.ToString();
			}
			catch
			{
				KeyName = "";
			}
			if (KeyName != "")
			{
				if (t is Label)
					ReturnData += buildSetting(KeyName, t.Text);

				if (t is CheckBox)
				{
					CheckBox rbTemp = (CheckBox)t;
					ReturnData += buildSetting(KeyName, rbTemp.Checked.ToString());
				}

				if (t is RadioButton)
				{
					RadioButton rbTemp = (RadioButton)t;
					ReturnData += buildSetting(KeyName, rbTemp.Checked.ToString());
				}
					
				if (t is ComboBox)
				{	
					if( KeyName == StringTable.Text14244L32() && ((ComboBox)t).SelectedIndex > -1)
						ReturnData += buildSetting(KeyName, procList, ((ComboBox)t).SelectedIndex);
					else
						ReturnData += buildSetting(KeyName, t.Text);
				}
				if (t is TextBox)
					ReturnData += buildSetting(KeyName, t.Text);
			}
			if (t.Controls.Count > 0)
			{
				foreach (Control t2 in t.Controls)
				{
					try
					{
						ReturnData += getFromUserControl(t2);
					}
					catch (Exception e2)
					{
						PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e2);
					}
				}
			}
			return ReturnData;
		}
		private string buildSetting(string Key, string objData)
		{
			string varSettingData = StringTable.ReadStringAt3406Len2() + Key + StringTable.ReadStringAt3442Len2();
			varSettingData +=  objData ;
			varSettingData += StringTable.ReadStringAt3406Len4() + Key + StringTable.ReadStringAt3442Len2();
			return varSettingData; 
		}
		private string buildSetting(string Key, ArrayList Items, int idx)
		{
			try
			{
				string objData = Items[idx].ToString();
				string ReturnData = StringTable.ReadStringAt3406Len2() + Key + StringTable.ReadStringAt3442Len2();
						
				ReturnData +=  protectString(objData);

				ReturnData += StringTable.ReadStringAt3406Len4() + Key + StringTable.ReadStringAt3442Len2();
				return ReturnData;
			}
			catch
			{
				return "";
			}
		}
		private string protectString(string value)
		{
			string tempSettingData = value.Replace(StringTable.ReadStringAt3406Len2(), StringTable.ReadStringAt32778Len8()) ;
			tempSettingData = tempSettingData.Replace(StringTable.ReadStringAt3442Len2(), StringTable.ReadStringAt32608Len8());
			return tempSettingData;
		}
		#endregion

		#region events from the UI
		//saving and deleting the parameters.
		private void btnSave_Click(object sender, System.EventArgs e)
		{
		    if(validate())
			{
				if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
				{
					Close();
					return;
					// not not allow changes to already parameterd items during Configuration.
				}
				
				string settingToWrite = setDefaultUIValues();

				PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(lblValue1.Text, lblValue3.Text, lblValue4.Text, lblValue6.Text, lblCaption1.Text, settingToWrite );

				Close();
			}
		}
		bool validate()
		{
			bool retVal=true;

			string sql = cboLinkType.SelectedItem == null ? "" : cboLinkType.SelectedItem.ToString().ToLower();
			
			if (sql.Length==0)
			{
				System.Windows.Forms.MessageBox.Show(StringTable.Text6182L84());
				retVal = false;
				return retVal;
			}
			if (sql == StringTable.Text4322L22())
			{
				return retVal;
			}
			if (sql == StringTable.Text3872L24())
			{
				if (txtSubStateEngine.Text.Length == 0)
				{
					System.Windows.Forms.MessageBox.Show(StringTable.Text3012L88());
					retVal = false;
					return retVal;
				}
				return retVal;
			}
			if (sql == StringTable.Text758L22())
			{
				if (cboConnectionString.Text.Length == 0)
				{
					System.Windows.Forms.MessageBox.Show(StringTable.Text964L90(), StringTable.ReadStringAt39832Len38(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
					retVal = false;
					return retVal;
				}
				if (cboProcedureName.Text.Length == 0)
				{
					System.Windows.Forms.MessageBox.Show(StringTable.Text39348L80(), StringTable.ReadStringAt39832Len38(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
					retVal = false;
					return retVal;
				}
				if (cboCommandType.Text.Length == 0)
				{
					System.Windows.Forms.MessageBox.Show(StringTable.Text38152L82(), StringTable.ReadStringAt39832Len38(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
					retVal = false;
					return retVal;
				}
				return retVal;
			}
			System.Windows.Forms.MessageBox.Show(StringTable.Text10468L96());
			retVal = false;
			return retVal;
		}
		private void btnDelete_Click(object sender, System.EventArgs e)
		{
			try
			{
				PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(lblValue1.Text, lblValue3.Text, lblValue4.Text, lblValue6.Text, lblCaption1.Text);
				Close();				}
			catch(Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		#endregion

		#region events from the controls.
		//populate the controls
		private void cboConnectionString_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			procList = new ArrayList();
			myReader = new SchemaReader();
			myReader.LoadSchemaByName(cboConnectionString.Text, false, false);
			myReader.PopulateTableComboBox(cboProcedureName, procList);
		}
		private void cboProcedureName_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (cboProcedureName.SelectedItem == null ||
				( cboProcedureName.SelectedItem is string && cboProcedureName.SelectedItem.ToString() == ""))
			{	
				cboCommandType.Items.Clear();
				return;
			}

			cboCommandType.Text = "";
			string proc = procList[cboProcedureName.SelectedIndex].ToString().Replace(StringTable.ReadStringAt2406Len2(),"").Replace(StringTable.ReadStringAt2438Len2(),"") ;
			int Index = proc.IndexOf(StringTable.ReadStringAt272Len2());
			string connection = cboConnectionString.Text;
			string schema = "";
			string objectName = proc;
			if (Index != -1)
			{
				schema = proc.Substring(0,Index);
				objectName = proc.Substring(Index + 1);
			}
			PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem adoItem = new PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem(connection, schema, objectName );
			System.Collections.ArrayList myItems = new ArrayList();
			myItems.Add(adoItem);
			myReader = new SchemaReader();
			myReader.LoadSchemaByNameTables(connection, true, true, myItems);
			myReader.PopulateAllColumnComboBoxes(connection, schema, objectName, new ComboBox[] { cboCommandType });
		}
		private void cboLinkType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
            grpOptions.Enabled=false;
			lblValue11.Enabled=false; txtSubStateEngine.Enabled=false;
			if (cboLinkType.SelectedItem!=null &&
				cboLinkType.SelectedItem.ToString().ToLower()==StringTable.Text758L22())
			{
				grpOptions.Enabled=true;
			}
			if (cboLinkType.SelectedItem!=null &&
				cboLinkType.SelectedItem.ToString().ToLower()==StringTable.Text3872L24())
			{
				lblValue11.Enabled=true;txtSubStateEngine.Enabled=true;
			}
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}
		#endregion
	}
}
