/*
 * Dialog for one column attribute: it shows the connection, table, column, data type and the
 * attribute's label, then lets the user pick the first option or type a value. The constructor
 * reads the attribute definition from the schema cache and the column's stored setting, and checks
 * the first radio button only when that setting equals a fixed marker string. On OK the choice is
 * written back to the column as a custom parameter named after the attribute, with the marker
 * string standing for the first option. Hidden labels carry the attribute name and its default
 * value from the constructor to the OK handler.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Summary description for InheritedItemForm.
	/// </summary>
	public class InheritedItemForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Label lblDataType;
		private System.Windows.Forms.Label lblDataTypeKey;
		private System.Windows.Forms.Label lblConnection;
		private System.Windows.Forms.Label lblConnectionKey;
		private System.Windows.Forms.Label lblColumn;
		private System.Windows.Forms.Label lblTable;
		private System.Windows.Forms.Label lblColumnKey;
		private System.Windows.Forms.Label lblTableKey;
		private System.Windows.Forms.Label lblAttributeDescription;
		private System.Windows.Forms.Label lblAttributeDescKey;
		private System.Windows.Forms.Label lblAttNameTrueKey;
		private System.Windows.Forms.GroupBox grpOverrides;
		private System.Windows.Forms.RadioButton rbAttTrue;
		private System.Windows.Forms.Label lblAttributeValue;
		private System.Windows.Forms.TextBox tbAttributeValue;
		private ADOColumn _ObjColumn;
		private System.Windows.Forms.Label lblAttribute;
		private System.Windows.Forms.Label lblSchema;
		private System.Windows.Forms.Label lblTableName;
		private System.Windows.Forms.Label lblAttNameTrue;
		private System.Windows.Forms.Label lblAttNameValue;
		private System.Windows.Forms.RadioButton rbAttValue;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public InheritedItemForm(string ItemTypeString, string ColumnName, string AttributeName, string ConnectionName, string SchemaName, string TableName, ADOColumn Column)
		{
			InitializeComponent();
			lblConnection.Text = ConnectionName;
			lblSchema.Text = SchemaName;
			lblTableName.Text = TableName;
			if (SchemaName != "")
			{
				// Schema-qualified table name when a schema is given; otherwise the table name
				// alone.
				lblTable.Text = SchemaName + StringTable.ReadStringAt272Len2() + TableName;
			}
			else
			{
				lblTable.Text = TableName;
			}
			lblColumn.Text = ColumnName;
			lblAttribute.Text = AttributeName;
			_ObjColumn = Column;
			if (_ObjColumn != null)
			{
				lblDataType.Text = _ObjColumn.SQLFullDataType;
			}
			// Load attribute definition
			string NameLabelValue = this.FindAttributeValueLabel(AttributeName);
			lblAttributeDescription.Text = NameLabelValue;

			// The first option's display text is the column's own custom parameter, keyed by the
			// attribute's label value.
			lblAttNameTrue.Text = _ObjColumn.FindCustomParam(NameLabelValue);
			lblAttNameValue.Text = this.FindAttributeValue(AttributeName);
			// Falls back to the attribute's default value when the column has no stored setting,
			// so a fresh column starts on the second option showing that default, unless the
			// default itself equals the marker.
			string ColumnOverrideAtt = Column.FindCustomParamWithDefault(AttributeName, lblAttNameValue.Text);
			if (ColumnOverrideAtt == StringTable.Text8900L22())
			{
				// Setting Checked raises CheckedChanged, which disables the value box.
				rbAttTrue.Checked = true;
				tbAttributeValue.Text = lblAttNameTrue.Text;
			}
			else
			{
				rbAttValue.Checked = true;
				tbAttributeValue.Text = ColumnOverrideAtt;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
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
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.lblDataType = new System.Windows.Forms.Label();
			this.lblDataTypeKey = new System.Windows.Forms.Label();
			this.lblConnection = new System.Windows.Forms.Label();
			this.lblConnectionKey = new System.Windows.Forms.Label();
			this.lblColumn = new System.Windows.Forms.Label();
			this.lblTable = new System.Windows.Forms.Label();
			this.lblColumnKey = new System.Windows.Forms.Label();
			this.lblTableKey = new System.Windows.Forms.Label();
			this.lblAttributeDescription = new System.Windows.Forms.Label();
			this.lblAttributeDescKey = new System.Windows.Forms.Label();
			this.lblAttNameTrue = new System.Windows.Forms.Label();
			this.lblAttNameTrueKey = new System.Windows.Forms.Label();
			this.grpOverrides = new System.Windows.Forms.GroupBox();
			this.tbAttributeValue = new System.Windows.Forms.TextBox();
			this.lblAttributeValue = new System.Windows.Forms.Label();
			this.rbAttValue = new System.Windows.Forms.RadioButton();
			this.rbAttTrue = new System.Windows.Forms.RadioButton();
			this.lblAttribute = new System.Windows.Forms.Label();
			this.lblSchema = new System.Windows.Forms.Label();
			this.lblTableName = new System.Windows.Forms.Label();
			this.lblAttNameValue = new System.Windows.Forms.Label();
			this.grpOverrides.SuspendLayout();
			this.SuspendLayout();
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(373, 307);
			this.btnCancel.Name = StringTable.ReadStringAt3588Len22();
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = StringTable.ReadStringAt3198Len10();
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.Location = new System.Drawing.Point(279, 307);
			this.btnOK.Name = StringTable.ReadStringAt8668Len16();
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 3;
			this.btnOK.Text = StringTable.ReadStringAt8680Len4();
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// lblDataType
			// 
			this.lblDataType.Location = new System.Drawing.Point(136, 88);
			this.lblDataType.Name = StringTable.ReadStringAt38070Len26();
			this.lblDataType.Size = new System.Drawing.Size(320, 16);
			this.lblDataType.TabIndex = 27;
			// 
			// lblDataTypeKey
			// 
			this.lblDataTypeKey.Location = new System.Drawing.Point(16, 88);
			this.lblDataTypeKey.Name = StringTable.ReadStringAt37650Len14();
			this.lblDataTypeKey.Size = new System.Drawing.Size(88, 16);
			this.lblDataTypeKey.TabIndex = 26;
			this.lblDataTypeKey.Text = StringTable.ReadStringAt4456Len22();
			// 
			// lblConnection
			// 
			this.lblConnection.Location = new System.Drawing.Point(136, 16);
			this.lblConnection.Name = StringTable.ReadStringAt5332Len34();
			this.lblConnection.Size = new System.Drawing.Size(328, 24);
			this.lblConnection.TabIndex = 25;
			// 
			// lblConnectionKey
			// 
			this.lblConnectionKey.Location = new System.Drawing.Point(16, 16);
			this.lblConnectionKey.Name = StringTable.ReadStringAt5332Len42();
			this.lblConnectionKey.Size = new System.Drawing.Size(96, 24);
			this.lblConnectionKey.TabIndex = 24;
			this.lblConnectionKey.Text = StringTable.ReadStringAt4234Len30();
			// 
			// lblColumn
			// 
			this.lblColumn.Location = new System.Drawing.Point(136, 64);
			this.lblColumn.Name = StringTable.ReadStringAt19302Len26();
			this.lblColumn.Size = new System.Drawing.Size(328, 16);
			this.lblColumn.TabIndex = 23;
			// 
			// lblTable
			// 
			this.lblTable.Location = new System.Drawing.Point(136, 40);
			this.lblTable.Name = StringTable.ReadStringAt3712Len32();
			this.lblTable.Size = new System.Drawing.Size(328, 24);
			this.lblTable.TabIndex = 22;
			// 
			// lblColumnKey
			// 
			this.lblColumnKey.Location = new System.Drawing.Point(16, 64);
			this.lblColumnKey.Name = StringTable.ReadStringAt19970Len26();
			this.lblColumnKey.Size = new System.Drawing.Size(80, 16);
			this.lblColumnKey.TabIndex = 21;
			this.lblColumnKey.Text = StringTable.ReadStringAt50Len12();
			// 
			// lblTableKey
			// 
			this.lblTableKey.Location = new System.Drawing.Point(16, 40);
			this.lblTableKey.Name = StringTable.ReadStringAt3114Len24();
			this.lblTableKey.Size = new System.Drawing.Size(80, 24);
			this.lblTableKey.TabIndex = 20;
			this.lblTableKey.Text = StringTable.ReadStringAt336Len10();
			// 
			// lblAttributeDescription
			// 
			this.lblAttributeDescription.Location = new System.Drawing.Point(136, 120);
			this.lblAttributeDescription.Name = StringTable.Text35860L28();
			this.lblAttributeDescription.Size = new System.Drawing.Size(328, 16);
			this.lblAttributeDescription.TabIndex = 29;
			// 
			// lblAttributeDescKey
			// 
			this.lblAttributeDescKey.Location = new System.Drawing.Point(16, 120);
			this.lblAttributeDescKey.Name = StringTable.Text9912L12();
			this.lblAttributeDescKey.Size = new System.Drawing.Size(88, 16);
			this.lblAttributeDescKey.TabIndex = 28;
			this.lblAttributeDescKey.Text = StringTable.Text35482L26();
			// 
			// lblAttNameTrue
			// 
			this.lblAttNameTrue.Location = new System.Drawing.Point(136, 144);
			this.lblAttNameTrue.Name = StringTable.Text35110L34();
			this.lblAttNameTrue.Size = new System.Drawing.Size(328, 16);
			this.lblAttNameTrue.TabIndex = 31;
			// 
			// lblAttNameTrueKey
			// 
			this.lblAttNameTrueKey.Location = new System.Drawing.Point(16, 144);
			this.lblAttNameTrueKey.Name = StringTable.Text23722L12();
			this.lblAttNameTrueKey.Size = new System.Drawing.Size(88, 16);
			this.lblAttNameTrueKey.TabIndex = 30;
			this.lblAttNameTrueKey.Text = StringTable.Text19850L30();
			// 
			// grpOverrides
			// 
			this.grpOverrides.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.grpOverrides.Controls.AddRange(new System.Windows.Forms.Control[] {
																					   this.tbAttributeValue,
																					   this.lblAttributeValue,
																					   this.rbAttValue,
																					   this.rbAttTrue});
			this.grpOverrides.Location = new System.Drawing.Point(16, 176);
			this.grpOverrides.Name = StringTable.Text33934L20();
			this.grpOverrides.Size = new System.Drawing.Size(448, 122);
			this.grpOverrides.TabIndex = 32;
			this.grpOverrides.TabStop = false;
			this.grpOverrides.Text = StringTable.Text33648L40();
			// 
			// tbAttributeValue
			// 
			this.tbAttributeValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.tbAttributeValue.Location = new System.Drawing.Point(72, 80);
			this.tbAttributeValue.Name = StringTable.Text32984L16();
			this.tbAttributeValue.Size = new System.Drawing.Size(360, 20);
			this.tbAttributeValue.TabIndex = 3;
			// 
			// lblAttributeValue
			// 
			this.lblAttributeValue.Location = new System.Drawing.Point(16, 80);
			this.lblAttributeValue.Name = StringTable.Text32722L16();
			this.lblAttributeValue.Size = new System.Drawing.Size(48, 23);
			this.lblAttributeValue.TabIndex = 2;
			this.lblAttributeValue.Text = StringTable.ReadStringAt482Len10();
			// 
			// rbAttValue
			// 
			this.rbAttValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.rbAttValue.Location = new System.Drawing.Point(16, 48);
			this.rbAttValue.Name = StringTable.Text32318L32();
			this.rbAttValue.Size = new System.Drawing.Size(408, 24);
			this.rbAttValue.TabIndex = 1;
			this.rbAttValue.Text = StringTable.Text31858L28();
			this.rbAttValue.CheckedChanged += new System.EventHandler(this.rbAttTrue_CheckedChanged);
			// 
			// rbAttTrue
			// 
			this.rbAttTrue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.rbAttTrue.Location = new System.Drawing.Point(16, 24);
			this.rbAttTrue.Name = StringTable.Text31444L40();
			this.rbAttTrue.Size = new System.Drawing.Size(408, 24);
			this.rbAttTrue.TabIndex = 0;
			this.rbAttTrue.Text = StringTable.Text19842L38();
			this.rbAttTrue.CheckedChanged += new System.EventHandler(this.rbAttTrue_CheckedChanged);
			// 
			// lblAttribute
			// 
			this.lblAttribute.Location = new System.Drawing.Point(224, 312);
			this.lblAttribute.Name = StringTable.ReadStringAt1334Len32();
			this.lblAttribute.Size = new System.Drawing.Size(32, 23);
			this.lblAttribute.TabIndex = 33;
			this.lblAttribute.Visible = false;
			// 
			// lblSchema
			// 
			this.lblSchema.Location = new System.Drawing.Point(264, 312);
			this.lblSchema.Name = StringTable.ReadStringAt2632Len26();
			this.lblSchema.Size = new System.Drawing.Size(32, 23);
			this.lblSchema.TabIndex = 34;
			this.lblSchema.Visible = false;
			// 
			// lblTableName
			// 
			this.lblTableName.Location = new System.Drawing.Point(304, 304);
			this.lblTableName.Name = StringTable.ReadStringAt1980Len24();
			this.lblTableName.Size = new System.Drawing.Size(32, 23);
			this.lblTableName.TabIndex = 35;
			this.lblTableName.Visible = false;
			// 
			// lblAttNameValue
			// 
			this.lblAttNameValue.Location = new System.Drawing.Point(344, 312);
			this.lblAttNameValue.Name = StringTable.Text30178L30();
			this.lblAttNameValue.Size = new System.Drawing.Size(32, 23);
			this.lblAttNameValue.TabIndex = 36;
			this.lblAttNameValue.Visible = false;
			// 
			// InheritedItemForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(480, 348);
			this.Controls.Add(this.lblAttNameValue);
			this.Controls.Add(this.lblTableName);
			this.Controls.Add(this.lblSchema);
			this.Controls.Add(this.lblAttribute);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.grpOverrides);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.lblAttNameTrue);
			this.Controls.Add(this.lblAttNameTrueKey);
			this.Controls.Add(this.lblAttributeDescription);
			this.Controls.Add(this.lblAttributeDescKey);
			this.Controls.Add(this.lblDataType);
			this.Controls.Add(this.lblDataTypeKey);
			this.Controls.Add(this.lblConnection);
			this.Controls.Add(this.lblConnectionKey);
			this.Controls.Add(this.lblColumn);
			this.Controls.Add(this.lblTable);
			this.Controls.Add(this.lblColumnKey);
			this.Controls.Add(this.lblTableKey);
			this.Name = StringTable.Text2564L34();
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = StringTable.Text1708L28();
			this.grpOverrides.ResumeLayout(false);
			this.grpOverrides.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
		private string FindAttributeValueLabel(string AttName)
		{
			string szName = "";
			try
			{
				System.Data.DataView dvAttributes = new System.Data.DataView(SchemaCache.dsAttributes.Tables[0]);
				dvAttributes.AllowDelete = false;
				dvAttributes.AllowEdit = false;
				dvAttributes.AllowNew = false;
				// The last matching attribute row in name order wins; no match or any error gives
				// an empty label.
				dvAttributes.RowFilter = StringTable.Text30850L94() + AttName + StringTable.ReadStringAt838Len2();
				dvAttributes.Sort = StringTable.Text1340L26();
				foreach (System.Data.DataRowView dr in dvAttributes)
				{
					szName = dr[StringTable.Text33590L22()].ToString();
				}
			}
			catch(Exception e)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
			return szName;
		}

		private string FindAttributeValue(string AttName)
		{
			string szName = "";
			try
			{
				System.Data.DataView dvAttributes = new System.Data.DataView(SchemaCache.dsAttributes.Tables[0]);
				dvAttributes.AllowDelete = false;
				dvAttributes.AllowEdit = false;
				dvAttributes.AllowNew = false;
				// Same lookup as FindAttributeValueLabel, but it reads the value column.
				dvAttributes.RowFilter = StringTable.Text30850L94() + AttName + StringTable.ReadStringAt838Len2();
				dvAttributes.Sort = StringTable.Text1340L26();
				foreach (System.Data.DataRowView dr in dvAttributes)
				{
					szName = dr[StringTable.Text6976L24()].ToString();
				}
			}
			catch(Exception e)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
			return szName;
		}

		/// <summary>
		/// Handles CheckedChanged for both radio buttons; the value box is editable only while the
		/// first option is not chosen.
		/// </summary>
		private void rbAttTrue_CheckedChanged(object Sender, System.EventArgs e)
		{
			if (rbAttTrue.Checked)
			{
				lblAttributeValue.Enabled = false;
				tbAttributeValue.Enabled = false;
			}
			else
			{
				lblAttributeValue.Enabled = true;
				tbAttributeValue.Enabled = true;
			}
		}

		private void btnOK_Click(object Sender, System.EventArgs e)
		{
			// In the runtime mode matched here the dialog closes without saving anything.
			if(ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
			{
				this.Close();
				return;
			}

			// Save attribute
			string SaveValue = this.tbAttributeValue.Text;
			if (this.rbAttTrue.Checked)
			{
				SaveValue = StringTable.Text8900L22();
			}
			// The parameter name comes from the hidden label that the constructor filled with the
			// attribute name.
			_ObjColumn.AddCustomParam(this.lblAttribute.Text, SaveValue);
			this.Close();
		}
		
		private void btnCancel_Click(object Sender, System.EventArgs e)
		{
					
		}
	}
}
