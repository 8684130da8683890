/*
 * Building, defaults and workbench handling all come from the base button class. In the running
 * wizard a click calls ShowErrorList on the root wizard form, and any exception from that call is
 * logged by the base click handler.
 */
using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that shows the wizard's error list.
	/// </summary>
	public class CATErrorListButton : PelnoBex.BaseServices.UserControls.CATButtonUserControl
	{
		#region "Constructors/Destructors"
		public CATErrorListButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
		}

		public CATErrorListButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(XmlControlNode, objRootForm)
		{
		}
		#endregion "Constructors/Destructors"

		#region "Event handlers for internal sub controls"
		protected override void ButtonClickAction()
		{
			RootForm.ShowErrorList();
		}
		#endregion "Event handlers for internal sub controls"
	}
}
