using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that shows its help text (caption, content and help link) in a balloon beside it.
	/// </summary>
	public class CATBalloonHelpButton : PelnoBex.BaseServices.UserControls.CATButtonUserControl
	{
		#region "Sub Controls"
		/// <summary>
		/// The balloon the help is shown in.
		/// </summary>
		private System.Windows.Forms.ToolTip ttBalloonHelp = new System.Windows.Forms.ToolTip() { IsBalloon = true };
		private string m_Caption = "";
		private string m_Content = "";
		private string m_HelpLink = "";
		#endregion "Sub Controls"

		#region "Constructors/Destructors"
		public CATBalloonHelpButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
		}

		public CATBalloonHelpButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(XmlControlNode, objRootForm)
		{
		}
		#endregion "Constructors/Destructors"

		#region "Default initialisation of wizard control"
		protected override void SetWizardParametersToDefaults()
		{
			base.SetWizardParametersToDefaults();
			m_Caption = "";
			m_Content = "";
			m_HelpLink = "";
		}

		protected override void UpdateControlDisplay()
		{
			base.UpdateControlDisplay();
			if (ControlTagExists(Constants.cCAPTION))
				m_Caption = GetControlTagValueString(Constants.cCAPTION);
			if (ControlTagExists(Constants.cCONTENT))
				m_Content = GetControlTagValueString(Constants.cCONTENT);
			if (ControlTagExists(Constants.cHELPLINK))
				m_HelpLink = GetControlTagValueString(Constants.cHELPLINK);
		}
		#endregion

		#region "Event handlers for internal sub controls"
		protected override void ButtonClickAction()
		{
			// The help link, when there is one, follows the content on its own line.
			string strText = m_Content;
			if (m_HelpLink.Length != 0)
				strText = strText + Environment.NewLine + m_HelpLink;

			ttBalloonHelp.ToolTipTitle = m_Caption;
			ttBalloonHelp.SetToolTip(btnAction, strText);
			ttBalloonHelp.Show(strText, btnAction, btnAction.Width / 2, btnAction.Height / 2);
		}
		#endregion "Event handlers for internal sub controls"
	}
}
