/*
 * A small connection-picker dialog that fills a drop-down from the first table of a DataSet kept
 * in the global wizard parameters. On Finish it selects the tree node whose text equals the chosen
 * name, then closes with OK.
 */
using System;
using System.Data;
using System.Windows.Forms;
using PelnoBex.BaseServices.Parameters;

namespace SchemaDialogs
{
	internal partial class ParameterPickerForm
	{
		private void InitializeComponent()
		{
			this.cboConnection = new System.Windows.Forms.ComboBox();
			this.lblTable = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnFinish = new System.Windows.Forms.Button();
			this.SuspendLayout();
			this.lblTable.Location = new System.Drawing.Point(8, 12);
			this.lblTable.Size = new System.Drawing.Size(88, 16);
			this.lblTable.Text = "Connection:";
			this.cboConnection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboConnection.Location = new System.Drawing.Point(104, 8);
			this.cboConnection.Size = new System.Drawing.Size(200, 21);
			this.btnFinish.Location = new System.Drawing.Point(152, 48);
			this.btnFinish.Size = new System.Drawing.Size(72, 23);
			this.btnFinish.Text = "Finish";
			this.btnFinish.Click += new System.EventHandler(this.btnFinish_Click);
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(232, 48);
			this.btnCancel.Size = new System.Drawing.Size(72, 23);
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			this.AcceptButton = this.btnFinish;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(312, 80);
			this.Controls.Add(this.lblTable);
			this.Controls.Add(this.cboConnection);
			this.Controls.Add(this.btnFinish);
			this.Controls.Add(this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Parameters";
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Lists the configured connections, the first one chosen
		/// </summary>
		private void loadConfiguration()
		{
			DataSet connections = (DataSet)ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
			cboConnection.Items.Clear();
			foreach (DataRow row in connections.Tables[0].Rows)
			{
				cboConnection.Items.Add(row[StringTable.ReadStringAt5338Len28()].ToString());
			}
			// With no rows the list stays empty and nothing is selected, so Finish matches no
			// node.
			if (cboConnection.Items.Count > 0)
			{
				cboConnection.SelectedIndex = 0;
			}
		}

		/// <summary>
		/// Selects the chosen connection's node in the attribute editor
		/// </summary>
		private void btnFinish_Click(object sender, EventArgs e)
		{
			// Every node is checked, so if several share the chosen text, the last one stays
			// selected.
			foreach (TreeNode node in WizardConfig.Tree.Nodes)
			{
				if (node.Text == cboConnection.Text)
				{
					WizardConfig.Tree.SelectedNode = node;
				}
			}
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			this.Close();
		}
	}
}
