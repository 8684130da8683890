/*
 * Shows one ADO relationship's connection, table and relationship names and lets the user edit its
 * list and processing options on two tabs, storing them in the global wizard parameter cache under
 * connection, schema, table, relationship and attribute name. Each editable control's Tag string
 * is its key: the constructor reads saved text from the cache, or from RelationshipDomain, and
 * ApplyXmlToControl with GetTagValue pushes each tagged value into its control. Save runs
 * ValidateInput, which may link state parameters through UpdateStateParameters, then BuildParamXml
 * walks the controls through RenderControlXml and WrapInTag and stores the result. Reset deletes
 * the entry and, if state linking is checked, removes the linked state parameters. Reading works
 * only because WrapInTag and GetTagValue build the same markers.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.TextManipulation;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	public class frmRelationship : global::System.Windows.Forms.Form
	{
		#region Form Members
		/// <summary>
		/// Set once in the constructor; supplies the foreign-key table name for the default display
		/// name and the column pairs used by UpdateStateParameters.
		/// </summary>
		private ADORelationship relationship; // ADO relationship object
		private System.Windows.Forms.Label lblConnectionName;
		private System.Windows.Forms.Label lblConnectionCaption;
		private System.Windows.Forms.Label lblRelationshipName;
		private System.Windows.Forms.Label lblTableFullName;
		private System.Windows.Forms.Label lblRelationshipCaption;
		private System.Windows.Forms.Label lblTableCaption;
		private System.Windows.Forms.Button btnReset;
		private System.Windows.Forms.Button btnSave;
		/// <summary>
		/// The three hidden labels carry schema, table and attribute name, so Save and Reset can
		/// rebuild the cache key from control text alone.
		/// </summary>
		private System.Windows.Forms.Label lblTableName;
		private System.Windows.Forms.Label lblSchemaName;
		private System.Windows.Forms.Label lblAttributeName;
		private System.Windows.Forms.TabControl tabRelationship;
		private System.Windows.Forms.TabPage tabPageProcessing;
		private System.Windows.Forms.TabPage tabPageList;
		private System.Windows.Forms.GroupBox grpOptions;
		private System.Windows.Forms.CheckBox chkMainOption;
		private System.Windows.Forms.CheckBox chkSecondOption;
		private System.Windows.Forms.CheckBox chkFirstOption;
		private System.Windows.Forms.TextBox txtSecondValue;
		private System.Windows.Forms.Label lblSecondValue;
		private System.Windows.Forms.TextBox txtFirstValue;
		private System.Windows.Forms.Label lblFirstValue;
		private System.Windows.Forms.ComboBox cboProcessingType;
		private System.Windows.Forms.Label lblProcessingType;
		private System.Windows.Forms.Label lblListType;
		private System.Windows.Forms.ComboBox cboListType;
		private System.Windows.Forms.CheckBox chkChoiceOption;
		private System.Windows.Forms.TextBox txtDisplayName;
		private System.Windows.Forms.Label lblDisplayName;
		private System.Windows.Forms.CheckBox chkLinkState;
		private System.Windows.Forms.Button btnCancel;
		private System.ComponentModel.Container components = null;
		#endregion

		#region Constructor
		/// <summary>
		/// The labels are filled before the cache lookup because the lookup reads
		/// lblAttributeName.Text, and Save and Reset later build the same key from these label
		/// texts.
		/// </summary>
		public frmRelationship(string RelationshipName, string AttributeName, string ConnectionName, string SchemaName, string TableName, ADORelationship Relationship)
		{
			
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			lblConnectionName.Text = ConnectionName;
			lblSchemaName.Text = SchemaName;
			lblTableName.Text = TableName;
			// An empty schema shows the bare table name; otherwise schema and table are joined
			// with a separator from the string table, the same join UpdateStateParameters uses for
			// the state source table.
			if (SchemaName != "")
			{
				lblTableFullName.Text = SchemaName + StringTable.ReadStringAt272Len2() + TableName;
			}
			else
			{
				lblTableFullName.Text = TableName;
			}
			lblRelationshipName.Text = RelationshipName;
			lblAttributeName.Text = AttributeName;
			relationship = Relationship;
			
			// Keyed by the same five parts that btnSave_Click passes to AddCustomParam, so a saved
			// entry is found again when the dialog reopens.
			string paramXml = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, SchemaName, TableName, RelationshipName, lblAttributeName.Text);
			
			// An empty cache entry falls back to defaults rendered from the relationship itself,
			// so the defaults branch below is reached only if that rendering is also empty.
			if (paramXml == "")
			{
				RelationshipDomain relationshipDomain = new RelationshipDomain(Relationship);
				paramXml = relationshipDomain.RenderXML();
			}
			
			// Saved XML takes precedence; the hard-coded defaults below are used only when neither
			// the cache nor RelationshipDomain produced any XML.
			if (paramXml != null && paramXml != "")
			{
				// Only the form's top-level controls are visited here; ApplyXmlToControl descends
				// into their children itself.
				for(int i = 0; i < this.Controls.Count; i ++)
				{
					ApplyXmlToControl(paramXml,this.Controls[i]);
				}
			}
			else
			{
				// The default processing type is the second item added to cboProcessingType in
				// InitializeComponent, read from the same string-table call.
				cboProcessingType.Text = StringTable.ReadStringAt37016Len8();
				txtFirstValue.Text = StringTable.ReadStringAt1314Len12();
				txtSecondValue.Text = StringTable.ReadStringAt40Len10();
				chkMainOption.Checked = true;
				chkSecondOption.Checked = true;
				chkFirstOption.Checked = true;
				// The default display name is the foreign-key table name split by
				// TextManipulator.CamelCaseSplit.
				txtDisplayName.Text = TextManipulator.CamelCaseSplit(Relationship.FKTableName);
				chkLinkState.Checked = false;
				// SelectedIndex moves from -1 to 0 here, which raises
				// cboListType_SelectedIndexChanged and sets chkLinkState.Enabled as well.
				cboListType.SelectedIndex = 0;
				// SelectedIndex was just set to 0, so SelectedItem is the first list-type item and
				// these two lines compare it with that same string.
				chkChoiceOption.Enabled = cboListType.SelectedItem.ToString() == StringTable.ReadStringAt36368Len24();
				chkChoiceOption.Checked = cboListType.SelectedItem.ToString() == StringTable.ReadStringAt36368Len24();

			}
		}
		#endregion
		#region Dispose
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.lblConnectionName = new System.Windows.Forms.Label();
			this.lblConnectionCaption = new System.Windows.Forms.Label();
			this.lblRelationshipName = new System.Windows.Forms.Label();
			this.lblTableFullName = new System.Windows.Forms.Label();
			this.lblRelationshipCaption = new System.Windows.Forms.Label();
			this.lblTableCaption = new System.Windows.Forms.Label();
			this.btnReset = new System.Windows.Forms.Button();
			this.btnSave = new System.Windows.Forms.Button();
			this.lblTableName = new System.Windows.Forms.Label();
			this.lblSchemaName = new System.Windows.Forms.Label();
			this.lblAttributeName = new System.Windows.Forms.Label();
			this.tabRelationship = new System.Windows.Forms.TabControl();
			this.tabPageList = new System.Windows.Forms.TabPage();
			this.chkLinkState = new System.Windows.Forms.CheckBox();
			this.txtDisplayName = new System.Windows.Forms.TextBox();
			this.lblDisplayName = new System.Windows.Forms.Label();
			this.chkChoiceOption = new System.Windows.Forms.CheckBox();
			this.cboListType = new System.Windows.Forms.ComboBox();
			this.lblListType = new System.Windows.Forms.Label();
			this.tabPageProcessing = new System.Windows.Forms.TabPage();
			this.grpOptions = new System.Windows.Forms.GroupBox();
			this.chkMainOption = new System.Windows.Forms.CheckBox();
			this.chkSecondOption = new System.Windows.Forms.CheckBox();
			this.chkFirstOption = new System.Windows.Forms.CheckBox();
			this.txtSecondValue = new System.Windows.Forms.TextBox();
			this.lblSecondValue = new System.Windows.Forms.Label();
			this.txtFirstValue = new System.Windows.Forms.TextBox();
			this.lblFirstValue = new System.Windows.Forms.Label();
			this.cboProcessingType = new System.Windows.Forms.ComboBox();
			this.lblProcessingType = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.tabRelationship.SuspendLayout();
			this.tabPageList.SuspendLayout();
			this.tabPageProcessing.SuspendLayout();
			this.grpOptions.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblConnectionName
			// 
			this.lblConnectionName.Location = new System.Drawing.Point(144, 16);
			this.lblConnectionName.Name = StringTable.ReadStringAt5332Len34();
			this.lblConnectionName.Size = new System.Drawing.Size(432, 24);
			this.lblConnectionName.TabIndex = 20;
			// 
			// lblConnectionCaption
			// 
			this.lblConnectionCaption.Location = new System.Drawing.Point(16, 16);
			this.lblConnectionCaption.Name = StringTable.ReadStringAt5332Len42();
			this.lblConnectionCaption.Size = new System.Drawing.Size(96, 24);
			this.lblConnectionCaption.TabIndex = 19;
			this.lblConnectionCaption.Text = StringTable.ReadStringAt4234Len30();
			// 
			// lblRelationshipName
			// 
			this.lblRelationshipName.Location = new System.Drawing.Point(144, 80);
			this.lblRelationshipName.Name = StringTable.ReadStringAt18272Len38();
			this.lblRelationshipName.Size = new System.Drawing.Size(432, 16);
			this.lblRelationshipName.TabIndex = 18;
			// 
			// lblTableFullName
			// 
			this.lblTableFullName.Location = new System.Drawing.Point(144, 48);
			this.lblTableFullName.Name = StringTable.ReadStringAt3712Len32();
			this.lblTableFullName.Size = new System.Drawing.Size(432, 24);
			this.lblTableFullName.TabIndex = 17;
			// 
			// lblRelationshipCaption
			// 
			this.lblRelationshipCaption.Location = new System.Drawing.Point(16, 80);
			this.lblRelationshipCaption.Name = StringTable.ReadStringAt17632Len38();
			this.lblRelationshipCaption.Size = new System.Drawing.Size(104, 16);
			this.lblRelationshipCaption.TabIndex = 16;
			this.lblRelationshipCaption.Text = StringTable.ReadStringAt8862Len34();
			// 
			// lblTableCaption
			// 
			this.lblTableCaption.Location = new System.Drawing.Point(16, 48);
			this.lblTableCaption.Name = StringTable.ReadStringAt3114Len24();
			this.lblTableCaption.Size = new System.Drawing.Size(80, 24);
			this.lblTableCaption.TabIndex = 15;
			this.lblTableCaption.Text = StringTable.ReadStringAt336Len10();
			// 
			// btnReset
			// 
			this.btnReset.Location = new System.Drawing.Point(280, 376);
			this.btnReset.Name = StringTable.ReadStringAt6454Len18();
			this.btnReset.Size = new System.Drawing.Size(112, 24);
			this.btnReset.TabIndex = 30;
			this.btnReset.Text = StringTable.ReadStringAt8280Len12();
			this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
			// 
			// btnSave
			// 
			this.btnSave.Location = new System.Drawing.Point(8, 376);
			this.btnSave.Name = StringTable.ReadStringAt12536Len10();
			this.btnSave.Size = new System.Drawing.Size(112, 24);
			this.btnSave.TabIndex = 29;
			this.btnSave.Text = StringTable.ReadStringAt8680Len4();
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// lblTableName
			// 
			this.lblTableName.Location = new System.Drawing.Point(320, 360);
			this.lblTableName.Name = StringTable.ReadStringAt1980Len24();
			this.lblTableName.Size = new System.Drawing.Size(40, 24);
			this.lblTableName.TabIndex = 32;
			this.lblTableName.Visible = false;
			// 
			// lblSchemaName
			// 
			this.lblSchemaName.Location = new System.Drawing.Point(280, 368);
			this.lblSchemaName.Name = StringTable.ReadStringAt2632Len26();
			this.lblSchemaName.Size = new System.Drawing.Size(24, 16);
			this.lblSchemaName.TabIndex = 31;
			this.lblSchemaName.Visible = false;
			// 
			// lblAttributeName
			// 
			this.lblAttributeName.Location = new System.Drawing.Point(392, 360);
			this.lblAttributeName.Name = StringTable.ReadStringAt1334Len32();
			this.lblAttributeName.Size = new System.Drawing.Size(40, 24);
			this.lblAttributeName.TabIndex = 33;
			this.lblAttributeName.Visible = false;
			// 
			// tabRelationship
			// 
			this.tabRelationship.Controls.Add(this.tabPageList);
			this.tabRelationship.Controls.Add(this.tabPageProcessing);
			this.tabRelationship.Location = new System.Drawing.Point(16, 112);
			this.tabRelationship.Name = StringTable.ReadStringAt28286Len22();
			this.tabRelationship.SelectedIndex = 0;
			this.tabRelationship.Size = new System.Drawing.Size(584, 256);
			this.tabRelationship.TabIndex = 34;
			// 
			// tabPageList
			// 
			this.tabPageList.Controls.Add(this.chkLinkState);
			this.tabPageList.Controls.Add(this.txtDisplayName);
			this.tabPageList.Controls.Add(this.lblDisplayName);
			this.tabPageList.Controls.Add(this.chkChoiceOption);
			this.tabPageList.Controls.Add(this.cboListType);
			this.tabPageList.Controls.Add(this.lblListType);
			this.tabPageList.Location = new System.Drawing.Point(4, 22);
			this.tabPageList.Name = StringTable.ReadStringAt20500Len16();
			this.tabPageList.Size = new System.Drawing.Size(576, 230);
			this.tabPageList.TabIndex = 1;
			this.tabPageList.Text = StringTable.ReadStringAt8414Len24();
			this.tabPageList.UseVisualStyleBackColor = true;
			// 
			// chkLinkState
			// 
			this.chkLinkState.Enabled = false;
			this.chkLinkState.Location = new System.Drawing.Point(136, 128);
			this.chkLinkState.Name = StringTable.ReadStringAt15682Len68();
			this.chkLinkState.Size = new System.Drawing.Size(360, 16);
			this.chkLinkState.TabIndex = 44;
			this.chkLinkState.Tag = StringTable.ReadStringAt14150Len62();
			this.chkLinkState.Text = StringTable.ReadStringAt6500Len76();
			// 
			// txtDisplayName
			// 
			this.txtDisplayName.Location = new System.Drawing.Point(136, 88);
			this.txtDisplayName.Name = StringTable.ReadStringAt4634Len56();
			this.txtDisplayName.Size = new System.Drawing.Size(432, 20);
			this.txtDisplayName.TabIndex = 43;
			this.txtDisplayName.Tag = StringTable.ReadStringAt4640Len50();
			// 
			// lblDisplayName
			// 
			this.lblDisplayName.Location = new System.Drawing.Point(8, 88);
			this.lblDisplayName.Name = StringTable.ReadStringAt452Len12();
			this.lblDisplayName.Size = new System.Drawing.Size(112, 16);
			this.lblDisplayName.TabIndex = 42;
			this.lblDisplayName.Text = StringTable.ReadStringAt3644Len30();
			// 
			// chkChoiceOption
			// 
			this.chkChoiceOption.Location = new System.Drawing.Point(136, 56);
			this.chkChoiceOption.Name = StringTable.ReadStringAt11212Len30();
			this.chkChoiceOption.Size = new System.Drawing.Size(232, 16);
			this.chkChoiceOption.TabIndex = 2;
			this.chkChoiceOption.Tag = StringTable.ReadStringAt38456Len48();
			this.chkChoiceOption.Text = StringTable.ReadStringAt18030Len42();
			// 
			// cboListType
			// 
			this.cboListType.Items.AddRange(new object[] {
														 StringTable.ReadStringAt36368Len24(),
														 StringTable.ReadStringAt1522Len22(),
														 StringTable.ReadStringAt11468Len20()});
			this.cboListType.Location = new System.Drawing.Point(136, 16);
			this.cboListType.Name = StringTable.ReadStringAt860Len36();
			this.cboListType.Size = new System.Drawing.Size(208, 21);
			this.cboListType.TabIndex = 1;
			this.cboListType.Tag = StringTable.ReadStringAt15280Len54();
			this.cboListType.SelectedIndexChanged += new System.EventHandler(this.cboListType_SelectedIndexChanged);
			// 
			// lblListType
			// 
			this.lblListType.Location = new System.Drawing.Point(8, 16);
			this.lblListType.Name = StringTable.ReadStringAt40526Len36();
			this.lblListType.Size = new System.Drawing.Size(128, 24);
			this.lblListType.TabIndex = 0;
			this.lblListType.Text = StringTable.ReadStringAt7804Len36();
			// 
			// tabPageProcessing
			// 
			this.tabPageProcessing.Controls.Add(this.grpOptions);
			this.tabPageProcessing.Controls.Add(this.txtSecondValue);
			this.tabPageProcessing.Controls.Add(this.lblSecondValue);
			this.tabPageProcessing.Controls.Add(this.txtFirstValue);
			this.tabPageProcessing.Controls.Add(this.lblFirstValue);
			this.tabPageProcessing.Controls.Add(this.cboProcessingType);
			this.tabPageProcessing.Controls.Add(this.lblProcessingType);
			this.tabPageProcessing.Location = new System.Drawing.Point(4, 22);
			this.tabPageProcessing.Name = StringTable.ReadStringAt15368Len16();
			this.tabPageProcessing.Size = new System.Drawing.Size(576, 230);
			this.tabPageProcessing.TabIndex = 0;
			this.tabPageProcessing.Text = StringTable.ReadStringAt39014Len14();
			this.tabPageProcessing.UseVisualStyleBackColor = true;
			// 
			// grpOptions
			// 
			this.grpOptions.Controls.Add(this.chkMainOption);
			this.grpOptions.Controls.Add(this.chkSecondOption);
			this.grpOptions.Controls.Add(this.chkFirstOption);
			this.grpOptions.Location = new System.Drawing.Point(136, 112);
			this.grpOptions.Name = StringTable.ReadStringAt39276Len42();
			this.grpOptions.Size = new System.Drawing.Size(432, 96);
			this.grpOptions.TabIndex = 44;
			this.grpOptions.TabStop = false;
			this.grpOptions.Text = StringTable.ReadStringAt38614Len38();
			// 
			// chkMainOption
			// 
			this.chkMainOption.Location = new System.Drawing.Point(8, 16);
			this.chkMainOption.Name = StringTable.ReadStringAt38002Len42();
			this.chkMainOption.Size = new System.Drawing.Size(312, 24);
			this.chkMainOption.TabIndex = 39;
			this.chkMainOption.Tag = StringTable.ReadStringAt16736Len36();
			this.chkMainOption.Text = StringTable.ReadStringAt37344Len54();
			// 
			// chkSecondOption
			// 
			this.chkSecondOption.Enabled = false;
			this.chkSecondOption.Location = new System.Drawing.Point(24, 64);
			this.chkSecondOption.Name = StringTable.ReadStringAt36476Len60();
			this.chkSecondOption.Size = new System.Drawing.Size(320, 24);
			this.chkSecondOption.TabIndex = 38;
			this.chkSecondOption.Tag = StringTable.ReadStringAt36482Len54();
			this.chkSecondOption.Text = StringTable.ReadStringAt1414Len100();
			// 
			// chkFirstOption
			// 
			this.chkFirstOption.Enabled = false;
			this.chkFirstOption.Location = new System.Drawing.Point(24, 40);
			this.chkFirstOption.Name = StringTable.ReadStringAt39886Len60();
			this.chkFirstOption.Size = new System.Drawing.Size(312, 24);
			this.chkFirstOption.TabIndex = 37;
			this.chkFirstOption.Tag = StringTable.ReadStringAt39892Len54();
			this.chkFirstOption.Text = StringTable.ReadStringAt32896Len88();
			// 
			// txtSecondValue
			// 
			this.txtSecondValue.Location = new System.Drawing.Point(136, 80);
			this.txtSecondValue.Name = StringTable.ReadStringAt31544Len48();
			this.txtSecondValue.Size = new System.Drawing.Size(432, 20);
			this.txtSecondValue.TabIndex = 43;
			this.txtSecondValue.Tag = StringTable.ReadStringAt78Len42();
			// 
			// lblSecondValue
			// 
			this.lblSecondValue.Location = new System.Drawing.Point(8, 80);
			this.lblSecondValue.Name = StringTable.ReadStringAt36862Len48();
			this.lblSecondValue.Size = new System.Drawing.Size(112, 16);
			this.lblSecondValue.TabIndex = 42;
			this.lblSecondValue.Text = StringTable.ReadStringAt30060Len32();
			// 
			// txtFirstValue
			// 
			this.txtFirstValue.Location = new System.Drawing.Point(136, 48);
			this.txtFirstValue.Name = StringTable.ReadStringAt29548Len50();
			this.txtFirstValue.Size = new System.Drawing.Size(432, 20);
			this.txtFirstValue.TabIndex = 41;
			this.txtFirstValue.Tag = StringTable.ReadStringAt1290Len44();
			// 
			// lblFirstValue
			// 
			this.lblFirstValue.Location = new System.Drawing.Point(8, 48);
			this.lblFirstValue.Name = StringTable.ReadStringAt34756Len50();
			this.lblFirstValue.Size = new System.Drawing.Size(112, 16);
			this.lblFirstValue.TabIndex = 40;
			this.lblFirstValue.Text = StringTable.ReadStringAt33770Len34();
			// 
			// cboProcessingType
			// 
			this.cboProcessingType.Items.AddRange(new object[] {
														 StringTable.ReadStringAt33228Len8(),
														 StringTable.ReadStringAt37016Len8()});
			this.cboProcessingType.Location = new System.Drawing.Point(136, 16);
			this.cboProcessingType.Name = StringTable.ReadStringAt27478Len54();
			this.cboProcessingType.Size = new System.Drawing.Size(224, 21);
			this.cboProcessingType.TabIndex = 39;
			this.cboProcessingType.Tag = StringTable.ReadStringAt2502Len48();
			// 
			// lblProcessingType
			// 
			this.lblProcessingType.Location = new System.Drawing.Point(8, 16);
			this.lblProcessingType.Name = StringTable.ReadStringAt26434Len54();
			this.lblProcessingType.Size = new System.Drawing.Size(120, 24);
			this.lblProcessingType.TabIndex = 38;
			this.lblProcessingType.Text = StringTable.ReadStringAt2526Len24();
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(144, 376);
			this.btnCancel.Name = StringTable.ReadStringAt13710Len16();
			this.btnCancel.Size = new System.Drawing.Size(112, 24);
			this.btnCancel.TabIndex = 35;
			this.btnCancel.Text = StringTable.ReadStringAt3198Len10();
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// frmRelationship
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(672, 410);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.tabRelationship);
			this.Controls.Add(this.lblAttributeName);
			this.Controls.Add(this.lblTableName);
			this.Controls.Add(this.lblSchemaName);
			this.Controls.Add(this.btnReset);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.lblConnectionName);
			this.Controls.Add(this.lblConnectionCaption);
			this.Controls.Add(this.lblRelationshipName);
			this.Controls.Add(this.lblTableFullName);
			this.Controls.Add(this.lblRelationshipCaption);
			this.Controls.Add(this.lblTableCaption);
			this.Name = StringTable.ReadStringAt24976Len30();
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = StringTable.ReadStringAt24424Len46();
			this.tabRelationship.ResumeLayout(false);
			this.tabPageList.ResumeLayout(false);
			this.tabPageList.PerformLayout();
			this.tabPageProcessing.ResumeLayout(false);
			this.tabPageProcessing.PerformLayout();
			this.grpOptions.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region Utility Functions
		/// <summary>
		/// Concatenates each top-level control's rendered text in Controls order; the result is the
		/// flat marker string GetTagValue reads back, and it is "" when no control carries a tag.
		/// </summary>
		private string BuildParamXml()
		{
			string paramXml = "";
			foreach (System.Windows.Forms.Control control in this.Controls)
			{
				paramXml += RenderControlXml(control);
			}
			return paramXml;
		}

		/// <summary>
		/// Only a non-empty string Tag is looked up, and an empty result leaves the control
		/// unchanged, so a key missing from the saved text keeps the designer or default value.
		/// </summary>
		private void ApplyXmlToControl(string paramXml,System.Windows.Forms.Control control)
		{
			if (control.Tag != null && control.Tag is string && control.Tag.ToString() != "")
			{
				string value = GetTagValue(paramXml,control.Tag.ToString());
				
				if (value != null && value != "")
				{
					if (control is System.Windows.Forms.TextBox) 
					{
						((System.Windows.Forms.TextBox)control).Text = value;
					}
					else if (control is System.Windows.Forms.Label) 
					{
						((System.Windows.Forms.Label)control).Text = value;
					}
					else if (control is System.Windows.Forms.RadioButton)
					{
						// The value is upper-cased and compared with a string-table constant; any
						// other value unchecks the control.
						if (value.ToUpper() == StringTable.ReadStringAt18106Len8()) 
						{
							((System.Windows.Forms.RadioButton)control).Checked = true;
						}
						else 
						{
							((System.Windows.Forms.RadioButton)control).Checked = false;
						}
					}
					else if (control is System.Windows.Forms.CheckBox)
					{
						if (value.ToUpper() == StringTable.ReadStringAt18106Len8()) 
						{
							((System.Windows.Forms.CheckBox)control).Checked = true;
						}
						else 
						{
							((System.Windows.Forms.CheckBox)control).Checked = false;
						}
					}
					else if (control is System.Windows.Forms.ComboBox)
					{
						// Items are matched by exact, case-sensitive ToString comparison;
						// selecting cboListType this way also raises its SelectedIndexChanged
						// handler.
						System.Windows.Forms.ComboBox comboBox = (System.Windows.Forms.ComboBox)control;
						// Every matching item is selected in turn, so if items repeat the last
						// match is the one left selected; no match leaves the selection unchanged.
						for (int itemIndex = 0; itemIndex < comboBox.Items.Count; itemIndex++)
						{
							if (comboBox.Items[itemIndex].ToString() == value) 
							{
								comboBox.SelectedIndex = itemIndex;
							}
						}
					}
				}
			}
			// Recurses into containers such as the tab control, tab pages and group box, since the
			// tagged inputs are nested there rather than on the form.
			if (control.Controls != null && control.Controls.Count > 0)
			{
				for (int childIndex = 0; childIndex < control.Controls.Count; childIndex ++)
				{
					ApplyXmlToControl(paramXml,control.Controls[childIndex]);
				}
			}
		}
		
		/// <summary>
		/// Returns "" rather than null when the tag is empty, either marker is missing, or the
		/// computed length is not positive; the constructor calls it only with non-empty text.
		/// </summary>
		private string GetTagValue(string paramXml,string tagName)
		{
			string value = "";
			
			if (tagName != null && tagName != "")
			{
				// Markers are found by plain text search, not by XML parsing, so the first
				// occurrence of a tag wins and a value that itself contains a marker string shifts
				// the result.
				int startIndex = paramXml.IndexOf(StringTable.ReadStringAt3406Len2() + tagName + StringTable.ReadStringAt3442Len2());
				int endIndex = paramXml.IndexOf(StringTable.ReadStringAt3406Len4() + tagName + StringTable.ReadStringAt3442Len2());
				
				if (startIndex > -1 && endIndex > -1)
				{
					// The value starts after the opening marker, taken here as tagName plus two
					// characters; the length subtracts that same offset from the closing marker's
					// position. A tag of 4 characters opened at 10 and closed at 20 gives 20 - 10
					// - 4 - 2 = 4 characters starting at 16.
					int valueLength = endIndex - startIndex - tagName.Length - 2;
					
					// An empty or negative length yields "", which ApplyXmlToControl treats as "no
					// saved value" and leaves the control unchanged.
					if (valueLength > 0)
					{
						value = paramXml.Substring(startIndex + tagName.Length + 2, valueLength);
					}
				}
			}
			return value;
		}

		/// <summary>
		/// Depth-first: a control's own tagged value is emitted before its children's, so the
		/// output follows the control tree order.
		/// </summary>
		private string RenderControlXml(System.Windows.Forms.Control control)
		{
			string controlXml = "";
			string tagName = "";
			
			try
			{
				// Controls without a Tag throw here and are treated as untagged; only tagged
				// controls are saved, but their children are still visited.
				tagName = control.Tag.ToString();
			}
			catch
			{
				tagName = "";
			}
			
			if (tagName != "")
			{
				if (control is System.Windows.Forms.Label)
				{
					controlXml  += WrapInTag(tagName,control.Text);
				}
				// These checks are independent ifs, not else-ifs; a control matching more than one
				// type would emit its tag more than once.
				if (control is System.Windows.Forms.CheckBox)
				{
					System.Windows.Forms.CheckBox checkBox = (System.Windows.Forms.CheckBox)control;
					// Booleans serialize through bool.ToString(), and ApplyXmlToControl compares
					// the value upper-cased, so the stored casing does not matter when read back.
					controlXml += WrapInTag(tagName,checkBox.Checked.ToString());
				}
				if (control is System.Windows.Forms.RadioButton)
				{
					System.Windows.Forms.RadioButton radioButton = (System.Windows.Forms.RadioButton)control;
					controlXml += WrapInTag(tagName,radioButton.Checked.ToString());
				}
				if (control is System.Windows.Forms.ComboBox)
				{
					// The combo box is saved by its Text, so text typed rather than picked from
					// the list is stored too, and ApplyXmlToControl restores it only if it equals
					// an item.
					controlXml += WrapInTag(tagName,control.Text);
				}
				if (control is System.Windows.Forms.TextBox)
				{
					controlXml += WrapInTag(tagName,control.Text);
				}
			}
			
			if (control.Controls.Count > 0)
			{
				foreach (System.Windows.Forms.Control childControl in control.Controls)
				{
					// A failure in one child subtree is logged and skipped so the remaining
					// controls are still rendered.
					try
					{
						controlXml += RenderControlXml(childControl);
					}
					catch (System.Exception ex)
					{
						ExceptionLogger.PublishCATException(ex);
					}
				}
			}
			
			return controlXml;
		}

		#region Local Param Functions
		/// <summary>
		/// The value is inserted unchanged between an opening and a closing marker, both built
		/// around tagName; for tag T and value v the result is opening(T), then v, then closing(T),
		/// the same markers GetTagValue searches for.
		/// </summary>
		private string WrapInTag(string tagName,string value)
		{
			string taggedValue = StringTable.ReadStringAt3406Len2() + tagName + StringTable.ReadStringAt3442Len2();
			taggedValue += value;
			taggedValue += StringTable.ReadStringAt3406Len4() + tagName + StringTable.ReadStringAt3442Len2();
			return taggedValue;
		}
		#endregion

		#endregion

		#region Event Handlers
		/// <summary>
		/// Nothing is written to the cache; the button's DialogResult is Cancel and it is also the
		/// form's CancelButton.
		/// </summary>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Only the entry under the five label texts is deleted, so defaults come back on the next
		/// open through RelationshipDomain or the constructor's hard-coded values.
		/// </summary>
		private void btnReset_Click(object sender, System.EventArgs e)
		{
			try
			{
				// The custom entry is deleted before the linked state parameters are removed, and
				// the dialog closes only if both steps succeed; any exception is logged and the
				// dialog stays open.
				PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(lblConnectionName.Text,lblSchemaName.Text,lblTableName.Text,lblRelationshipName.Text,lblAttributeName.Text);
				// State parameters are removed only if the box is checked now; if it was unchecked
				// before Reset, entries written by an earlier save stay in the cache.
				if (chkLinkState.Checked)
				{
					UpdateStateParameters(false);
				}
				Close();
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// On failed validation the dialog stays open with the forced option values still applied.
		/// </summary>
		private void btnSave_Click(object sender, System.EventArgs e)
		{
			// With the main option off, the dependent options are cleared and the list type forced
			// before validation, so the saved XML reflects that combination.
			if (!chkMainOption.Checked) 
			{
				chkFirstOption.Checked = false;
				chkSecondOption.Checked = false;
				cboListType.Text = StringTable.ReadStringAt11468Len20();
			}
			if (ValidateInput())
			{
				// In this runtime mode the dialog closes without writing to the parameter cache,
				// though ValidateInput may already have called UpdateStateParameters.
				if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode == StringTable.ReadStringAt39878Len8())
				{
					Close();
					return;
				}
				
				string paramXml = BuildParamXml();
				string extraXml = "";
				paramXml += extraXml;
				// Stored under the same five label texts the constructor reads with
				// FindCustomParam, replacing the lookup source for the next open.
				PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(lblConnectionName.Text,lblSchemaName.Text,lblTableName.Text,lblRelationshipName.Text,lblAttributeName.Text,paramXml);
				Close();
			}
		}

		/// <summary>
		/// The choice option is enabled only for the first list-type item and the link-state option
		/// only for the second; neither box is unchecked here, so a checked box keeps its value
		/// while disabled.
		/// </summary>
		private void cboListType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			chkChoiceOption.Enabled = cboListType.SelectedItem.ToString() == StringTable.ReadStringAt36368Len24();
			chkLinkState.Enabled = cboListType.SelectedItem.ToString() == StringTable.ReadStringAt1522Len22();
		}
		#endregion

		#region Validate
		/// <summary>
		/// Lower-cases the selected list type and checks it against string-table entries; the first
		/// failure shows a message and returns false, so at most one message appears per save.
		/// </summary>
		private bool ValidateInput()
		{
			bool isValid = true;
			// SelectedItem is null when the user typed text rather than picking an item, in which
			// case the list type is treated as empty and the validation message is shown.
			string listType = cboListType.SelectedItem == null ? "" : cboListType.SelectedItem.ToString().ToLower();
			
			if (listType.Length == 0)
			{
				System.Windows.Forms.MessageBox.Show(StringTable.ReadStringAt23562Len82());
				isValid = false;
				return isValid;
			}
			// Two list types require a display name, a third passes without one, and any other
			// value is rejected with its own message.
			if (listType == StringTable.ReadStringAt33982Len24() || listType == StringTable.ReadStringAt21582Len22())
			{
				if (txtDisplayName.Text.Length == 0)
				{
					System.Windows.Forms.MessageBox.Show(StringTable.ReadStringAt20904Len74());
					isValid = false;
					return isValid;
				}
			}
			else if (listType != StringTable.ReadStringAt38874Len20())
			{
				System.Windows.Forms.MessageBox.Show(StringTable.ReadStringAt19568Len110());
				isValid = false;
				return isValid;
			}
			// State linking is applied during validation, so it happens once validation has passed
			// and before the save path runs.
			if (chkLinkState.Checked && listType == StringTable.ReadStringAt21582Len22())
			{
				UpdateStateParameters(true);
			}
			
			return isValid;
		}
		#endregion

		#region Local Functions
		/// <summary>
		/// With setState true, writes parameters on each referenced primary-key column and
		/// configures the matching foreign-key column to take its state from that column; with
		/// false, deletes those same entries.
		/// </summary>
		private void UpdateStateParameters(bool setState)
		{
			// All schema and table names come from the relationship object, while cache keys use
			// the connection label text passed to the constructor.
			string connectionName = relationship.ConnectionName;
			
			string pkSchema = relationship.PKSchema;
			string pkTableName = relationship.PKTableName;
			string fkSchema = relationship.FKSchema;
			string fkTableName = relationship.FKTableName;
			
			PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem selectedItem = new PelnoBex.BaseServices.SchemaReader.BaseSchemaReader.ADOSelectedItem(connectionName,fkSchema,fkTableName);
			ArrayList selectedItems = new ArrayList();
			selectedItems.Add(selectedItem);
			SchemaReader reader = new SchemaReader();
			// Loads only the foreign-key table so its column objects can be matched by name below.
			reader.LoadSchemaByNameTables(connectionName,true,true, selectedItems);
			ADOTable fkTable = null;
			// If the table cannot be loaded, the primary-key parameters are still written but no
			// foreign-key column is configured.
			if (reader.Tables.Count > 0)
			{
				fkTable = reader.Tables[0];
			}
			
			// Each column pair in the relationship is handled on its own, so a composite key
			// writes or removes one set of parameters per pair.
			foreach (ADORelationshipColumn relationshipColumn in relationship.RelationshipColumns)
			{
				string pkColumnName = relationshipColumn.PKColumnName;
				string fkColumnName = relationshipColumn.FKColumnName;
				if (setState)
				{
					// Two entries under different attribute names are written on the primary-key
					// column, both with the same string-table value.
					PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(lblConnectionName.Text,pkSchema,pkTableName,pkColumnName,StringTable.ReadStringAt17488Len40(),StringTable.ReadStringAt4430Len8());
					PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(lblConnectionName.Text,pkSchema,pkTableName,pkColumnName,StringTable.ReadStringAt16796Len40(),StringTable.ReadStringAt4430Len8());
					if (fkTable != null)
					{
						foreach (ADOColumn column in fkTable.Columns)
						{
							// Columns are matched by exact name; each match gets a
							// StateEngineDomain pointing at the primary-key connection, table and
							// column, with the menu filter turned off, and saves it immediately.
							if (column.ColumnName == fkColumnName)
							{
								StateEngineDomain stateDomain = new StateEngineDomain(column);
								stateDomain.LoadStateFrom = StringTable.ReadStringAt7986Len22();
								stateDomain.StateSourceConnection = lblConnectionName.Text;
								// An empty schema leaves the source as the bare table name,
								// matching how the constructor builds the full table label.
								if (pkSchema.Length != 0)
								{
									stateDomain.StateSourceTable = pkSchema + StringTable.ReadStringAt272Len2() + pkTableName;
								}
								else
								{
									stateDomain.StateSourceTable = pkTableName;
								}
								stateDomain.StateSourceColumn = pkColumnName;
								stateDomain.EnableMenuFilter = false;
								stateDomain.SaveParameters();
							}
						}
					}
				}
				else
				{
					// Removal does not use the loaded table: it deletes the two primary-key
					// entries and one foreign-key entry under a separate attribute name, even when
					// the foreign-key table could not be loaded.
					PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(lblConnectionName.Text,pkSchema,pkTableName,pkColumnName,StringTable.ReadStringAt17488Len40());
					PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(lblConnectionName.Text,pkSchema,pkTableName,pkColumnName,StringTable.ReadStringAt16796Len40());
					PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(lblConnectionName.Text,fkSchema,fkTableName,fkColumnName,StringTable.ReadStringAt30778Len26());
				}
			}
		}
		#endregion
	}
}
