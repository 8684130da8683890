/*
 * Role lists are copied from the global parameter store into a two-column DataTable bound to a
 * DataGrid when the page is entered. Every row is copied back when the page is left, so the store
 * changes only on leaving. Inside the wizard workbench both steps are skipped. Settings are
 * applied as in the button controls: defaults first, then each tag in the control node overrides
 * one property.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Grid of the attribute-to-roles parameters: each global parameter whose value is a role
	/// list ("TRUE|Admin|Editor": a flag, then role names, all separated by '|') is one row. The
	/// roles are edited in place and written back when the page is left.
	/// </summary>
	public class CATUserRoleDataGrid : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		private const string AttributeColumn = "Attribute";
		private const string RolesColumn = "Roles";
		/// <summary>
		/// IsRoleList looks only at the first separator. The rest of the value is shown and stored
		/// unchanged.
		/// </summary>
		private const string RoleSeparator = "|";

		#region "Sub Controls"
		private System.Windows.Forms.DataGrid dgUserRoles;
		/// <summary>
		/// This table is bound as the grid's data source once, in InitializeComponent. Page entry
		/// refills it in place, so the binding stays the same.
		/// </summary>
		private DataTable m_UserRoles;
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		public CATUserRoleDataGrid(BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			SetDefaultParams(null);
		}

		public CATUserRoleDataGrid(XmlNode XmlControlNode, BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			SetDefaultParams(XmlControlNode);
		}

		private void SetDefaultParams(XmlNode XmlControlNode)
		{
			SetWizardParametersToDefaults();

			if (XmlControlNode != null)
			{
				SetCATBaseUserControlParams(XmlControlNode);
				UpdateControlDisplay();
			}
		}
		#endregion "Constructors/Destructors"

		#region "Default initialisation of wizard control"
		private void SetWizardParametersToDefaults()
		{
			this.Enabled = true;
			this.Left = 0;
			this.Top = 0;
			this.Name = "";
			this.Width = 0;
			this.Height = 0;
			if (!InWorkBench)
				this.Tag = "";
			this.Visible = true;
			dgUserRoles.CaptionText = "";
			dgUserRoles.CaptionVisible = false;
			// ReadOnly false lets the roles be edited unless the ReadOnly tag says otherwise. The
			// Attribute column stays read-only either way, because its DataColumn is read-only.
			dgUserRoles.ReadOnly = false;
		}

		private void UpdateControlDisplay()
		{
			if (ControlTagExists(CGGlobals.CaptionText()))
				dgUserRoles.CaptionText = GetControlTagValueString(CGGlobals.CaptionText());
			if (ControlTagExists(CGGlobals.CaptionVisible()))
				dgUserRoles.CaptionVisible = GetControlTagValueBool(CGGlobals.CaptionVisible());
			if (ControlTagExists(CGGlobals.ReadOnly()))
				dgUserRoles.ReadOnly = GetControlTagValueBool(CGGlobals.ReadOnly());
			if (ControlTagExists(Constants.TagEnabled()))
				this.Enabled = GetControlTagValueBool(Constants.TagEnabled());
			if (ControlTagExists(Constants.TagLeft()))
				this.Left = GetControlTagValueInt(Constants.TagLeft());
			if (ControlTagExists(Constants.TagTop()))
				this.Top = GetControlTagValueInt(Constants.TagTop());
			if (ControlTagExists(Constants.TagName()))
				this.Name = GetControlTagValueString(Constants.TagName());
			if (ControlTagExists(Constants.TagWidth()))
				this.Width = GetControlTagValueInt(Constants.TagWidth());
			if (ControlTagExists(Constants.TagHeight()))
				this.Height = GetControlTagValueInt(Constants.TagHeight());
			if (ControlTagExists(Constants.TagParameterTag()))
				if (!InWorkBench)
					this.Tag = GetControlTagValueString(Constants.TagParameterTag());
			if (ControlTagExists(Constants.TagVisible()))
				this.Visible = GetControlTagValueBool(Constants.TagVisible());
		}
		#endregion

		#region "Internal Initialisation of all display components for this control"
		private void InitializeComponent()
		{
			this.dgUserRoles = new System.Windows.Forms.DataGrid();
			this.m_UserRoles = new DataTable("UserRoles");
			this.m_UserRoles.Columns.Add(AttributeColumn, typeof(string)).ReadOnly = true;
			this.m_UserRoles.Columns.Add(RolesColumn, typeof(string));
			((System.ComponentModel.ISupportInitialize)(this.dgUserRoles)).BeginInit();
			this.SuspendLayout();
			// 
			// dgUserRoles
			// 
			this.dgUserRoles.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dgUserRoles.DataMember = "";
			this.dgUserRoles.Location = new System.Drawing.Point(0, 0);
			this.dgUserRoles.Name = "dgUserRoles";
			this.dgUserRoles.Size = new System.Drawing.Size(400, 200);
			this.dgUserRoles.TabIndex = 0;
			this.dgUserRoles.DataSource = this.m_UserRoles;
			// 
			// CATUserRoleDataGrid
			// 
			this.Controls.Add(this.dgUserRoles);
			this.Name = "CATUserRoleDataGrid";
			this.Size = new System.Drawing.Size(400, 200);
			((System.ComponentModel.ISupportInitialize)(this.dgUserRoles)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion "Internal Initialisation of all display components for this control"

		#region Wizard page events
		/// <summary>
		/// Lists every parameter that holds a role list.
		/// </summary>
		public override void WizardPageEnter()
		{
			try
			{
				if (!InWorkBench)
				{
					// The table is cleared first so that entering the page again does not add each
					// parameter a second time.
					m_UserRoles.Rows.Clear();
					foreach (object objKey in ParamCache.GlobalWizardParams.GetKeyList())
					{
						string strAttribute = objKey.ToString();
						string strRoles = ParamCache.GlobalWizardParams.FindCustomParam(strAttribute);
						if (IsRoleList(strRoles))
							m_UserRoles.Rows.Add(new object[] { strAttribute, strRoles });
					}
					// This marks every loaded row as Unchanged. The write-back on leaving ignores
					// row states and writes every row.
					m_UserRoles.AcceptChanges();
				}
			}
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
			// This is called even when loading failed, because the catch above does not rethrow.
			base.WizardPageEnter();
		}

		/// <summary>
		/// Writes each row's roles back under its attribute name.
		/// </summary>
		public override void WizardPageLeave()
		{
			try
			{
				if (!InWorkBench)
				{
					// A cell still being edited is committed first.
					if (dgUserRoles.BindingContext != null)
						dgUserRoles.BindingContext[m_UserRoles].EndCurrentEdit();
					foreach (DataRow drRole in m_UserRoles.Rows)
					{
						// Every row is written back, edited or not, and edits are not checked. A
						// cell edited to "Admin|Editor" is stored, but at the next page entry
						// IsRoleList rejects it ("Admin" is not a boolean), so the row no longer
						// appears.
						ParamCache.GlobalWizardParams.AddCustomParam(drRole[AttributeColumn].ToString(), drRole[RolesColumn].ToString());
					}
				}
			}
			catch (System.Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);
			}
			base.WizardPageLeave();
		}

		/// <summary>
		/// A role list has at least one separator and starts with a TRUE or FALSE flag.
		/// </summary>
		private bool IsRoleList(string Value)
		{
			// Examples: in "TRUE|Admin|Editor" the first '|' is at 4 and "TRUE" parses, so it is a
			// role list. "FALSE|" also counts, with no roles. "Admin" has no separator and does
			// not count. bool.TryParse ignores case, so "true|x" counts too. A null value throws
			// here and is logged by WizardPageEnter's catch.
			int intPos = Value.IndexOf(RoleSeparator);
			if (intPos == -1)
				return false;
			bool blnFlag;
			return bool.TryParse(Value.Substring(0, intPos), out blnFlag);
		}
		#endregion
	}
}
