using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that shows the wizard's error list.
	/// </summary>
	public class CATErrorListButton : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		#region "Sub Controls"
		private System.Windows.Forms.Button btnErrorList;
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		public CATErrorListButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			SetDefaultParams(null);
		}

		public CATErrorListButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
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
			btnErrorList.Text = "";
		}

		private void UpdateControlDisplay()
		{
			if (ControlTagExists(Constants.TagText()))
				btnErrorList.Text = GetControlTagValueString(Constants.TagText());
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
			this.btnErrorList = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btnErrorList
			// 
			this.btnErrorList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnErrorList.Location = new System.Drawing.Point(0, 0);
			this.btnErrorList.Name = "btnErrorList";
			this.btnErrorList.Size = new System.Drawing.Size(192, 23);
			this.btnErrorList.TabIndex = 0;
			this.btnErrorList.UseVisualStyleBackColor = true;
			this.btnErrorList.Click += new System.EventHandler(this.btnErrorList_Click);
			// 
			// CATErrorListButton
			// 
			this.Controls.Add(this.btnErrorList);
			this.Name = "CATErrorListButton";
			this.Size = new System.Drawing.Size(192, 23);
			this.ResumeLayout(false);
		}
		#endregion "Internal Initialisation of all display components for this control"

		#region "Event handlers for internal sub controls"
		private void btnErrorList_Click(object sender, System.EventArgs e)
		{
			try
			{
				//exit if in the wizard workbench
				if (InWorkBench)
					return;

				RootForm.ShowErrorList();
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}
		#endregion "Event handlers for internal sub controls"
	}
}
