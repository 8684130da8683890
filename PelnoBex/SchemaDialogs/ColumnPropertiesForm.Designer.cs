using System;
using System.Data;
using System.Windows.Forms;
using System.Collections;

namespace SchemaDialogs
{
	/// <summary>
	/// Summary description for ColumnPropertiesForm.
	/// </summary>
	internal partial class ColumnPropertiesForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.ComboBox cboLinkType;
		private System.Windows.Forms.Label lblCaption2;
		private System.Windows.Forms.Label lblCaption3;
		private System.Windows.Forms.Label lblCaption4;
		private System.Windows.Forms.GroupBox grpOptions;
		private System.Collections.ArrayList procList;
		private System.Collections.ArrayList colList;
		private System.Windows.Forms.GroupBox grpDynamicLen;
		private System.Windows.Forms.GroupBox grpTargetMember;
		private System.Windows.Forms.TextBox txtDynamicLength;
		private System.Windows.Forms.Label lblCaption5;
		private System.Windows.Forms.TextBox txtTargetMember;
		private System.Windows.Forms.Label lblCaption6;
		private System.Windows.Forms.GroupBox grpFinalColumn;
		private System.Windows.Forms.Label lblCaption7;
		private System.Windows.Forms.ComboBox cboMeta;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnSave;
		private System.Windows.Forms.Label lblCaption;
		private PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaReader myReader;
		private PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaReader myMetaDataReader;
		private System.Windows.Forms.Label lblCaption8;
		private System.Windows.Forms.DataGrid grdTestResults;
		private PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn myColumn;
		private System.Data.DataSet metaTables;
		private System.Windows.Forms.Label lblValue8;
		private System.Windows.Forms.Label lblCaption10;
		private System.Windows.Forms.Label lblCaption9;
		private System.Windows.Forms.Label lblValue9;
		private System.Windows.Forms.Label lblValue10;
        private System.Windows.Forms.TextBox txtSQL;
        private System.Windows.Forms.Label lblCaption11;
		private System.Windows.Forms.Label lblCaption12;
		private System.Windows.Forms.Label lblCaption13;
		private System.Windows.Forms.TextBox textBox1;
		private System.Windows.Forms.TabControl tbPages;
		private System.Windows.Forms.TabPage tabGeneral;
		private System.Windows.Forms.TabPage tabLink;
		private System.Windows.Forms.ComboBox cboMEConnection;
		private System.Windows.Forms.Label lblCaption14;
		private System.Windows.Forms.RadioButton rdoMeta;
		private System.Windows.Forms.RadioButton rdoLink;
		private System.Windows.Forms.ComboBox cboTableOwner;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.Label label14;
		private System.Windows.Forms.ComboBox cboFilterType;
		private System.Windows.Forms.Label label15;
		private System.Windows.Forms.ComboBox comboBox1;
		private System.Windows.Forms.ComboBox comboBox2;
		private System.Windows.Forms.Label label16;
		private System.Windows.Forms.ComboBox comboBox3;
		private System.Windows.Forms.Label label17;
		private System.Windows.Forms.TextBox textBox2;
		private System.Windows.Forms.Label label18;
		private System.Windows.Forms.ComboBox comboBox4;
		private System.Windows.Forms.Label label19;
		private System.Windows.Forms.ComboBox comboBox5;
		private System.Windows.Forms.Label label20;
		private System.Windows.Forms.ComboBox comboBox6;
		private System.Windows.Forms.Label label21;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.CheckBox chkSortType;
		private System.Windows.Forms.CheckBox chkLinearTable;
		private System.Windows.Forms.TextBox textBox3;
		private System.Windows.Forms.Label label22;
		private System.Windows.Forms.CheckBox chkSaveRetrieved;
		private System.Windows.Forms.Label label23;
		private System.Windows.Forms.TabPage tabMeta;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.ComboBox cboTableProperty;
		private System.Windows.Forms.ComboBox cboMEProc;
		private System.Windows.Forms.TextBox textBox4;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Button button2;
		private System.Windows.Forms.TabPage tabSource;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.ComboBox comboBox7;
		private System.Windows.Forms.Label label24;
		private System.Windows.Forms.ComboBox cboARSchema;
		private System.Windows.Forms.Label label25;
		private System.Windows.Forms.ComboBox comboBox8;
		private System.Windows.Forms.Label label26;
		private System.Windows.Forms.Label label27;
		private System.Windows.Forms.ComboBox comboBox9;
		private System.Windows.Forms.Button button3;
		private System.Windows.Forms.Button button4;
		private System.Windows.Forms.Label label28;
		private System.Windows.Forms.TextBox textBox5;
		private System.Windows.Forms.Button button5;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.TextBox textBox6;
		private System.Windows.Forms.Label label29;
		private System.Windows.Forms.TextBox textBox7;
		private System.Windows.Forms.Label label30;
		private System.Windows.Forms.ComboBox comboBox10;
		private System.Windows.Forms.Label label31;
		private System.ComponentModel.Container components = null;
		private string formattedSetting = "";
		internal ColumnPropertiesForm(string ItemTypeString, 
			string ColumnName, 
			string AttributeName,
			
			string ConnectionName, 
			string SchemaName, 
			string TableName,
			PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn Column)
		{
			InitializeComponent();

            if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(StringTable.ReadStringAt11330Len24()).ToUpper()==StringTable.ReadStringAt10894Len18())
            {
                cboMeta.Items.Add(StringTable.Text32592L16());
                cboMeta.Items.Add(StringTable.Text4588L20());
                cboMeta.Items.Add(StringTable.Text6312L20());
            }
            else
            {
                cboMeta.Items.Add(StringTable.Text32592L16());
                cboMeta.Items.Add(StringTable.Text4588L20());
                cboMeta.Items.Add(StringTable.ReadStringAt2488Len14());
                cboMeta.Items.Add(StringTable.Text6312L20());
            }

