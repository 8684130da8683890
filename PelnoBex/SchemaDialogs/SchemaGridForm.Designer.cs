using System;
using System.Data;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.SchemaHandler.SchemaHandlerADO;

namespace SchemaDialogs
{
	internal partial class SchemaGridForm
	{
		private void InitializeComponent()
		{
			this.gridConns = new System.Windows.Forms.DataGrid();
			this.buttExtract = new System.Windows.Forms.Button();
			this.buttClose = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.gridConns)).BeginInit();
			this.SuspendLayout();
			this.gridConns.DataMember = "";
			this.gridConns.Location = new System.Drawing.Point(8, 8);
			this.gridConns.Size = new System.Drawing.Size(480, 240);
			this.buttExtract.Location = new System.Drawing.Point(328, 256);
			this.buttExtract.Size = new System.Drawing.Size(75, 23);
			this.buttExtract.Text = "Extract";
			this.buttExtract.Click += new System.EventHandler(this.buttExtract_Click);
			this.buttClose.Location = new System.Drawing.Point(413, 256);
			this.buttClose.Size = new System.Drawing.Size(75, 23);
			this.buttClose.Text = "Close";
			this.buttClose.Click += new System.EventHandler(this.buttClose_Click);
			this.ClientSize = new System.Drawing.Size(496, 288);
			this.Controls.Add(this.gridConns);
			this.Controls.Add(this.buttExtract);
			this.Controls.Add(this.buttClose);
			this.Text = "Schema";
			((System.ComponentModel.ISupportInitialize)(this.gridConns)).EndInit();
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Reads the schema of the connection in the grid's current row
		/// </summary>
		private void buttExtract_Click(object sender, EventArgs e)
		{
			DataSet connections = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
			if (gridConns.CurrentRowIndex > -1 && gridConns.CurrentRowIndex < connections.Tables[0].Rows.Count)
			{
				SchemaCache.ADOSchemaReader.LoadSchemaFromRow(connections.Tables[0].Rows[gridConns.CurrentRowIndex], true, true);
			}
		}

		private void buttClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}
	}
}
