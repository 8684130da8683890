using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that loads a saved parameter file into the wizard and shows its values on every page.
	/// </summary>
	public class CATLoadParamsButton : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		#region "Sub Controls"
		private System.Windows.Forms.Button btnLoadParams;
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		public CATLoadParamsButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			SetDefaultParams(null);
		}

		public CATLoadParamsButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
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
			btnLoadParams.Text = "";
		}

		private void UpdateControlDisplay()
		{
			if (ControlTagExists(Constants.TagText()))
				btnLoadParams.Text = GetControlTagValueString(Constants.TagText());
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
			this.btnLoadParams = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btnLoadParams
			// 
			this.btnLoadParams.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnLoadParams.Location = new System.Drawing.Point(0, 0);
			this.btnLoadParams.Name = "btnLoadParams";
			this.btnLoadParams.Size = new System.Drawing.Size(192, 23);
			this.btnLoadParams.TabIndex = 0;
			this.btnLoadParams.UseVisualStyleBackColor = true;
			this.btnLoadParams.Click += new System.EventHandler(this.btnLoadParams_Click);
			// 
			// CATLoadParamsButton
			// 
			this.Controls.Add(this.btnLoadParams);
			this.Name = "CATLoadParamsButton";
			this.Size = new System.Drawing.Size(192, 23);
			this.ResumeLayout(false);
		}
		#endregion "Internal Initialisation of all display components for this control"

		#region "Event handlers for internal sub controls"
		private void btnLoadParams_Click(object sender, System.EventArgs e)
		{
			try
			{
				//exit if in the wizard workbench
				if (InWorkBench)
					return;

				// Same file choice and merge as the project list's Load Params button.
				OpenFileDialog dialog = new OpenFileDialog();
				dialog.Filter = "XML Files|*.xml";
				dialog.FilterIndex = 1;
				dialog.ShowDialog();

				string FileName = dialog.FileName;
				if (FileName == "")
					return;

				Parameters.ParamCache.GlobalWizardParams.DeserializeParametersWithMerge(FileName);
				RootForm.SetAllControls();
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}
		#endregion "Event handlers for internal sub controls"
	}
}
