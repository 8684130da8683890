using System;
using System.Windows.Forms;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// Asks whether an edited output file may be overwritten and records the answer in the file option
	/// parameter, where ExecuteTemplate reads it: Yes and No answer for this file only, Yes to all and
	/// No to all set the option that later files are decided by without asking, Cancel stops the wizard.
	/// Closing the window counts as Cancel.
	/// </summary>
	public class OverwritePrompt : Form
	{
		private Label lblMessage;
		private FlowLayoutPanel pnlButtons;

		public OverwritePrompt(string OutputPath)
		{
			lblMessage = new Label();
			lblMessage.Dock = DockStyle.Fill;
			lblMessage.Text = "The file has been changed since it was generated:" + Environment.NewLine + OutputPath + Environment.NewLine + Environment.NewLine + "Overwrite it?";
			pnlButtons = new FlowLayoutPanel();
			pnlButtons.Dock = DockStyle.Bottom;
			pnlButtons.Height = 36;
			pnlButtons.FlowDirection = FlowDirection.RightToLeft;
			AddButton("Cancel", Constants.PELNOBEX_FILEOPTION_NONE);
			AddButton("No to all", Constants.PELNOBEX_FILEOPTION_DENY);
			AddButton("Yes to all", Constants.PELNOBEX_FILEOPTION_ALLOW);
			AddButton("No", Constants.PELNOBEX_FILEOPTION_SKIPALL);
			AddButton("Yes", Constants.PELNOBEX_FILEOPTION_ALLOWALL);
			Controls.Add(lblMessage);
			Controls.Add(pnlButtons);
			Text = "Overwrite file";
			Width = 520;
			Height = 200;
			StartPosition = FormStartPosition.CenterScreen;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			Record(Constants.PELNOBEX_FILEOPTION_NONE);
		}

		private void AddButton(string Caption, string Option)
		{
			Button btn = new Button();
			btn.Text = Caption;
			btn.Width = 88;
			btn.Click += delegate(object sender, EventArgs e)
			{
				Record(Option);
				Close();
			};
			pnlButtons.Controls.Add(btn);
		}

		private static void Record(string Option)
		{
			PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_FILEOPTION_PARAM, Option);
		}
	}
}
