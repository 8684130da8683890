using System;
using System.Windows.Forms;
using System.Xml;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A button that loads a saved parameter file into the wizard and shows its values on every page.
	/// </summary>
	public class CATLoadParamsButton : PelnoBex.BaseServices.UserControls.CATButtonUserControl
	{
		#region "Constructors/Destructors"
		public CATLoadParamsButton(PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(objRootForm)
		{
		}

		public CATLoadParamsButton(XmlNode XmlControlNode, PelnoBex.BaseServices.WizardForm.BaseWizard objRootForm) : base(XmlControlNode, objRootForm)
		{
		}
		#endregion "Constructors/Destructors"

		#region "Event handlers for internal sub controls"
		protected override void ButtonClickAction()
		{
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
		#endregion "Event handlers for internal sub controls"
	}
}
