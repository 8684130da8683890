using System;
using System.Windows.Forms;

namespace PelnoBex.BaseServices.Parameters
{
	/// <summary>
	/// Asks whether a parameter's stored value is replaced by the incoming one during a merge and records
	/// the answer in the merge choice parameter, where DetermineMergeOverwriteAction reads it: Overwrite,
	/// Keep, Overwrite all, Keep all or Cancel. Closing the window leaves the default, which cancels.
	/// </summary>
	public class MergeOverwritePrompt : Form
	{
		private Label lblMessage;
		private FlowLayoutPanel pnlButtons;

		public MergeOverwritePrompt(string ParamName, string ExistingValue, string NewValue)
		{
			lblMessage = new Label();
			lblMessage.Dock = DockStyle.Fill;
			lblMessage.Text = "Parameter: " + ParamName + Environment.NewLine + "Current value: " + ExistingValue + Environment.NewLine + "Incoming value: " + NewValue + Environment.NewLine + Environment.NewLine + "Overwrite the current value?";
			pnlButtons = new FlowLayoutPanel();
			pnlButtons.Dock = DockStyle.Bottom;
			pnlButtons.Height = 36;
			pnlButtons.FlowDirection = FlowDirection.RightToLeft;
			AddButton("Cancel", Constants.TAG_CANCEL);
			AddButton("Keep all", Constants.TAG_DeployParamNames_MERGEPRESERVEALL);
			AddButton("Overwrite all", Constants.TAG_DeployParamNames_MERGEOVERWRITEALL);
			AddButton("Keep", Constants.TAG_DeployParamNames_ALWAYSPRESERVE);
			AddButton("Overwrite", Constants.TAG_MergeWizardMergeOverwrite);
			Controls.Add(lblMessage);
			Controls.Add(pnlButtons);
			Text = "Merge parameters";
			Width = 560;
			Height = 220;
			StartPosition = FormStartPosition.CenterScreen;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
		}

		private void AddButton(string Caption, string Choice)
		{
			Button btn = new Button();
			btn.Text = Caption;
			btn.Width = 96;
			btn.Click += delegate(object sender, EventArgs e)
			{
				ParamCache.GlobalWizardParams.AddCustomParam(Constants.TAG_MergeWizardMergeOverwriteParamToDelete, Choice);
				Close();
			};
			pnlButtons.Controls.Add(btn);
		}
	}
}
