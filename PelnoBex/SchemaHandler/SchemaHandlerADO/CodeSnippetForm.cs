/*
 * Dialog for editing one free-text custom parameter keyed by connection, schema, table and
 * attribute name in ParamCache.GlobalWizardParams. The constructor shows the key and loads the
 * stored text into a multi-line box; OK writes the box back with AddCustomParam, Delete calls
 * DeleteCustomParam, and Cancel just closes. Schema, table and attribute sit in hidden labels so
 * the button handlers can rebuild the same key.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using PelnoBex.BaseServices;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	public class CodeSnippetForm : System.Windows.Forms.Form

    {
        #region Windows members

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Button buttDelete;
        private System.Windows.Forms.Button buttOK;
        private System.Windows.Forms.Label labConnectionName;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label labPhysicalName;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label labSchemaName;
        private System.Windows.Forms.Label labTableName;
        private System.Windows.Forms.Label labContextAttribute;
        private System.Windows.Forms.TextBox textBox1;

        #endregion
		
        #region Constructor Code
		public CodeSnippetForm(string AttributeName,
			string ConnectionName,
			string SchemaName,
			string TableName)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			this.labConnectionName.Text = ConnectionName;
		    this.labSchemaName.Text = SchemaName;
			this.labTableName.Text = TableName;
			// Shown name joins schema and table with a dot, e.g. "dbo" and "Orders" give
			// "dbo.Orders"; an empty schema shows just "Orders".
			if (SchemaName != "") 
			{
				this.labPhysicalName.Text = SchemaName + "." + TableName;
			} 
			else 
			{
				this.labPhysicalName.Text = TableName;
			}
			this.labContextAttribute.Text = AttributeName; 
            
            // Lookup uses the same four values the Save and Delete handlers later read back from
            // the labels, with an empty string as the default argument.
            string allMembers = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(
                ConnectionName,
                SchemaName,
                TableName,
                AttributeName, 
                "");
            this.textBox1.Text = allMembers;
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
            this.button1 = new System.Windows.Forms.Button();
            this.buttDelete = new System.Windows.Forms.Button();
            this.buttOK = new System.Windows.Forms.Button();
            this.labConnectionName = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.labPhysicalName = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.labSchemaName = new System.Windows.Forms.Label();
            this.labTableName = new System.Windows.Forms.Label();
            this.labContextAttribute = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.button1.Location = new System.Drawing.Point(402, 444);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(112, 23);
            this.button1.TabIndex = 24;
            this.button1.Text = "Cancel";
            this.button1.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // buttDelete
            // 
            this.buttDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttDelete.Location = new System.Drawing.Point(530, 444);
            this.buttDelete.Name = "buttDelete";
            this.buttDelete.Size = new System.Drawing.Size(112, 23);
            this.buttDelete.TabIndex = 23;
            this.buttDelete.Text = "Delete";
            this.buttDelete.Click += new System.EventHandler(this.BtnDelete_Click);
            // 
            // buttOK
            // 
            this.buttOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buttOK.Location = new System.Drawing.Point(274, 444);
            this.buttOK.Name = "buttOK";
            this.buttOK.Size = new System.Drawing.Size(112, 23);
            this.buttOK.TabIndex = 22;
            this.buttOK.Text = "OK";
            this.buttOK.Click += new System.EventHandler(this.BtnSave_Click);
            // 
            // labConnectionName
            // 
            this.labConnectionName.Location = new System.Drawing.Point(117, 9);
            this.labConnectionName.Name = "labConnectionName";
            this.labConnectionName.Size = new System.Drawing.Size(335, 24);
            this.labConnectionName.TabIndex = 30;
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(9, 9);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(96, 24);
            this.label9.TabIndex = 29;
            this.label9.Text = "Connection:";
            // 
            // labPhysicalName
            // 
            this.labPhysicalName.Location = new System.Drawing.Point(117, 33);
            this.labPhysicalName.Name = "labPhysicalName";
            this.labPhysicalName.Size = new System.Drawing.Size(335, 24);
            this.labPhysicalName.TabIndex = 27;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(9, 33);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(80, 24);
            this.label5.TabIndex = 25;
            this.label5.Text = "Table Name:";
            // 
            // labSchemaName
            // 
            this.labSchemaName.AutoSize = true;
            this.labSchemaName.Location = new System.Drawing.Point(414, 309);
            this.labSchemaName.Name = "labSchemaName";
            this.labSchemaName.Size = new System.Drawing.Size(0, 13);
            this.labSchemaName.TabIndex = 33;
            this.labSchemaName.Visible = false;
            // 
            // labTableName
            // 
            this.labTableName.AutoSize = true;
            this.labTableName.Location = new System.Drawing.Point(431, 309);
            this.labTableName.Name = "labTableName";
            this.labTableName.Size = new System.Drawing.Size(0, 13);
            this.labTableName.TabIndex = 34;
            this.labTableName.Visible = false;
            // 
            // labContextAttribute
            // 
            this.labContextAttribute.AutoSize = true;
            this.labContextAttribute.Location = new System.Drawing.Point(425, 309);
            this.labContextAttribute.Name = "labContextAttribute";
            this.labContextAttribute.Size = new System.Drawing.Size(0, 13);
            this.labContextAttribute.TabIndex = 35;
            this.labContextAttribute.Visible = false;
            // 
            // textBox1
            // 
            this.textBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                        | System.Windows.Forms.AnchorStyles.Left) 
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.textBox1.Font = new System.Drawing.Font("Courier New", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox1.Location = new System.Drawing.Point(14, 71);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.textBox1.Size = new System.Drawing.Size(628, 358);
            this.textBox1.TabIndex = 36;
            // 
            // CodeSnippetForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.button1;
            this.ClientSize = new System.Drawing.Size(654, 479);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.labContextAttribute);
            this.Controls.Add(this.labTableName);
            this.Controls.Add(this.labSchemaName);
            this.Controls.Add(this.labConnectionName);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.labPhysicalName);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.buttDelete);
            this.Controls.Add(this.buttOK);
            this.Name = "CodeSnippetForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Change management";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        /// <summary>
        /// Saves whatever is in the box, empty text included, under the key held in the labels;
        /// unlike Delete there is no catch here, so an exception from AddCustomParam is not handled
        /// in this form and Close is not reached.
        /// </summary>
        private void BtnSave_Click(object sender, System.EventArgs e)
        {
            string allMembers = this.textBox1.Text;
            PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(
                this.labConnectionName.Text,
                this.labSchemaName.Text,
                this.labTableName.Text,
                this.labContextAttribute.Text, 
                allMembers);
            Close();
        }

        /// <summary>
        /// If DeleteCustomParam throws, the error is logged and Close is skipped, so the dialog
        /// stays open.
        /// </summary>
        private void BtnDelete_Click(object sender, System.EventArgs e)
        {
            try 
            {
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(
                    this.labConnectionName.Text,
                    this.labSchemaName.Text,
                    this.labTableName.Text,
                    this.labContextAttribute.Text);
                Close();	
            }
            catch (Exception er) 
            {
                ExceptionLogger.PublishCATException(er);
            }
        }

        /// <summary>
        /// Closes without saving; button1 is also the form's CancelButton, so Escape ends up here
        /// too.
        /// </summary>
        private void BtnCancel_Click(object sender, System.EventArgs e)
        {
            Close();
        }
    }
}