			lblValue8.Text = ConnectionName;
			lblValue9.Text = SchemaName;
            lblValue10.Text = TableName;

            if (SchemaName != "")
				lblCaption9.Text = SchemaName + StringTable.ReadStringAt272Len2() + TableName;
			else
				lblCaption9.Text = TableName;
				
			lblCaption8.Text = ColumnName;
			lblCaption.Text = AttributeName;
			myColumn = Column;

			string varCLRNullableVariableType = myColumn.CLRNullableVariableType.Replace(StringTable.Text2374L2(),"").ToLower();
			if (varCLRNullableVariableType  == StringTable.Text32854L8())
			{
				cboLinkType.Items.Clear();
				cboLinkType.Items.Add(StringTable.ReadStringAt9670Len16());
			}
			else if (varCLRNullableVariableType.IndexOf(StringTable.ReadStringAt6266Len16()) != -1)
			{
				cboLinkType.Items.Clear();
				cboLinkType.Items.Add(StringTable.ReadStringAt2488Len14());
			}
            initializeControls();

            //store the param as u go
            string RawCustomPramValue = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, SchemaName, TableName, ColumnName, StringTable.Text11004L34());

			formattedSetting = extractFromString(RawCustomPramValue, StringTable.Text3842L28());
			if (formattedSetting != "")
				formattedSetting = StringTable.ReadStringAt3840Len32() + formattedSetting + StringTable.ReadStringAt31354Len34();

			string varMetaConnection = extractFromString(RawCustomPramValue, StringTable.ReadStringAt2274Len32());

			if (varMetaConnection == "")
                varMetaConnection = ConnectionName;

			string srcConnection = extractFromString(RawCustomPramValue, StringTable.Text32402L54());
			if (srcConnection == "")
				srcConnection = ConnectionName;

			cboMEConnection.Items.Clear();
			cboARSchema.Items.Clear();
            System.Data.DataSet connection = (System.Data.DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
            string connName;
            foreach (System.Data.DataRow row in connection.Tables[0].Rows)
            {
                connName = row[StringTable.ReadStringAt5338Len28()].ToString();
                cboMEConnection.Items.Add(connName);
                cboARSchema.Items.Add(connName);
            }

			cboMEConnection.SelectedIndex =	cboMEConnection.Items.IndexOf(varMetaConnection);
			cboARSchema.SelectedIndex = cboARSchema.Items.IndexOf(srcConnection);

            for (int cnt = 0; cnt < Controls.Count; cnt++)
                extractFromString(RawCustomPramValue, Controls[cnt]);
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
	}
}
