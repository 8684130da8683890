/*
 * Lays out a fixed-size column-properties dialog with stacked labels at the top, a four-page tab
 * control and Save and Cancel buttons. Settings travel as one string of marker-wrapped values
 * keyed by each control's Tag. getFromUserControl walks the control tree to build that string, and
 * extractFromString walks it again to set controls from it. Save gathers the string from every
 * top-level control, hands it to the global wizard parameters and closes.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace SchemaDialogs
{
	internal partial class ColumnPropertiesForm
	{
		private void InitializeComponent()
		{
			this.cboLinkType = new System.Windows.Forms.ComboBox();
			this.lblCaption2 = new System.Windows.Forms.Label();
			this.lblCaption3 = new System.Windows.Forms.Label();
			this.lblCaption4 = new System.Windows.Forms.Label();
			this.grpOptions = new System.Windows.Forms.GroupBox();
			this.grpDynamicLen = new System.Windows.Forms.GroupBox();
			this.grpTargetMember = new System.Windows.Forms.GroupBox();
			this.txtDynamicLength = new System.Windows.Forms.TextBox();
			this.lblCaption5 = new System.Windows.Forms.Label();
			this.txtTargetMember = new System.Windows.Forms.TextBox();
			this.lblCaption6 = new System.Windows.Forms.Label();
			this.grpFinalColumn = new System.Windows.Forms.GroupBox();
			this.lblCaption7 = new System.Windows.Forms.Label();
			this.cboMeta = new System.Windows.Forms.ComboBox();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnSave = new System.Windows.Forms.Button();
			this.lblCaption = new System.Windows.Forms.Label();
			this.lblCaption8 = new System.Windows.Forms.Label();
			this.grdTestResults = new System.Windows.Forms.DataGrid();
			this.lblValue8 = new System.Windows.Forms.Label();
			this.lblCaption10 = new System.Windows.Forms.Label();
			this.lblCaption9 = new System.Windows.Forms.Label();
			this.lblValue9 = new System.Windows.Forms.Label();
			this.lblValue10 = new System.Windows.Forms.Label();
			this.txtSQL = new System.Windows.Forms.TextBox();
			this.lblCaption11 = new System.Windows.Forms.Label();
			this.lblCaption12 = new System.Windows.Forms.Label();
			this.lblCaption13 = new System.Windows.Forms.Label();
			this.textBox1 = new System.Windows.Forms.TextBox();
			this.tbPages = new System.Windows.Forms.TabControl();
			this.tabGeneral = new System.Windows.Forms.TabPage();
			this.tabLink = new System.Windows.Forms.TabPage();
			this.cboMEConnection = new System.Windows.Forms.ComboBox();
			this.lblCaption14 = new System.Windows.Forms.Label();
			this.rdoMeta = new System.Windows.Forms.RadioButton();
			this.rdoLink = new System.Windows.Forms.RadioButton();
			this.cboTableOwner = new System.Windows.Forms.ComboBox();
			this.label13 = new System.Windows.Forms.Label();
			this.label14 = new System.Windows.Forms.Label();
			this.cboFilterType = new System.Windows.Forms.ComboBox();
			this.label15 = new System.Windows.Forms.Label();
			this.comboBox1 = new System.Windows.Forms.ComboBox();
			this.comboBox2 = new System.Windows.Forms.ComboBox();
			this.label16 = new System.Windows.Forms.Label();
			this.comboBox3 = new System.Windows.Forms.ComboBox();
			this.label17 = new System.Windows.Forms.Label();
			this.textBox2 = new System.Windows.Forms.TextBox();
			this.label18 = new System.Windows.Forms.Label();
			this.comboBox4 = new System.Windows.Forms.ComboBox();
			this.label19 = new System.Windows.Forms.Label();
			this.comboBox5 = new System.Windows.Forms.ComboBox();
			this.label20 = new System.Windows.Forms.Label();
			this.comboBox6 = new System.Windows.Forms.ComboBox();
			this.label21 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.chkSortType = new System.Windows.Forms.CheckBox();
			this.chkLinearTable = new System.Windows.Forms.CheckBox();
			this.textBox3 = new System.Windows.Forms.TextBox();
			this.label22 = new System.Windows.Forms.Label();
			this.chkSaveRetrieved = new System.Windows.Forms.CheckBox();
			this.label23 = new System.Windows.Forms.Label();
			this.tabMeta = new System.Windows.Forms.TabPage();
			this.label1 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.cboTableProperty = new System.Windows.Forms.ComboBox();
			this.cboMEProc = new System.Windows.Forms.ComboBox();
			this.textBox4 = new System.Windows.Forms.TextBox();
			this.button1 = new System.Windows.Forms.Button();
			this.button2 = new System.Windows.Forms.Button();
			this.tabSource = new System.Windows.Forms.TabPage();
			this.label12 = new System.Windows.Forms.Label();
			this.comboBox7 = new System.Windows.Forms.ComboBox();
			this.label24 = new System.Windows.Forms.Label();
			this.cboARSchema = new System.Windows.Forms.ComboBox();
			this.label25 = new System.Windows.Forms.Label();
			this.comboBox8 = new System.Windows.Forms.ComboBox();
			this.label26 = new System.Windows.Forms.Label();
			this.label27 = new System.Windows.Forms.Label();
			this.comboBox9 = new System.Windows.Forms.ComboBox();
			this.button3 = new System.Windows.Forms.Button();
			this.button4 = new System.Windows.Forms.Button();
			this.label28 = new System.Windows.Forms.Label();
			this.textBox5 = new System.Windows.Forms.TextBox();
			this.button5 = new System.Windows.Forms.Button();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.textBox6 = new System.Windows.Forms.TextBox();
			this.label29 = new System.Windows.Forms.Label();
			this.textBox7 = new System.Windows.Forms.TextBox();
			this.label30 = new System.Windows.Forms.Label();
			this.comboBox10 = new System.Windows.Forms.ComboBox();
			this.label31 = new System.Windows.Forms.Label();
			this.SuspendLayout();
			this.tabGeneral.Text = "General";
			this.tbPages.Controls.Add(this.tabGeneral);
			this.tabLink.Text = "Link";
			this.tbPages.Controls.Add(this.tabLink);
			this.tabMeta.Text = "Meta";
			this.tbPages.Controls.Add(this.tabMeta);
			this.tabSource.Text = "Source";
			this.tbPages.Controls.Add(this.tabSource);
			this.lblCaption.Location = new System.Drawing.Point(8, 8);
			this.lblCaption.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblCaption);
			this.lblCaption8.Location = new System.Drawing.Point(8, 26);
			this.lblCaption8.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblCaption8);
			this.lblCaption9.Location = new System.Drawing.Point(8, 44);
			this.lblCaption9.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblCaption9);
			this.lblCaption10.Location = new System.Drawing.Point(8, 62);
			this.lblCaption10.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblCaption10);
			this.lblValue8.Location = new System.Drawing.Point(8, 80);
			this.lblValue8.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblValue8);
			this.lblValue9.Location = new System.Drawing.Point(8, 98);
			this.lblValue9.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblValue9);
			this.lblValue10.Location = new System.Drawing.Point(8, 116);
			this.lblValue10.Size = new System.Drawing.Size(440, 16);
			this.Controls.Add(this.lblValue10);
			this.tbPages.Location = new System.Drawing.Point(8, 134);
			this.tbPages.Size = new System.Drawing.Size(440, 320);
			this.Controls.Add(this.tbPages);
			this.cboLinkType.Location = new System.Drawing.Point(8, 8);
			this.cboLinkType.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.cboLinkType);
			this.lblCaption2.Location = new System.Drawing.Point(224, 8);
			this.lblCaption2.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption2);
			this.lblCaption3.Location = new System.Drawing.Point(8, 32);
			this.lblCaption3.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption3);
			this.lblCaption4.Location = new System.Drawing.Point(224, 32);
			this.lblCaption4.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption4);
			this.grpOptions.Location = new System.Drawing.Point(8, 56);
			this.grpOptions.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.grpOptions);
			this.grpDynamicLen.Location = new System.Drawing.Point(224, 56);
			this.grpDynamicLen.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.grpDynamicLen);
			this.grpTargetMember.Location = new System.Drawing.Point(8, 80);
			this.grpTargetMember.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.grpTargetMember);
			this.txtDynamicLength.Location = new System.Drawing.Point(224, 80);
			this.txtDynamicLength.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.txtDynamicLength);
			this.lblCaption5.Location = new System.Drawing.Point(8, 104);
			this.lblCaption5.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption5);
			this.txtTargetMember.Location = new System.Drawing.Point(224, 104);
			this.txtTargetMember.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.txtTargetMember);
			this.lblCaption6.Location = new System.Drawing.Point(8, 128);
			this.lblCaption6.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption6);
			this.grpFinalColumn.Location = new System.Drawing.Point(224, 128);
			this.grpFinalColumn.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.grpFinalColumn);
			this.lblCaption7.Location = new System.Drawing.Point(8, 152);
			this.lblCaption7.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption7);
			this.cboMeta.Location = new System.Drawing.Point(224, 152);
			this.cboMeta.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.cboMeta);
			this.grdTestResults.Location = new System.Drawing.Point(8, 176);
			this.grdTestResults.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.grdTestResults);
			this.txtSQL.Location = new System.Drawing.Point(224, 176);
			this.txtSQL.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.txtSQL);
			this.lblCaption11.Location = new System.Drawing.Point(8, 200);
			this.lblCaption11.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption11);
			this.lblCaption12.Location = new System.Drawing.Point(224, 200);
			this.lblCaption12.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption12);
			this.lblCaption13.Location = new System.Drawing.Point(8, 224);
			this.lblCaption13.Size = new System.Drawing.Size(200, 21);
			this.tabGeneral.Controls.Add(this.lblCaption13);
			this.textBox1.Location = new System.Drawing.Point(224, 224);
			this.textBox1.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.textBox1);
			this.cboMEConnection.Location = new System.Drawing.Point(8, 8);
			this.cboMEConnection.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.cboMEConnection);
			this.lblCaption14.Location = new System.Drawing.Point(224, 8);
			this.lblCaption14.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.lblCaption14);
			this.rdoMeta.Location = new System.Drawing.Point(8, 32);
			this.rdoMeta.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.rdoMeta);
			this.rdoLink.Location = new System.Drawing.Point(224, 32);
			this.rdoLink.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.rdoLink);
			this.cboTableOwner.Location = new System.Drawing.Point(8, 56);
			this.cboTableOwner.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.cboTableOwner);
			this.label13.Location = new System.Drawing.Point(224, 56);
			this.label13.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label13);
			this.label14.Location = new System.Drawing.Point(8, 80);
			this.label14.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label14);
			this.cboFilterType.Location = new System.Drawing.Point(224, 80);
			this.cboFilterType.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.cboFilterType);
			this.label15.Location = new System.Drawing.Point(8, 104);
			this.label15.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label15);
			this.comboBox1.Location = new System.Drawing.Point(224, 104);
			this.comboBox1.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.comboBox1);
			this.comboBox2.Location = new System.Drawing.Point(8, 128);
			this.comboBox2.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.comboBox2);
			this.label16.Location = new System.Drawing.Point(224, 128);
			this.label16.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label16);
			this.comboBox3.Location = new System.Drawing.Point(8, 152);
			this.comboBox3.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.comboBox3);
			this.label17.Location = new System.Drawing.Point(224, 152);
			this.label17.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label17);
			this.textBox2.Location = new System.Drawing.Point(8, 176);
			this.textBox2.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.textBox2);
			this.label18.Location = new System.Drawing.Point(224, 176);
			this.label18.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label18);
			this.comboBox4.Location = new System.Drawing.Point(8, 200);
			this.comboBox4.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.comboBox4);
			this.label19.Location = new System.Drawing.Point(224, 200);
			this.label19.Size = new System.Drawing.Size(200, 21);
			this.tabLink.Controls.Add(this.label19);
			this.comboBox5.Location = new System.Drawing.Point(8, 224);
			this.comboBox5.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.comboBox5);
			this.label20.Location = new System.Drawing.Point(224, 224);
			this.label20.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label20);
			this.comboBox6.Location = new System.Drawing.Point(8, 8);
			this.comboBox6.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.comboBox6);
			this.label21.Location = new System.Drawing.Point(224, 8);
			this.label21.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label21);
			this.groupBox1.Location = new System.Drawing.Point(8, 32);
			this.groupBox1.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.groupBox1);
			this.chkSortType.Location = new System.Drawing.Point(224, 32);
			this.chkSortType.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.chkSortType);
			this.chkLinearTable.Location = new System.Drawing.Point(8, 56);
			this.chkLinearTable.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.chkLinearTable);
			this.textBox3.Location = new System.Drawing.Point(224, 56);
			this.textBox3.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.textBox3);
			this.label22.Location = new System.Drawing.Point(8, 80);
			this.label22.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label22);
			this.chkSaveRetrieved.Location = new System.Drawing.Point(224, 80);
			this.chkSaveRetrieved.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.chkSaveRetrieved);
			this.label23.Location = new System.Drawing.Point(8, 104);
			this.label23.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label23);
			this.label1.Location = new System.Drawing.Point(224, 104);
			this.label1.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label1);
			this.label9.Location = new System.Drawing.Point(8, 128);
			this.label9.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label9);
			this.cboTableProperty.Location = new System.Drawing.Point(224, 128);
			this.cboTableProperty.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.cboTableProperty);
			this.cboMEProc.Location = new System.Drawing.Point(8, 152);
			this.cboMEProc.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.cboMEProc);
			this.textBox4.Location = new System.Drawing.Point(224, 152);
			this.textBox4.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.textBox4);
			this.button1.Location = new System.Drawing.Point(8, 176);
			this.button1.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.button1);
			this.button2.Location = new System.Drawing.Point(224, 176);
			this.button2.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.button2);
			this.label12.Location = new System.Drawing.Point(8, 200);
			this.label12.Size = new System.Drawing.Size(200, 21);
			this.tabMeta.Controls.Add(this.label12);
			this.comboBox7.Location = new System.Drawing.Point(224, 200);
			this.comboBox7.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.comboBox7);
			this.label24.Location = new System.Drawing.Point(8, 224);
			this.label24.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label24);
			this.cboARSchema.Location = new System.Drawing.Point(224, 224);
			this.cboARSchema.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.cboARSchema);
			this.label25.Location = new System.Drawing.Point(8, 8);
			this.label25.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label25);
			this.comboBox8.Location = new System.Drawing.Point(224, 8);
			this.comboBox8.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.comboBox8);
			this.label26.Location = new System.Drawing.Point(8, 32);
			this.label26.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label26);
			this.label27.Location = new System.Drawing.Point(224, 32);
			this.label27.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label27);
			this.comboBox9.Location = new System.Drawing.Point(8, 56);
			this.comboBox9.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.comboBox9);
			this.button3.Location = new System.Drawing.Point(224, 56);
			this.button3.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.button3);
			this.button4.Location = new System.Drawing.Point(8, 80);
			this.button4.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.button4);
			this.label28.Location = new System.Drawing.Point(224, 80);
			this.label28.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label28);
			this.textBox5.Location = new System.Drawing.Point(8, 104);
			this.textBox5.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.textBox5);
			this.button5.Location = new System.Drawing.Point(224, 104);
			this.button5.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.button5);
			this.groupBox2.Location = new System.Drawing.Point(8, 128);
			this.groupBox2.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.groupBox2);
			this.textBox6.Location = new System.Drawing.Point(224, 128);
			this.textBox6.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.textBox6);
			this.label29.Location = new System.Drawing.Point(8, 152);
			this.label29.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label29);
			this.textBox7.Location = new System.Drawing.Point(224, 152);
			this.textBox7.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.textBox7);
			this.label30.Location = new System.Drawing.Point(8, 176);
			this.label30.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label30);
			this.comboBox10.Location = new System.Drawing.Point(224, 176);
			this.comboBox10.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.comboBox10);
			this.label31.Location = new System.Drawing.Point(8, 200);
			this.label31.Size = new System.Drawing.Size(200, 21);
			this.tabSource.Controls.Add(this.label31);
			this.procList = new System.Collections.ArrayList();
			this.colList = new System.Collections.ArrayList();
			this.btnSave.Location = new System.Drawing.Point(296, 480);
			this.btnSave.Size = new System.Drawing.Size(72, 23);
			this.btnSave.Text = "Save";
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(376, 480);
			this.btnCancel.Size = new System.Drawing.Size(72, 23);
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.btnCancel);
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(456, 512);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Column Properties";
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Chooses the first entry of each list that has none chosen
		/// </summary>
		private void initializeControls()
		{
			// Only a list with no selection and at least one item is changed, so an empty list
			// keeps SelectedIndex -1.
			foreach (ComboBox combo in new ComboBox[] { cboLinkType, cboMeta, cboMEConnection, cboARSchema, cboTableOwner, cboFilterType })
			{
				if (combo.SelectedIndex < 0 && combo.Items.Count > 0)
				{
					combo.SelectedIndex = 0;
				}
			}
		}

		/// <summary>
		/// The text between the key's start and end elements, "" when absent
		/// </summary>
		private string extractFromString(string OptionsString, string Key)
		{
			string varSettingData = "";
			if (Key != null && Key != "")
			{
				// IndexOf finds only the first opening and closing marker, so a repeated key is
				// read from its first pair.
				int Start = OptionsString.IndexOf(StringTable.ReadStringAt3406Len2() + Key + StringTable.ReadStringAt3442Len2());
				int End = OptionsString.IndexOf(StringTable.ReadStringAt3406Len4() + Key + StringTable.ReadStringAt3442Len2());
				if (Start > -1 && End > -1)
				{
					// The value starts Key.Length + 2 past Start. For Start 10, End 20 and key
					// "ab", len is 6 and the read starts at 14.
					int len = End - Start - Key.Length - 2;
					if (len > 0)
						varSettingData = OptionsString.Substring(Start + Key.Length + 2, len);
				}
			}
			return varSettingData;
		}

		/// <summary>
		/// Sets a tagged control, then its children, from the saved string
		/// </summary>
		private void extractFromString(string OptionsString, Control t)
		{
			// An untagged control is skipped, but its children are still visited.
			if (t.Tag != null && t.Tag is string && t.Tag.ToString() != "")
			{
				string dataFromFile = extractFromString(OptionsString, t.Tag.ToString());
				if (dataFromFile != "")
				{
					if (t is TextBox || t is Label)
						t.Text = dataFromFile;
					else if (t is RadioButton)
						((RadioButton)t).Checked = dataFromFile.ToUpper() == StringTable.ReadStringAt18106Len8();
					else if (t is CheckBox)
						((CheckBox)t).Checked = dataFromFile.ToUpper() == StringTable.ReadStringAt18106Len8();
					else if (t is ComboBox)
						((ComboBox)t).SelectedIndex = ((ComboBox)t).Items.IndexOf(dataFromFile);
				}
			}
			foreach (Control child in t.Controls)
				extractFromString(OptionsString, child);
		}

		/// <summary>
		/// Emits a parent's value before its children's. Controls of other types add only their
		/// children's values.
		/// </summary>
		private string getFromUserControl(Control t)
		{
			string ReturnData = "";
			if (t.Tag is string && t.Tag.ToString() != "")
			{
				string value = null;
				if (t is CheckBox)
					value = ((CheckBox)t).Checked.ToString();
				else if (t is RadioButton)
					value = ((RadioButton)t).Checked.ToString();
				else if (t is Label || t is ComboBox || t is TextBox)
					value = t.Text;
				if (value != null)
					ReturnData += StringTable.ReadStringAt3406Len2() + t.Tag + StringTable.ReadStringAt3442Len2() + value
						+ StringTable.ReadStringAt3406Len4() + t.Tag + StringTable.ReadStringAt3442Len2();
			}
			foreach (Control child in t.Controls)
				ReturnData += getFromUserControl(child);
			return ReturnData;
		}

		/// <summary>
		/// Saves the tagged controls under the column and attribute, then closes
		/// </summary>
		private void btnSave_Click(object sender, System.EventArgs e)
		{
			string settingToWrite = "";
			foreach (Control t in Controls)
				settingToWrite += getFromUserControl(t);
			PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(lblValue8.Text, lblValue9.Text, lblValue10.Text, lblCaption8.Text, lblCaption.Text, settingToWrite);
			Close();
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}
	}
}
