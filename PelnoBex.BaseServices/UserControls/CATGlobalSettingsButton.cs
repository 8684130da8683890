using System;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Summary description for CATGlobalSettingsButton.
	/// </summary>
	public class CATGlobalSettingsButton : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		#region "Sub Controls"
		/// <summary>
		/// Button instance containing global parameters
		/// </summary>
		private System.Windows.Forms.Button btnGlobalParams;
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		/// <summary>
		/// Runs the derived InitializeComponent after the base one, so btnGlobalParams exists
		/// before SetDefaultParams touches its Text.
		/// </summary>
		public CATGlobalSettingsButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			//initialise
			InitializeComponent();

			//set parameter defaults
			SetDefaultParams(null);
		}

		public CATGlobalSettingsButton(XmlNode XmlControlNode,PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			//initialise
			InitializeComponent();

			//now that wizard is constructed, set up wizard based on xml node passed in
			SetDefaultParams(XmlControlNode);
		}

		/// <summary>
		/// Defaults are applied first so any setting absent from the XML ends up at the default
		/// rather than the designer value.
		/// </summary>
		private void SetDefaultParams(XmlNode XmlControlNode)
		{
			//overwrite defined parameters with defaults
			SetWizardParametersToDefaults();
			
			//update any user defined parameters
			if (XmlControlNode != null)
			{
				SetCATBaseUserControlParams(XmlControlNode);
				UpdateControlDisplay();
			}
		}

		#region "Default initialisation of wizard control"

		#region Default parameter wizard definition
		private void SetWizardParametersToDefaults()
		{
			this.Enabled = true;
			this.Left = 0;
			this.Top = 0;
			// Width and Height reset to 0, so a control with no size settings in its XML is
			// invisible even with Visible true.
			this.Name = "";
			this.Width = 0;
			this.Height = 0;
			//tag property is used for serialization/deserialization purposes in the global parameter store
			//therefore, if the control is being placed on the wizard at runtime, then lock the tag property
			//so that developert cant stuff things up ;)
			if (!InWorkBench)
				this.Tag = "";
			this.Visible = true;
			// Clears the designer caption; with no Text setting in the XML the button shows no
			// text.
			btnGlobalParams.Text = "";
		
		}
		#endregion "Default parameter wizard definition"

		#endregion

		#region Update control navigation display
		/// <summary>
		///  Defines displayed wizard control based only on the parameters defined in the xml control node
		/// </summary>
		private void UpdateControlDisplay()
		{
			// Each property changes only when its setting is present, so absent settings keep the
			// defaults applied just before.
			if (ControlTagExists(Constants.TagText()))
				btnGlobalParams.Text = GetControlTagValueString(Constants.TagText());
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
			// The if without braces governs the nested if below, so Tag is set only when the
			// setting exists and the control is not in the workbench.
			if (ControlTagExists(Constants.TagParameterTag()))
				//tag property is used for serialization/deserialization purposes in the global parameter store
				//therefore, if the control is being placed on the wizard at runtime, then lock the tag property
				//so that developert cant stuff things up ;)
				if (!InWorkBench)
					this.Tag = GetControlTagValueString(Constants.TagParameterTag());
			if (ControlTagExists(Constants.TagVisible()))
				this.Visible = GetControlTagValueBool(Constants.TagVisible());
		}

		#endregion "Update wizard navigation display"

		#region "Internal Initialisation of all display components for this control"

		/// <summary>
		/// Initialisation of all display components for this control
		/// </summary>
		private void InitializeComponent()
		{
			this.btnGlobalParams = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btnGlobalParams
			// 
			this.btnGlobalParams.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnGlobalParams.Location = new System.Drawing.Point(0, 0);
			this.btnGlobalParams.Name = Constants.GlobalParamsButtonName();
			this.btnGlobalParams.Size = new System.Drawing.Size(192, 23);
			this.btnGlobalParams.TabIndex = 0;
			this.btnGlobalParams.Text = Constants.GlobalParamsButtonText();
			this.btnGlobalParams.UseVisualStyleBackColor = true;
			this.btnGlobalParams.Click += new System.EventHandler(this.btnGlobalParams_Click);
			// 
			// CATGlobalSettingsButton
			// 
			this.Controls.Add(this.btnGlobalParams);
			this.Name = Constants.GlobalSettingsButtonControlName();
			this.Size = new System.Drawing.Size(192, 23);
			this.ResumeLayout(false);

		}
		#endregion "Internal Initialisation of all display components for this control"

		#region "Event handlers for internal sub controls"
		private void btnGlobalParams_Click(object sender, System.EventArgs e)
		{
			try
			{
				//exit if in the wizard workbench
				if (InWorkBench)
					return;

				// Opened modally, so the wizard waits until the settings dialog closes.
				BaseServices.Dialogs.GlobalSettingsForm frmGlobalSettings = new BaseServices.Dialogs.GlobalSettingsForm("");
				frmGlobalSettings.ShowDialog();
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}
		
		#endregion "Event handlers for internal sub controls"

		#endregion "Constructors/Destructors"

	}
}
