/*
 * Lets the user edit custom parameter values stored for one attribute of a table. The constructor
 * loads schema data for the given connection and table, fills the combo boxes, fetches the stored
 * parameter string and pushes each value into the control whose Tag names it. On OK the three main
 * lists are validated, then every tagged control's value is wrapped between an opening and a
 * closing marker built around its Tag name, and the joined string is stored under the connection,
 * schema, table and attribute keys. Clear Values deletes that stored string, and Cancel just
 * closes.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	public class TreeEditForm : Form
    {
        private System.Windows.Forms.ComboBox TableList;
        private System.Windows.Forms.Label Label2;
        private System.Windows.Forms.ComboBox AttributeList;
        private System.Windows.Forms.Label Label4;
        private System.Windows.Forms.ComboBox ConnectionList;
        private System.Windows.Forms.Label Label5;
        private System.Windows.Forms.ComboBox DatabaseList;
        private System.Windows.Forms.Label Label6;
        private System.Windows.Forms.ComboBox SchemaList;
        private System.Windows.Forms.Label Label8;
        private System.Windows.Forms.Button Button1;
        private System.Windows.Forms.Button Button4;
        private System.Windows.Forms.Button Button5;
        /// <summary>
        /// These hidden labels hold the four keys passed to the constructor; the OK and Clear
        /// Values handlers read them back as the arguments to AddCustomParam and DeleteCustomParam.
        /// </summary>
        private System.Windows.Forms.Label ConnectionName;
        private System.Windows.Forms.Label SchemaName;
        private System.Windows.Forms.Label DatabaseName;
        private System.Windows.Forms.Label AttributeName;
        private System.Windows.Forms.Label TableName;
        /// <summary>
        /// Kept after construction, but only the constructor uses it here.
        /// </summary>
        private SchemaReader Reader;

		private System.Windows.Forms.ComboBox cbAttributeDataType;
		private System.Windows.Forms.Label Label1;
		// Required designer variable.
		private System.ComponentModel.Container components = null;

		public TreeEditForm(string AttributeName, string ConnectionName, string SchemaName, string TableName)
		{
			// Required for Windows Form Designer support
			InitializeComponent();
			this.ConnectionName.Text = ConnectionName;
			this.SchemaName.Text = SchemaName;
			// The hidden DatabaseName label gets the unqualified table name, and that is the table
			// key passed to AddCustomParam and DeleteCustomParam.
			this.DatabaseName.Text = TableName;
			// With schema "dbo" and table "Orders" the TableName label shows "dbo.Orders"; with an
			// empty schema it shows just "Orders".
			if (SchemaName != "")
			{
				this.TableName.Text = SchemaName + "." + TableName;
			}
			else
			{
				this.TableName.Text = TableName;
			}
			this.AttributeName.Text = AttributeName;

			PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem Sel = new PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem(ConnectionName, SchemaName, TableName);
			ArrayList SelectedItems = new ArrayList();
			SelectedItems.Add(Sel);
			Reader = new SchemaReader();
			Reader.LoadSchemaByNameTables(ConnectionName, true, true, SelectedItems);
			// Must run before the tag values are applied, because a combo box only takes a stored
			// value that matches one of its loaded items.
			Reader.PopulateAllColumnComboBoxes(ConnectionName, SchemaName, TableName, new ComboBox[] { DatabaseList, ConnectionList, TableList, cbAttributeDataType, AttributeList, SchemaList });
			string TagValue = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, SchemaName, TableName, AttributeName);
			// Only top-level controls are visited here; ReplaceTagValue recurses into their
			// children.
			for (int i = 0; i < Controls.Count; i++)
				ReplaceTagValue(TagValue, Controls[i]);
		}

		// Used by the form designer when bringing up the form.  This constructor
		// should not be used because not valid data is passed into the object.
		public TreeEditForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();
		}

		// Clean up any resources being used.
		protected override void Dispose( bool disposing )
		{
			if(disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code

		// Form Initialization code - Regenerate this code using the 
		// Forms Designer.  Don't use the code editor to make changes
		// because it likely would not stay in synch with the forms designer.
		private void InitializeComponent()
		{
			this.TableList = new System.Windows.Forms.ComboBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.AttributeList = new System.Windows.Forms.ComboBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.ConnectionList = new System.Windows.Forms.ComboBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.DatabaseList = new System.Windows.Forms.ComboBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.SchemaList = new System.Windows.Forms.ComboBox();
			this.Label8 = new System.Windows.Forms.Label();
			this.Button1 = new System.Windows.Forms.Button();
			this.Button4 = new System.Windows.Forms.Button();
			this.Button5 = new System.Windows.Forms.Button();
			this.ConnectionName = new System.Windows.Forms.Label();
			this.SchemaName = new System.Windows.Forms.Label();
			this.DatabaseName = new System.Windows.Forms.Label();
			this.TableName = new System.Windows.Forms.Label();
			this.AttributeName = new System.Windows.Forms.Label();
			this.cbAttributeDataType = new System.Windows.Forms.ComboBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// TableList
			// 
			this.TableList.Location = new System.Drawing.Point(164, 88);
			this.TableList.Name = "TableList";
			this.TableList.Size = new System.Drawing.Size(256, 21);
			this.TableList.TabIndex = 69;
			this.TableList.Tag = @"CustomParams.SchemaReader.TableName";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(16, 88);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(128, 21);
			this.Label2.TabIndex = 70;
			this.Label2.Text = "Select &Table/View:";
			// 
			// AttributeList
			// 
			this.AttributeList.Location = new System.Drawing.Point(164, 161);
			this.AttributeList.Name = "AttributeList";
			this.AttributeList.Size = new System.Drawing.Size(256, 21);
			this.AttributeList.TabIndex = 66;
			this.AttributeList.Tag = @"CustomParams.SchemaReader.Attribute";

			this.cbAttributeDataType.Location = new System.Drawing.Point(164, 124);
			this.cbAttributeDataType.Name = "cbAttributeDataType";
			this.cbAttributeDataType.Size = new System.Drawing.Size(256, 21);
			this.cbAttributeDataType.TabIndex = 81;
			this.cbAttributeDataType.Tag = @"CustomParams.SchemaReader.AttributeDataType";

			this.Label1.Location = new System.Drawing.Point(16, 124);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(152, 21);
			this.Label1.TabIndex = 82;
			this.Label1.Text = "Select Attribute &Data Type:";

			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(16, 161);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(128, 16);
			this.Label4.TabIndex = 65;
			this.Label4.Text = "Select Attri&bute:";
			// 
			// ConnectionList
			// 
			this.ConnectionList.Location = new System.Drawing.Point(164, 56);
			this.ConnectionList.Name = "ConnectionList";
			this.ConnectionList.Size = new System.Drawing.Size(256, 21);
			this.ConnectionList.TabIndex = 62;
			this.ConnectionList.Tag = @"CustomParams.SchemaReader.ConnectionName";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(16, 56);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(120, 24);
			this.Label5.TabIndex = 61;
			this.Label5.Text = "Select Conne&ction:";
			// 
			// DatabaseList
			// 
			this.DatabaseList.Location = new System.Drawing.Point(164, 24);
			this.DatabaseList.Name = "DatabaseList";
			this.DatabaseList.Size = new System.Drawing.Size(256, 21);
			this.DatabaseList.TabIndex = 59;
			this.DatabaseList.Tag = @"CustomParams.SchemaReader.DatabaseName";
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(16, 24);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(120, 24);
			this.Label6.TabIndex = 60;
			this.Label6.Text = "Select &Database:";
			// 
			// SchemaList
			// 
			this.SchemaList.Location = new System.Drawing.Point(164, 193);
			this.SchemaList.Name = "SchemaList";
			this.SchemaList.Size = new System.Drawing.Size(256, 21);
			this.SchemaList.TabIndex = 72;
			this.SchemaList.Tag = @"CustomParams.SchemaReader.SchemaName";
			this.SchemaList.Visible = false;
			// 
			// Label8
			// 
			this.Label8.Location = new System.Drawing.Point(16, 193);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(112, 16);
			this.Label8.TabIndex = 71;
			this.Label8.Text = "Select Schema:";
			this.Label8.Visible = false;
			// 
			// Button1
			// 
			this.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Button1.Location = new System.Drawing.Point(164, 193);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(112, 24);
			this.Button1.TabIndex = 75;
			this.Button1.Text = "&Cancel";
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			// 
			// Button4
			// 
			this.Button4.Location = new System.Drawing.Point(308, 193);
			this.Button4.Name = "Button4";
			this.Button4.Size = new System.Drawing.Size(112, 24);
			this.Button4.TabIndex = 74;
			this.Button4.Text = "Clear &Values";
			this.Button4.Click += new System.EventHandler(this.Button4_Click);
			// 
			// Button5
			// 
			this.Button5.Location = new System.Drawing.Point(20, 193);
			this.Button5.Name = "Button5";
			this.Button5.Size = new System.Drawing.Size(112, 24);
			this.Button5.TabIndex = 73;
			this.Button5.Text = "&OK";
			this.Button5.Click += new System.EventHandler(this.Button5_Click);
			// 
			// ConnectionName
			// 
			this.ConnectionName.Location = new System.Drawing.Point(5, 223);
			this.ConnectionName.Name = "ConnectionName";
			this.ConnectionName.Size = new System.Drawing.Size(24, 16);
			this.ConnectionName.TabIndex = 76;
			this.ConnectionName.Visible = false;
			// 
			// SchemaName
			// 
			this.SchemaName.Location = new System.Drawing.Point(44, 167);
			this.SchemaName.Name = "SchemaName";
			this.SchemaName.Size = new System.Drawing.Size(24, 16);
			this.SchemaName.TabIndex = 77;
			this.SchemaName.Visible = false;
			// 
			// DatabaseName
			// 
			this.DatabaseName.Location = new System.Drawing.Point(76, 220);
			this.DatabaseName.Name = "DatabaseName";
			this.DatabaseName.Size = new System.Drawing.Size(24, 16);
			this.DatabaseName.TabIndex = 78;
			this.DatabaseName.Visible = false;
			// 
			// TableName
			// 
			this.TableName.Location = new System.Drawing.Point(116, 220);
			this.TableName.Name = "TableName";
			this.TableName.Size = new System.Drawing.Size(24, 16);
			this.TableName.TabIndex = 79;
			this.TableName.Visible = false;
			// 
			// AttributeName
			// 
			this.AttributeName.Location = new System.Drawing.Point(148, 220);
			this.AttributeName.Name = "AttributeName";
			this.AttributeName.Size = new System.Drawing.Size(24, 16);
			this.AttributeName.TabIndex = 80;
			this.AttributeName.Visible = false;
			// 
			// TreeEditForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.Button1;
			this.ClientSize = new System.Drawing.Size(440, 229);
			this.Controls.Add(this.cbAttributeDataType);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.AttributeName);
			this.Controls.Add(this.TableName);
			this.Controls.Add(this.DatabaseName);
			this.Controls.Add(this.SchemaName);
			this.Controls.Add(this.ConnectionName);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Button4);
			this.Controls.Add(this.Button5);
			this.Controls.Add(this.SchemaList);
			this.Controls.Add(this.Label8);
			this.Controls.Add(this.TableList);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.AttributeList);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.ConnectionList);
			this.Controls.Add(this.Label5);
			this.Controls.Add(this.DatabaseList);
			this.Controls.Add(this.Label6);
			this.Name = "TreeEditForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Edit Node Data";
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Joins the serialized values of all controls in Controls collection order; an empty
		/// string means no control carried a Tag.
		/// </summary>
		private string GetTagValue()
		{
			string TagValue = "";
			foreach (Control C in Controls)
				TagValue += GetTagValue(C);

			return (TagValue);
		}

		/// <summary>
		/// Applies TagValue to each direct child of C.
		/// </summary>
		private void GetTagValue(string TagValue, Control C)
		{
			foreach (Control Ctrl in C.Controls)
				ReplaceTagValue(TagValue, Ctrl);
		}

		/// <summary>
		/// A control is changed only when its Tag is a non-empty string and a non-empty value is
		/// found for it; otherwise it keeps its current state.
		/// </summary>
		private void ReplaceTagValue(string TagValue, Control C)
		{
			if (C.Tag != null)
			{
				if ((C.Tag is string) && (C.Tag.ToString() != ""))
				{
					string Value = ReplaceTagValue(TagValue, C.Tag.ToString());
					if ((Value != null) && (Value != ""))
					{
						if (C is TextBox)
							((TextBox)C).Text = Value;
						else if (C is Label)
							((Label)C).Text = Value;
						else if (C is RadioButton)
						{
							// Case-insensitive match, so "True" and "true" both check the box; any
							// other text unchecks it.
							if (Value.ToUpper() == "TRUE")
								((RadioButton)C).Checked = true;
							else
								((RadioButton)C).Checked = false;
						}
						else if (C is CheckBox)
						{
							if (Value.ToUpper() == "TRUE")
								((CheckBox)C).Checked = true;
							else
								((CheckBox)C).Checked = false;
						}
						else if (C is ComboBox)
						{
							ComboBox combo = (ComboBox)C;
							// The comparison is exact. If several items match, the last one stays
							// selected; if none match, the selection is left as it was.
							for (int i = 0; i < combo.Items.Count; i++)
							{
								if (combo.Items[i].ToString() == Value)
									combo.SelectedIndex = i;
							}
						}
					}
				}
			}

			// Recursion lets tagged controls inside containers be restored as well.
			if ((C.Controls != null) && (C.Controls.Count > 0))
				for (int i = 0; i < C.Controls.Count; i++)
					ReplaceTagValue(TagValue, C.Controls[i]);
		}

		private string ReplaceTagValue(string TagValue, string MatchString)
		{
			string ReplaceString = "";
			if ((MatchString != null) && (MatchString != ""))
			{
				// IndexOf finds the first occurrence of each marker, so only the first value
				// stored under a name is read.
				int begin = TagValue.IndexOf(StringTable.ReadStringAt3406Len2() + MatchString + StringTable.ReadStringAt3442Len2());
				int end = TagValue.IndexOf(StringTable.ReadStringAt3406Len4() + MatchString + StringTable.ReadStringAt3442Len2());
				if ((begin > -1) && (end > -1))
				{
					// The opening marker is taken to be MatchString.Length + 2 characters long.
					// With name "X", opening at 0 and closing at 8, the length is 8-0-1-2 = 5 and
					// the value starts at index 3. A length of zero or less yields "".
					int length = end - begin - MatchString.Length - 2;
					if (length > 0)
						ReplaceString = TagValue.Substring(begin + MatchString.Length + 2, length);
				}
			}

			return (ReplaceString);
		}

		/// <summary>
		/// A null Tag throws inside the try and is treated as untagged, but the control's children
		/// are still visited.
		/// </summary>
		private string GetTagValue(Control C)
		{
			string TagValue = "";
			string ParamValue = "";
			try
			{
				ParamValue = C.Tag.ToString();
			}
			catch
			{
				ParamValue = "";
			}
			if (ParamValue != "")
			{
				// Labels, combo boxes and text boxes save their Text; check boxes and radio
				// buttons save Checked as "True" or "False", which ReplaceTagValue reads back.
				if (C is Label)
					TagValue += AddTagValue(ParamValue, C.Text);
				if (C is CheckBox)
				{
					CheckBox Chk = (CheckBox)C;
					TagValue += AddTagValue(ParamValue, Chk.Checked.ToString());
				}
				if (C is RadioButton)
				{
					RadioButton Chk = (RadioButton)C;
					TagValue += AddTagValue(ParamValue, Chk.Checked.ToString());
				}
				if (C is ComboBox)
					TagValue += AddTagValue(ParamValue, C.Text);
				if (C is TextBox)
					TagValue += AddTagValue(ParamValue, C.Text);
			}
			if (C.Controls.Count > 0)
			{
				foreach (Control ctrl in C.Controls)
				{
					// If a child fails, the error is logged and only that child's contribution is
					// dropped.
					try
					{
						TagValue += GetTagValue(ctrl);
					}
					catch (Exception ex)
					{
						PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
					}
				}
			}

			return (TagValue);
		}

		/// <summary>
		/// Writes the value as it is, with no ReplaceForXML substitution, unlike the overload that
		/// takes an ArrayList.
		/// </summary>
		private string AddTagValue(string ParamName, string Value)
		{
			string TagValue = StringTable.ReadStringAt3406Len2() + ParamName + StringTable.ReadStringAt3442Len2();
			TagValue += Value;
			TagValue += StringTable.ReadStringAt3406Len4() + ParamName + StringTable.ReadStringAt3442Len2();

			return (TagValue);
		}

		/// <summary>
		/// Any failure, such as an index out of range or a null element, returns "" so the caller
		/// simply adds nothing.
		/// </summary>
		private string GetTagValue(string ParamName, ArrayList ParamArray, int ArrayIndex)
		{
			try
			{
				string Value = ParamArray[ArrayIndex].ToString();
				string TagValue = StringTable.ReadStringAt3406Len2() + ParamName + StringTable.ReadStringAt3442Len2();
				TagValue += ReplaceForXML(Value);
				TagValue += StringTable.ReadStringAt3406Len4() + ParamName + StringTable.ReadStringAt3442Len2();

				return (TagValue);
			}
			catch
			{
				return "";
			}
		}

		private string ReplaceForXML(string MatchString)
		{
			// Replaces every occurrence of the first marker piece, then of the second, with other
			// StringTable strings.
			string ReplaceString = MatchString.Replace(StringTable.ReadStringAt3406Len2(), StringTable.ReadStringAt32778Len8());
			ReplaceString = ReplaceString.Replace(StringTable.ReadStringAt3442Len2(), StringTable.ReadStringAt32608Len8());

			return (ReplaceString);
		}

		#region FormCode

     


		/// <summary>
		/// Handles the OK button; nothing is stored unless validation passes.
		/// </summary>
		private void Button5_Click(object sender, System.EventArgs e)
		{
			if (ValidateSchema())
			{
                // In this runtime mode the dialog closes without writing anything.
                if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
                {
                    Close();
                    return;
                }
				string TagValue = GetTagValue();
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(this.ConnectionName.Text, this.SchemaName.Text, this.DatabaseName.Text, this.AttributeName.Text, TagValue);
				Close();
			}
		}

		/// <summary>
		/// Checks stop at the first empty list, so each click shows at most one message.
		/// </summary>
		private bool ValidateSchema()
		{
			bool Valid = true;
			if (DatabaseList.Text.Length == 0)
			{
				System.Windows.Forms.MessageBox.Show("Please select a Database/Connection.");
				Valid = false;
				return Valid;
			}
			if (ConnectionList.Text.Length == 0)
			{
				System.Windows.Forms.MessageBox.Show("Please select a Connection.");
				Valid = false;
				return Valid;
			}
			if (TableList.Text.Length == 0)
			{
				System.Windows.Forms.MessageBox.Show("Please select a Table or a View.");
				Valid = false;
				return Valid;
			}
			return Valid;
		}

		/// <summary>
		/// If deleting throws, the error is logged and the form stays open.
		/// </summary>
		private void Button4_Click(object sender, System.EventArgs e)
		{
			try
			{
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(this.ConnectionName.Text, this.SchemaName.Text, this.DatabaseName.Text, this.AttributeName.Text);
				Close();
			}
			catch (Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Button1 is also the form's CancelButton, so pressing Escape takes the same path.
		/// </summary>
		private void Button1_Click(object sender, System.EventArgs e)
		{
			Close();
		}
		#endregion

	}

}
