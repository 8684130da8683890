using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that opens the registration screen of the licence check.
	/// </summary>
	public class CATRegisterButton : PelnoBex.BaseServices.UserControls.CATButtonUserControl
	{
		#region "Constructors/Destructors"
		public CATRegisterButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
		}

		public CATRegisterButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(XmlControlNode, objRootForm)
		{
		}
		#endregion "Constructors/Destructors"

		#region "Event handlers for internal sub controls"
		protected override void ButtonClickAction()
		{
			// The registration dialog decides alone; a key entered there is checked by the licence flow.
			PelnoBex.BaseServices.Security.SecurityHelper.DisplayRegistrationScreen();
		}
		#endregion "Event handlers for internal sub controls"
	}
}
