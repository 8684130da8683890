/*
 * Shows and edits the role list saved for one table attribute in the global wizard parameters. The
 * constructor splits the owner roles parameter into the candidate list. It then reads the
 * attribute's stored entry, or the default settings when there is none, taking the first token as
 * the owner roles flag and the rest as selected roles, and ticks the matching candidates. Save
 * writes the flag and the ticked roles back as one delimited string under the same connection,
 * schema, table and attribute key, and Delete removes that entry.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO {
	public class RoleForm : Form {
		#region Declarations
		private IContainer components;
		private CheckedListBox checkedListBox_Roles;
		private Button btn_Cancel;
		private Button button_Delete;
		private Button button_Save;
		private Label lbl_ConnectionName;
		private Label label_Connection;
		private Label label_Fqn;
		private Label label_Table;
		private Label lbl_SchemaName;
		private Label lbl_TableName;
		private Label lbl_AttributeName;
		private CheckBox chkbox_OwnerRoles;
		private Label label_OwnerRoles;
		/// <summary>
		/// Candidate roles in their stored order; this order sets the list order and so the order
		/// in which Save writes the roles.
		/// </summary>
		private List<string> _collectionRoles = new List<string>();
		/// <summary>
		/// Used as a set, since key and value are the same role name.
		/// </summary>
		private Dictionary<string, string> _collectionSelectedRoles = new Dictionary<string, string>();

		/// <summary>
		/// Contructor, Initialise Component, Populate the AttributeRole Component
		/// </summary>
		/// <param name="AttributeName"></param>
		/// <param name="ConnectionName"></param>
		/// <param name="SchemaName"></param>
		/// <param name="TableName"></param>
		public RoleForm( string AttributeName, string ConnectionName, string SchemaName, string TableName ) {
			InitializeComponent();

			// Populate the _collectionRoles with Global Parameter File Owner Roles
			string ownerRoles =
				BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(
					Common.DatabaseRolesKey, "" );
			// The same delimiter splits the candidate list and the attribute entry, and Save joins
			// with it, so all three formats must agree.
			string[] delimiters = new string[] { StringTable.ReadStringAt8692Len2() };
			_collectionRoles.AddRange( ownerRoles.Split( delimiters, StringSplitOptions.RemoveEmptyEntries ) );

			// Populate the Form Data
			lbl_ConnectionName.Text = ConnectionName;
			// These labels are hidden and carry the key parts that the Save and Delete handlers
			// read back.
			lbl_SchemaName.Text = SchemaName;
			lbl_TableName.Text = TableName;
			if( SchemaName != "" ) {
				// Only the combined name is shown; the key parts stay in their own labels.
				label_Fqn.Text = SchemaName + StringTable.ReadStringAt272Len2() + TableName;
			} else {
				label_Fqn.Text = TableName;
			}
			lbl_AttributeName.Text = AttributeName;

			// If the Global Parameters contain the AttributeName, use that, otherwise the DefaultRoles for all Attributes
			string attributeRoles =
				BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(
					ConnectionName, SchemaName, TableName, AttributeName, "" );
			// With no entry for this attribute, the form starts from the default roles setting
			// followed by the default owner roles.
			if( attributeRoles.Length == 0 ) {
				attributeRoles = BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault( Common.DefaultRolesKey, "" ) +
					BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(
						Common.DefaultOwnerRolesKey, "" );
			}
			// Marshall $$PELNOBEX$$ values back in the correct format
			string[] stringParams = attributeRoles.Split( delimiters, StringSplitOptions.RemoveEmptyEntries );
			// Populate the Global Settings
			chkbox_OwnerRoles.Checked = false;
			// Token 0 is the flag, not a role: tokens [flag, A, B] tick A and B if they are
			// candidates, and an entry with a single token only sets the checkbox.
			if( stringParams.Length > 0 ) {
				if( stringParams[ 0 ].ToUpper() == StringTable.ReadStringAt18106Len8() ) {
					chkbox_OwnerRoles.Checked = true;
				}
				if( stringParams.Length > 1 ) {
					for( int i = 1; i < stringParams.Length; i++ ) {
						// A role repeated in the stored entry makes Add throw and ends
						// construction.
						_collectionSelectedRoles.Add( stringParams[ i ], stringParams[ i ] );
					}
				}
			}

			// Populate the Grid
			foreach( string item in _collectionRoles ) {
				bool selected = false;
				// Stored roles that are not candidates are never shown, so a later Save leaves
				// them out.
				if( _collectionSelectedRoles.ContainsKey( item ) ) {
					selected = true;
				}
				checkedListBox_Roles.Items.Add( item, selected );
			}
		} // Roles

		private void button_Save_Click( object sender, EventArgs e ) {
			// In this mode the form closes without writing anything.
			if( BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode ==
				StringTable.ReadStringAt39878Len8() ) {
				Close();
				return;
			}
			// Warning. Marshall to $$PELNOBEX$$ or to a List
			string newrow = chkbox_OwnerRoles.Checked.ToString();
			foreach( string x in checkedListBox_Roles.CheckedItems ) {
				newrow = newrow + StringTable.ReadStringAt8692Len2() + x;
			}
			BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(
				lbl_ConnectionName.Text, lbl_SchemaName.Text, lbl_TableName.Text, lbl_AttributeName.Text, newrow );
			Close();
		}

		private void button_Delete_Click( object sender, EventArgs e ) {
			try {
				BaseServices.Parameters.ParamCache.GlobalWizardParams.DeleteCustomParam(
					lbl_ConnectionName.Text, lbl_SchemaName.Text, lbl_TableName.Text, lbl_AttributeName.Text );
				// When the delete throws, Close is skipped, so the form stays open after the error
				// is logged.
				Close();
			} catch( Exception ex ) {
				BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( ex );
			}
		}

		private void btn_Cancel_Click( object sender, EventArgs e ) {
			Close();
		}

		/// <summary>
		/// Releases the components used by the form
		/// </summary>
		/// <param name="disposing">true when called from Dispose</param>
		protected override void Dispose( bool disposing ) {
			if( disposing && ( components != null ) ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent() {
			this.checkedListBox_Roles = new CheckedListBox();
			this.btn_Cancel = new Button();
			this.button_Delete = new Button();
			this.button_Save = new Button();
			this.lbl_ConnectionName = new Label();
			this.label_Connection = new Label();
			this.label_Fqn = new Label();
			this.label_Table = new Label();
			this.lbl_SchemaName = new Label();
			this.lbl_TableName = new Label();
			this.lbl_AttributeName = new Label();
			this.chkbox_OwnerRoles = new CheckBox();
			this.label_OwnerRoles = new Label();
			this.SuspendLayout();
			// 
			// checkedListBox_Roles
			// 
			this.checkedListBox_Roles.Anchor = ( (AnchorStyles)( ( ( ( AnchorStyles.Top | AnchorStyles.Bottom )
				| AnchorStyles.Left )
				| AnchorStyles.Right ) ) );
			this.checkedListBox_Roles.CheckOnClick = true;
			this.checkedListBox_Roles.FormattingEnabled = true;
			this.checkedListBox_Roles.Location = new Point( 12, 92 );
			this.checkedListBox_Roles.Name = StringTable.RoleListBoxName();
			this.checkedListBox_Roles.Size = new Size( 440, 199 );
			this.checkedListBox_Roles.TabIndex = 0;
			// 
			// btn_Cancel
			// 
			this.btn_Cancel.Anchor = ( (AnchorStyles)( ( AnchorStyles.Bottom | AnchorStyles.Right ) ) );
			this.btn_Cancel.Location = new Point( 212, 309 );
			this.btn_Cancel.Name = StringTable.ReadStringAt13184Len18();
			this.btn_Cancel.Size = new Size( 112, 23 );
			this.btn_Cancel.TabIndex = 24;
			this.btn_Cancel.Text = StringTable.ReadStringAt2336Len12();
			this.btn_Cancel.Click += new EventHandler( this.btn_Cancel_Click );
			// 
			// button_Delete
			// 
			this.button_Delete.Anchor = ( (AnchorStyles)( ( AnchorStyles.Bottom | AnchorStyles.Right ) ) );
			this.button_Delete.Location = new Point( 340, 309 );
			this.button_Delete.Name = StringTable.ReadStringAt6454Len18();
			this.button_Delete.Size = new Size( 112, 23 );
			this.button_Delete.TabIndex = 23;
			this.button_Delete.Text = StringTable.ReadStringAt8280Len12();
			this.button_Delete.Click += new EventHandler( this.button_Delete_Click );
			// 
			// button_Save
			// 
			this.button_Save.Anchor = ( (AnchorStyles)( ( AnchorStyles.Bottom | AnchorStyles.Right ) ) );
			this.button_Save.Location = new Point( 84, 309 );
			this.button_Save.Name = StringTable.ReadStringAt12536Len10();
			this.button_Save.Size = new Size( 112, 23 );
			this.button_Save.TabIndex = 22;
			this.button_Save.Text = StringTable.ReadStringAt8680Len4();
			this.button_Save.Click += new EventHandler( this.button_Save_Click );
			// 
			// lbl_ConnectionName
			// 
			this.lbl_ConnectionName.Location = new Point( 117, 9 );
			this.lbl_ConnectionName.Name = StringTable.ReadStringAt5332Len34();
			this.lbl_ConnectionName.Size = new Size( 335, 24 );
			this.lbl_ConnectionName.TabIndex = 30;
			// 
			// label_Connection
			// 
			this.label_Connection.Location = new Point( 9, 9 );
			this.label_Connection.Name = StringTable.ReadStringAt5332Len42();
			this.label_Connection.Size = new Size( 96, 24 );
			this.label_Connection.TabIndex = 29;
			this.label_Connection.Text = StringTable.ReadStringAt4234Len30();
			// 
			// label_Fqn
			// 
			this.label_Fqn.Location = new Point( 117, 33 );
			this.label_Fqn.Name = StringTable.ReadStringAt3712Len32();
			this.label_Fqn.Size = new Size( 335, 24 );
			this.label_Fqn.TabIndex = 27;
			// 
			// label_Table
			// 
			this.label_Table.Location = new Point( 9, 33 );
			this.label_Table.Name = StringTable.ReadStringAt3114Len24();
			this.label_Table.Size = new Size( 80, 24 );
			this.label_Table.TabIndex = 25;
			this.label_Table.Text = StringTable.ReadStringAt336Len10();
			// 
			// lbl_SchemaName
			// 
			this.lbl_SchemaName.AutoSize = true;
			this.lbl_SchemaName.Location = new Point( 414, 309 );
			this.lbl_SchemaName.Name = StringTable.ReadStringAt2632Len26();
			this.lbl_SchemaName.Size = new Size( 0, 13 );
			this.lbl_SchemaName.TabIndex = 33;
			this.lbl_SchemaName.Visible = false;
			// 
			// lbl_TableName
			// 
			this.lbl_TableName.AutoSize = true;
			this.lbl_TableName.Location = new Point( 431, 309 );
			this.lbl_TableName.Name = StringTable.ReadStringAt1980Len24();
			this.lbl_TableName.Size = new Size( 0, 13 );
			this.lbl_TableName.TabIndex = 34;
			this.lbl_TableName.Visible = false;
			// 
			// lbl_AttributeName
			// 
			this.lbl_AttributeName.AutoSize = true;
			this.lbl_AttributeName.Location = new Point( 425, 309 );
			this.lbl_AttributeName.Name = StringTable.ReadStringAt1334Len32();
			this.lbl_AttributeName.Size = new Size( 0, 13 );
			this.lbl_AttributeName.TabIndex = 35;
			this.lbl_AttributeName.Visible = false;
			// 
			// chkbox_OwnerRoles
			// 
			this.chkbox_OwnerRoles.AutoSize = true;
			this.chkbox_OwnerRoles.Location = new Point( 142, 61 );
			this.chkbox_OwnerRoles.Name = StringTable.OwnerRolesCheckBoxName();
			this.chkbox_OwnerRoles.Size = new Size( 112, 17 );
			this.chkbox_OwnerRoles.TabIndex = 36;
			this.chkbox_OwnerRoles.Text = StringTable.OwnerRolesCheckBoxText();
			this.chkbox_OwnerRoles.UseVisualStyleBackColor = true;
			// 
			// label_OwnerRoles
			// 
			this.label_OwnerRoles.Location = new Point( 12, 61 );
			this.label_OwnerRoles.Name = StringTable.OwnerRolesLabelName();
			this.label_OwnerRoles.Size = new Size( 115, 24 );
			this.label_OwnerRoles.TabIndex = 37;
			this.label_OwnerRoles.Text = StringTable.OwnerRolesLabelText();
			// 
			// RoleForm
			// 
			this.AutoScaleDimensions = new SizeF( 6F, 13F );
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size( 464, 341 );
			this.Controls.Add( this.label_OwnerRoles );
			this.Controls.Add( this.chkbox_OwnerRoles );
			this.Controls.Add( this.lbl_AttributeName );
			this.Controls.Add( this.lbl_TableName );
			this.Controls.Add( this.lbl_SchemaName );
			this.Controls.Add( this.lbl_ConnectionName );
			this.Controls.Add( this.label_Connection );
			this.Controls.Add( this.label_Fqn );
			this.Controls.Add( this.label_Table );
			this.Controls.Add( this.btn_Cancel );
			this.Controls.Add( this.button_Delete );
			this.Controls.Add( this.button_Save );
			this.Controls.Add( this.checkedListBox_Roles );
			this.Name = StringTable.RoleFormName();
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = StringTable.RoleFormText();
			this.ResumeLayout( false );
			this.PerformLayout();
		}

		#endregion
	}
}
