using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that shows its help text (caption, content and help link) in a balloon beside it.
	/// </summary>
	public class CATBalloonHelpButton : PelnoBex.BaseServices.UserControls.CATBaseUserControl
	{
		#region "Sub Controls"
		private System.Windows.Forms.Button btnBalloonHelp;
		/// <summary>
		/// The balloon the help is shown in.
		/// </summary>
		private System.Windows.Forms.ToolTip ttBalloonHelp;
		private string m_Caption = "";
		private string m_Content = "";
		private string m_HelpLink = "";
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		public CATBalloonHelpButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
			InitializeComponent();
			SetDefaultParams(null);
		}

		public CATBalloonHelpButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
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
			btnBalloonHelp.Text = "";
			m_Caption = "";
			m_Content = "";
			m_HelpLink = "";
		}

		private void UpdateControlDisplay()
		{
			if (ControlTagExists(Constants.TagText()))
				btnBalloonHelp.Text = GetControlTagValueString(Constants.TagText());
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
			if (ControlTagExists(Constants.cCAPTION))
				m_Caption = GetControlTagValueString(Constants.cCAPTION);
			if (ControlTagExists(Constants.cCONTENT))
				m_Content = GetControlTagValueString(Constants.cCONTENT);
			if (ControlTagExists(Constants.cHELPLINK))
				m_HelpLink = GetControlTagValueString(Constants.cHELPLINK);
		}
		#endregion

		#region "Internal Initialisation of all display components for this control"
		private void InitializeComponent()
		{
			this.btnBalloonHelp = new System.Windows.Forms.Button();
			this.ttBalloonHelp = new System.Windows.Forms.ToolTip();
			this.SuspendLayout();
			// 
			// ttBalloonHelp
			// 
			this.ttBalloonHelp.IsBalloon = true;
			// 
			// btnBalloonHelp
			// 
			this.btnBalloonHelp.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnBalloonHelp.Location = new System.Drawing.Point(0, 0);
			this.btnBalloonHelp.Name = "btnBalloonHelp";
			this.btnBalloonHelp.Size = new System.Drawing.Size(192, 23);
			this.btnBalloonHelp.TabIndex = 0;
			this.btnBalloonHelp.UseVisualStyleBackColor = true;
			this.btnBalloonHelp.Click += new System.EventHandler(this.btnBalloonHelp_Click);
			// 
			// CATBalloonHelpButton
			// 
			this.Controls.Add(this.btnBalloonHelp);
			this.Name = "CATBalloonHelpButton";
			this.Size = new System.Drawing.Size(192, 23);
			this.ResumeLayout(false);
		}
		#endregion "Internal Initialisation of all display components for this control"

		#region "Event handlers for internal sub controls"
		private void btnBalloonHelp_Click(object sender, System.EventArgs e)
		{
			try
			{
				//exit if in the wizard workbench
				if (InWorkBench)
					return;

				// The help link, when there is one, follows the content on its own line.
				string strText = m_Content;
				if (m_HelpLink.Length != 0)
					strText = strText + Environment.NewLine + m_HelpLink;

				ttBalloonHelp.ToolTipTitle = m_Caption;
				ttBalloonHelp.SetToolTip(btnBalloonHelp, strText);
				ttBalloonHelp.Show(strText, btnBalloonHelp, btnBalloonHelp.Width / 2, btnBalloonHelp.Height / 2);
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}
		#endregion "Event handlers for internal sub controls"
	}
}
