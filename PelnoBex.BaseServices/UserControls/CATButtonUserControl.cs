/*
 * Both constructors create the button and reset every setting to its default. Only when a control
 * node is given do they pass the node to the base control and apply its tags. A derived button
 * overrides the two virtual steps and supplies ButtonClickAction; the derived buttons call the
 * base versions first. Because the constructor calls these overrides, they run before the derived
 * constructor's own body.
 */
using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Base of the wizard's one-button controls: one button docked to fill the control, so Width
	/// and Height size the button itself. A click outside the wizard workbench runs the control's
	/// ButtonClickAction.
	/// </summary>
	public abstract class CATButtonUserControl : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		#region "Sub Controls"
		protected System.Windows.Forms.Button btnAction;
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		protected CATButtonUserControl(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			// With no node the control keeps the defaults, including zero Width and Height, until
			// something else sizes it.
			SetDefaultParams(null);
		}

		protected CATButtonUserControl(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			SetDefaultParams(XmlControlNode);
		}

		private void SetDefaultParams(XmlNode XmlControlNode)
		{
			SetWizardParametersToDefaults();

			if (XmlControlNode != null)
			{
				// UpdateControlDisplay reads the tags through the base control, so it runs only
				// after the node has been handed to it.
				SetCATBaseUserControlParams(XmlControlNode);
				UpdateControlDisplay();
			}
		}
		#endregion "Constructors/Destructors"

		#region "Default initialisation of wizard control"
		protected virtual void SetWizardParametersToDefaults()
		{
			this.Enabled = true;
			this.Left = 0;
			this.Top = 0;
			this.Name = "";
			// These zeros replace the 192 by 23 size from InitializeComponent. The empty Name
			// likewise replaces the type name set there.
			this.Width = 0;
			this.Height = 0;
			// Inside the workbench Tag is never touched, here or in UpdateControlDisplay.
			if (!InWorkBench)
				this.Tag = "";
			this.Visible = true;
			btnAction.Text = "";
		}

		protected virtual void UpdateControlDisplay()
		{
			// A missing tag leaves its property at the default. For example, a node with only Text
			// and Width gives an enabled, visible button at 0,0 with zero height.
			if (ControlTagExists(Constants.TagText()))
				btnAction.Text = GetControlTagValueString(Constants.TagText());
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
			this.btnAction = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btnAction
			// 
			this.btnAction.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnAction.Location = new System.Drawing.Point(0, 0);
			this.btnAction.Name = "btnAction";
			this.btnAction.Size = new System.Drawing.Size(192, 23);
			this.btnAction.TabIndex = 0;
			this.btnAction.UseVisualStyleBackColor = true;
			this.btnAction.Click += new System.EventHandler(this.btnAction_Click);
			// 
			// CATButtonUserControl
			// 
			this.Controls.Add(this.btnAction);
			this.Name = this.GetType().Name;
			this.Size = new System.Drawing.Size(192, 23);
			this.ResumeLayout(false);
		}
		#endregion "Internal Initialisation of all display components for this control"

		#region "Event handlers for internal sub controls"
		private void btnAction_Click(object sender, System.EventArgs e)
		{
			// An exception from ButtonClickAction is logged here and goes no further, so a failing
			// click leaves the wizard running.
			try
			{
				//exit if in the wizard workbench
				if (InWorkBench)
					return;

				ButtonClickAction();
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// What a click on the button does in the running wizard.
		/// </summary>
		protected abstract void ButtonClickAction();
		#endregion "Event handlers for internal sub controls"
	}
}
