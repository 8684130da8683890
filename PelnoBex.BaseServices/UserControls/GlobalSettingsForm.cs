/*
 * Shows the global wizard parameters whose names start with a prefix as rows of an editable grid,
 * and writes edited values back to the same parameter store on OK. The constructor fills the table
 * and then marks it unchanged. As a result, only rows edited afterwards carry the Modified state
 * that the OK handler writes.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.Dialogs
{
	/// <summary>
	/// Editor of the global wizard settings: every text parameter whose name starts with the
	/// given prefix ("" lists them all) is one row; OK writes the values back.
	/// </summary>
	public class GlobalSettingsForm : System.Windows.Forms.Form
	{
		private const string NameColumn = "Name";
		private const string ValueColumn = "Value";

		private System.Windows.Forms.DataGrid dgSettings;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private DataTable m_Settings;

		public GlobalSettingsForm(string ParamPrefix)
		{
			InitializeComponent();

			// The keys are compared case-sensitively with the upper-cased prefix. An empty prefix
			// matches every key, since every string starts with "".
			string strPrefix = ParamPrefix.ToUpper();
			foreach (object objKey in ParamCache.GlobalWizardParams.GetKeyList())
			{
				string strName = objKey.ToString();
				// Only text values are listed; data sets and other objects are not edited here.
				if (strName.StartsWith(strPrefix) && ParamCache.GlobalWizardParams.FindCustomParamObject(strName) is string)
					m_Settings.Rows.Add(new object[] { strName, ParamCache.GlobalWizardParams.FindCustomParam(strName) });
			}
			// Without this, every row would stay in the Added state and none would pass the
			// Modified check in the OK handler.
			m_Settings.AcceptChanges();
		}

		private void InitializeComponent()
		{
			this.dgSettings = new System.Windows.Forms.DataGrid();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.m_Settings = new DataTable("Settings");
			this.m_Settings.Columns.Add(NameColumn, typeof(string)).ReadOnly = true;
			this.m_Settings.Columns.Add(ValueColumn, typeof(string));
			((System.ComponentModel.ISupportInitialize)(this.dgSettings)).BeginInit();
			this.SuspendLayout();
			// 
			// dgSettings
			// 
			this.dgSettings.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.dgSettings.CaptionVisible = false;
			this.dgSettings.DataSource = this.m_Settings;
			this.dgSettings.Location = new System.Drawing.Point(8, 8);
			this.dgSettings.Name = "dgSettings";
			this.dgSettings.Size = new System.Drawing.Size(480, 320);
			this.dgSettings.TabIndex = 0;
			// 
			// btnOK
			// 
			this.btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(332, 336);
			this.btnOK.Name = "btnOK";
			this.btnOK.TabIndex = 1;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(413, 336);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 2;
			this.btnCancel.Text = "Cancel";
			// 
			// GlobalSettingsForm
			// 
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(496, 368);
			this.Controls.Add(this.dgSettings);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.Name = "GlobalSettingsForm";
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "Global Settings";
			((System.ComponentModel.ISupportInitialize)(this.dgSettings)).EndInit();
			this.ResumeLayout(false);
		}

		private void btnOK_Click(object sender, EventArgs e)
		{
			try
			{
				// Commits the cell still being edited, so its value is in the row before the row
				// states are read.
				this.BindingContext[m_Settings].EndCurrentEdit();
				foreach (DataRow drSetting in m_Settings.Rows)
				{
					if (drSetting.RowState == DataRowState.Modified)
						ParamCache.GlobalWizardParams.AddCustomParam(drSetting[NameColumn].ToString(), drSetting[ValueColumn].ToString());
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
		}
	}
}
