using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that opens the About box.
	/// </summary>
	public class CATAboutUsButton : PelnoBex.BaseServices.UserControls.CATButtonUserControl
	{
		#region "Constructors/Destructors"
		public CATAboutUsButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
		}

		public CATAboutUsButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(XmlControlNode, objRootForm)
		{
		}
		#endregion "Constructors/Destructors"

		#region "Event handlers for internal sub controls"
		protected override void ButtonClickAction()
		{
			// Opened modally, so the wizard waits until the About box closes.
			PelnoBex.BaseServices.AboutUs.AboutUsForm frmAboutUs = new PelnoBex.BaseServices.AboutUs.AboutUsForm();
			frmAboutUs.ShowDialog();
		}
		#endregion "Event handlers for internal sub controls"
	}
}
