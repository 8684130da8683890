/*
 * Dialog that edits two regular expressions for one column, a finder and a validator, held in text
 * boxes tagged "FinderRegex" and "ValidatorRegex". The constructor fetches the column's stored
 * "RegexBusinessRule" text and walks every control, copying into each tagged control the value
 * found between an opening and a closing marker built from its tag. OK runs the reverse: every
 * tagged control is packed into a marker-wrapped segment, the segments are concatenated, and the
 * result is saved through GlobalWizardParams.AddCustomParam under connection, schema, table,
 * column and attribute names kept in labels. Delete removes that entry and Cancel closes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using SchemaDialogs;


namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	public class RegexBusinessRule : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Button buttOK;
        private System.Windows.Forms.Button buttDelete;
        private System.Windows.Forms.Label labAttributeName;
        private System.Windows.Forms.Label labContextAttribute;
        /// <summary>
        /// Column whose SQLFullDataType and stored rule text are read in the constructor.
        /// </summary>
        private ADOColumn mColumnUsed;
        private System.Windows.Forms.Label labConnectionName;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label labPhysicalName;
        private System.Windows.Forms.Label labSchemaName;
        private System.Windows.Forms.Label labTableName;
        private System.Windows.Forms.Label labPhysicalType;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.TextBox textBox2;
        private System.Windows.Forms.Label label15;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

		public RegexBusinessRule(string ItemTypeString,
            string ColumnName,
            string AttributeName,
            string ConnectionName,
            string SchemaName,
            string TableName,
            ADOColumn Column)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			this.labConnectionName.Text = ConnectionName;
			this.labSchemaName.Text = SchemaName;
			this.labTableName.Text = TableName;

			// Shown name is "schema.table", or the bare table name when the schema is empty.
			if (SchemaName != "") 
			{
                this.labPhysicalName.Text = SchemaName +
                    "." + TableName;
			} 
			else 
			{
                this.labPhysicalName.Text = TableName;
			}

			// labAttributeName holds the column name and labContextAttribute the attribute name;
			// both are part of the save and delete key.
			this.labAttributeName.Text = ColumnName;
            this.labContextAttribute.Text = AttributeName;

            this.mColumnUsed = Column;
            this.GetPhysicalType();

            // Loaded from the column with the key "RegexBusinessRule" and an empty default
            // argument, while OK saves through GlobalWizardParams instead.
            string allCustomParams = Column.FindCustomParamWithDefault(
                "RegexBusinessRule", ""); 

            // Only top-level controls are listed here; SetMemberFieldVals recurses into their
            // children.
            foreach (Control itemObject in this.Controls)
            {
                SetMemberFieldVals(
                    allCustomParams,
                    itemObject);
            }
		}

        #region GetPhysicalType
        private void GetPhysicalType() 
        {
            // With no column the type label keeps its empty designer text.
            if  (mColumnUsed != null) 
            {
                this.labPhysicalType.Text = mColumnUsed.SQLFullDataType;
            }
        }
        #endregion

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if( components != null )
                    components.Dispose();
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
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.labAttributeName = new System.Windows.Forms.Label();
            this.labPhysicalName = new System.Windows.Forms.Label();
            this.buttOK = new System.Windows.Forms.Button();
            this.buttDelete = new System.Windows.Forms.Button();
            this.labContextAttribute = new System.Windows.Forms.Label();
            this.labConnectionName = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.labSchemaName = new System.Windows.Forms.Label();
            this.labTableName = new System.Windows.Forms.Label();
            this.labPhysicalType = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.button1 = new System.Windows.Forms.Button();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.label16 = new System.Windows.Forms.Label();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(16, 40);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(80, 24);
            this.label5.TabIndex = 2;
            this.label5.Text = "Table Name:";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(16, 64);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(80, 16);
            this.label6.TabIndex = 3;
            this.label6.Text = "Column Name:";
            // 
            // labAttributeName
            // 
            this.labAttributeName.Location = new System.Drawing.Point(120, 64);
            this.labAttributeName.Name = "labAttributeName";
            this.labAttributeName.Size = new System.Drawing.Size(152, 16);
            this.labAttributeName.TabIndex = 5;
            // 
            // labPhysicalName
            // 
            this.labPhysicalName.Location = new System.Drawing.Point(120, 40);
            this.labPhysicalName.Name = "labPhysicalName";
            this.labPhysicalName.Size = new System.Drawing.Size(152, 24);
            this.labPhysicalName.TabIndex = 4;
            // 
            // buttOK
            // 
            this.buttOK.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
            this.buttOK.Location = new System.Drawing.Point(282, 230);
            this.buttOK.Name = "buttOK";
            this.buttOK.Size = new System.Drawing.Size(112, 23);
            this.buttOK.TabIndex = 10;
            this.buttOK.Text = "OK";
            this.buttOK.Click += new System.EventHandler(this.BtnOK_Click);
            // 
            // buttDelete
            // 
            this.buttDelete.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
            this.buttDelete.Location = new System.Drawing.Point(538, 230);
            this.buttDelete.Name = "buttDelete";
            this.buttDelete.Size = new System.Drawing.Size(112, 23);
            this.buttDelete.TabIndex = 11;
            this.buttDelete.Text = "Delete";
            this.buttDelete.Click += new System.EventHandler(this.BtnDelete_Click);
            // 
            // labContextAttribute
            // 
            this.labContextAttribute.Location = new System.Drawing.Point(152, 120);
            this.labContextAttribute.Name = "labContextAttribute";
            this.labContextAttribute.Size = new System.Drawing.Size(92, 16);
            this.labContextAttribute.TabIndex = 12;
            this.labContextAttribute.Visible = false;
            // 
            // labConnectionName
            // 
            this.labConnectionName.Location = new System.Drawing.Point(120, 16);
            this.labConnectionName.Name = "labConnectionName";
            this.labConnectionName.Size = new System.Drawing.Size(152, 24);
            this.labConnectionName.TabIndex = 14;
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(16, 16);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(96, 24);
            this.label9.TabIndex = 13;
            this.label9.Text = "Connection:";
            // 
            // labSchemaName
            // 
            this.labSchemaName.Location = new System.Drawing.Point(19, 194);
            this.labSchemaName.Name = "labSchemaName";
            this.labSchemaName.Size = new System.Drawing.Size(24, 16);
            this.labSchemaName.TabIndex = 15;
            this.labSchemaName.Visible = false;
            // 
            // labTableName
            // 
            this.labTableName.Location = new System.Drawing.Point(67, 186);
            this.labTableName.Name = "labTableName";
            this.labTableName.Size = new System.Drawing.Size(40, 24);
            this.labTableName.TabIndex = 16;
            this.labTableName.Visible = false;
            // 
            // labPhysicalType
            // 
            this.labPhysicalType.Location = new System.Drawing.Point(120, 88);
            this.labPhysicalType.Name = "labPhysicalType";
            this.labPhysicalType.Size = new System.Drawing.Size(152, 16);
            this.labPhysicalType.TabIndex = 19;
            // 
            // label19
            // 
            this.label19.Location = new System.Drawing.Point(16, 88);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(88, 16);
            this.label19.TabIndex = 18;
            this.label19.Text = "Physical Type:";
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
            this.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.button1.Location = new System.Drawing.Point(410, 230);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(112, 23);
            this.button1.TabIndex = 21;
            this.button1.Text = "Cancel";
            this.button1.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // textBox1
            // 
            this.textBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
            this.textBox1.Location = new System.Drawing.Point(19, 139);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(632, 20);
            this.textBox1.TabIndex = 25;
            this.textBox1.Tag = "FinderRegex";
            // 
            // label16
            // 
            this.label16.Location = new System.Drawing.Point(19, 115);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(144, 16);
            this.label16.TabIndex = 24;
            this.label16.Text = "Attribute Finder Regex";
            // 
            // textBox2
            // 
            this.textBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
            this.textBox2.Location = new System.Drawing.Point(19, 187);
            this.textBox2.Name = "textBox2";
            this.textBox2.Size = new System.Drawing.Size(632, 20);
            this.textBox2.TabIndex = 23;
            this.textBox2.Tag = "ValidatorRegex";
            // 
            // label15
            // 
            this.label15.Location = new System.Drawing.Point(19, 163);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(144, 16);
            this.label15.TabIndex = 22;
            this.label15.Text = "Validation Regex";
            // 
            // RegexBusinessRule
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.button1;
            this.ClientSize = new System.Drawing.Size(666, 265);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.label16);
            this.Controls.Add(this.textBox2);
            this.Controls.Add(this.label15);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.labPhysicalType);
            this.Controls.Add(this.label19);
            this.Controls.Add(this.labTableName);
            this.Controls.Add(this.labSchemaName);
            this.Controls.Add(this.labConnectionName);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.labContextAttribute);
            this.Controls.Add(this.buttDelete);
            this.Controls.Add(this.buttOK);
            this.Controls.Add(this.labAttributeName);
            this.Controls.Add(this.labPhysicalName);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Name = "RegexBusinessRule";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Regex Business Rule";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #region private methods
        /// <summary>
        /// Concatenates the segments of every top-level control and, through recursion, their
        /// children, in Controls order; with no tagged control the result is empty.
        /// </summary>
        private string SerializeScreenToString()
        {
            string outVal = "";
            foreach (Control itemObject in this.Controls)
            {
                outVal = outVal + SerializeControlToString(itemObject);
            }
            return outVal;
        }

        /// <summary>
        /// Fills a control from the packed string when its Tag is a non-empty string, then recurses
        /// into its children whether or not it was tagged.
        /// </summary>
        private void SetMemberFieldVals(
            string allMembers, Control itemObject)
        {
            if (itemObject.Tag != null && 
                itemObject.Tag is String && 
                itemObject.Tag.ToString() != "")
            {
                string newVal = getMemberVal(
                    allMembers, itemObject.Tag.ToString());

                // only if value was encoded
                if (newVal != null && newVal != "")
                {
                    if (itemObject is TextBox) 
                    {
                        ((TextBox)itemObject).Text = newVal;
                    }
                    else if (itemObject is Label) 
                    {
                        ((Label)itemObject).Text = newVal;
                    }
                    else if (itemObject is RadioButton) 
                    {
                        // Any value other than "true" in any letter case unchecks the button; the
                        // "True" written by SerializeControlToString round-trips to checked.
                        if (newVal.ToUpper() == "TRUE") 
                        {
                            ((RadioButton)itemObject).Checked = true;
                        }
                        else 
                        {
                            ((RadioButton)itemObject).Checked = false;
                        }
                    }
                    else if (itemObject is CheckBox) 
                    {
                        if (newVal.ToUpper() == "TRUE") 
                        {
                            ((CheckBox)itemObject).Checked = true;
                        }
                        else 
                        {
                            ((CheckBox)itemObject).Checked = false;
                        }
                    }
                    else if (itemObject is ComboBox) 
                    {
                        ComboBox itemCombo = (ComboBox) itemObject;
                        // Selects the last item whose text equals the value exactly; with no match
                        // the selection is left as it was.
                        for(int i = 0; i < itemCombo.Items.Count; i++) 
                        {
                            if (itemCombo.Items[i].ToString() == 
                                newVal)
                            {
                                itemCombo.SelectedIndex = i;
                            }
                        }
                    }
                }
            }
            if (itemObject.Controls != null &&
                itemObject.Controls.Count > 0) 
            {
                for (int i = 0; i < itemObject.Controls.Count; i++) 
                {  
                    SetMemberFieldVals(
                        allMembers,
                        itemObject.Controls[i]);
                }
            }
        }
        /// <summary>
        /// Returns the text between the first opening marker and the first closing marker for the
        /// given name, or "" if either is missing or the span is empty or negative.
        /// </summary>
        private string getMemberVal(
            string allMembers, string currentMemberVariable) 
        {
            string val = "";
            if (currentMemberVariable != null &&
                currentMemberVariable != "") 
            {
                int startIdx = allMembers.IndexOf(
                    StringTable.ReadStringAt3406Len2() + 
                    currentMemberVariable + 
                    StringTable.ReadStringAt3442Len2() );
                int endIdx = allMembers.IndexOf(
                    StringTable.ReadStringAt3406Len4() + 
                    currentMemberVariable + 
                    StringTable.ReadStringAt3442Len2());
                if (startIdx > -1 && endIdx > -1)
                {
                    // The offsets add 2 to the name length, so the opening marker must add exactly
                    // two characters around the name; e.g. for "FinderRegex" (11 characters)
                    // opened at 0 and closed at 20, the value starts at 13 and is 20 - 0 - 11 - 2
                    // = 7 characters long.
                    int length = endIdx - startIdx - currentMemberVariable.Length - 2;
                    if (length > 0) 
                    {
                        val = allMembers.Substring(
                            startIdx + currentMemberVariable.Length + 2,
                            length);
                    }
                }
            }
            return val;
        }
        /// <summary>
        /// Returns one marker-wrapped segment for a tagged Label, CheckBox, RadioButton, ComboBox
        /// or TextBox, plus the segments of all child controls; untagged controls add nothing of
        /// their own.
        /// </summary>
        private string SerializeControlToString(Control itemObject)
        {
            string outVal = "";
            string tag = "";
            
            // A null Tag throws on ToString and is treated like an empty tag.
            try 
            {
                tag = itemObject.Tag.ToString();
            }
            catch 
            {
                tag = "";
            }

            if (tag != "") 
            {
                // The type checks are separate ifs, but none of these five control classes derives
                // from another, so each control adds at most one segment.
                if (itemObject is Label)
                {
                    outVal = outVal + 
                        PackageMemberValueIntoString(
                        tag,
                        itemObject.Text);
                }
                if (itemObject is CheckBox)
                {
                    CheckBox varItem = (CheckBox) itemObject;
                    // Checked.ToString() gives "True" or "False", which the loader compares
                    // upper-cased with "TRUE".
                    outVal = outVal + 
                        PackageMemberValueIntoString(
                        tag,
                        varItem.Checked.ToString());
                }
                if (itemObject is RadioButton)
                {
                    RadioButton varItem = (RadioButton) itemObject;
                    outVal = outVal + 
                        PackageMemberValueIntoString(
                        tag,
                        varItem.Checked.ToString());
                }
                if (itemObject is ComboBox)
                {
                    outVal = outVal + 
                        PackageMemberValueIntoString(
                        tag,
                        itemObject.Text);
                }
                if (itemObject is TextBox)
                {
                    outVal = outVal + 
                        PackageMemberValueIntoString(
                        tag,
                        itemObject.Text);
                }
            }
            if (itemObject.Controls.Count > 0)
            {
                foreach(Control collapseObject in itemObject.Controls)
                {
                    // A failure in one child is logged and its segment dropped, while the rest of
                    // the children are still serialized.
                    try 
                    {
                        outVal = outVal + 
                            SerializeControlToString(collapseObject);
                    }
                    catch (Exception e)
                    {
                        PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
                    }
                }
            }
            return outVal;
        }
    
        /// <summary>
        /// Places the value between an opening and a closing marker that each embed the field name,
        /// the same pair getMemberVal searches for when loading.
        /// </summary>
        private string PackageMemberValueIntoString(string fieldName, string fieldValue)
        {
            string val = StringTable.ReadStringAt3406Len2() + 
                fieldName + 
                StringTable.ReadStringAt3442Len2();
            val = val + fieldValue;
            val = val + StringTable.ReadStringAt3406Len4() + 
                fieldName + 
                StringTable.ReadStringAt3442Len2();
            return val;
        }
        #endregion

        #region HandleEvents
        private void BtnOK_Click(object sender, System.EventArgs e)
		{
            // When RuntimeMode is "2" the dialog closes without serializing or saving.
            if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode == 
                "2")
            {
                Close();
                return;
            }
            string val = SerializeScreenToString();

            // Key is connection, schema, table, column and attribute, read back from the labels
            // filled by the constructor.
            PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(
				this.labConnectionName.Text,
				this.labSchemaName.Text,
				this.labTableName.Text,
				this.labAttributeName.Text,
                this.labContextAttribute.Text,
				val);
			Close();	
	
		}

        /// <summary>
        /// Removes the entry under the same five-part key; if that throws, the error is logged and
        /// the dialog stays open.
        /// </summary>
        private void BtnDelete_Click(object sender, System.EventArgs e)
        {
            try 
            {
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(
                    this.labConnectionName.Text,
                    this.labSchemaName.Text,
                    this.labTableName.Text,
                    this.labAttributeName.Text,
                    this.labContextAttribute.Text);
                Close();	
            }
            catch (Exception er) 
            {
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(er);
            }

        }

		/// <summary>
		/// Closes without saving; also reached by Escape because button1 is the form's
		/// CancelButton.
		/// </summary>
		private void BtnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}
        #endregion

    }
}
