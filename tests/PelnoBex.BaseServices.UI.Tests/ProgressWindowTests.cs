/*
 * Tests the shared progress window held by BaseGenerator.Progress. Setting a new step shows it in
 * lblProgress and clears the detail line, and an overlong detail is cut down to the text before
 * its first comma.
 */
using System.Windows.Forms;
using PelnoBex.BaseServices.Generator;
using Xunit;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The generator's progress window (BaseGenerator.Progress) showing its main and detail lines.
	/// </summary>
	public class ProgressWindowTests
	{
		private static string LabelText(Form form, string name)
		{
			return form.Controls[name].Text;
		}

		[Fact]
		public void ShowsTitleStepAndDetail_ANewStepClearsTheDetail()
		{
			frmProgress progress = BaseGenerator.Progress;
			progress.Show();
			try
			{
				progress.TitleText = "Generating";
				progress.ProgressText = "Tables";
				progress.SubProgressText = "Customers";
				Assert.Equal("Generating", progress.Text);
				Assert.Equal("Tables", LabelText(progress, "lblProgress"));
				Assert.Equal("Customers", progress.SubProgressText);

				progress.ProgressText = "Pages";
				Assert.Equal("Pages", LabelText(progress, "lblProgress"));
				// The detail line set for the previous step is cleared by the new step.
				Assert.Equal("", progress.SubProgressText);
			}
			finally
			{
				progress.Hide();
			}
		}

		[Fact]
		public void ALongDetailIsCutAtItsFirstComma()
		{
			frmProgress progress = BaseGenerator.Progress;
			// This detail is 108 characters long; only "Orders", the text before the first comma,
			// should remain.
			string detail = "Orders, " + new string('x', 100);

			progress.SubProgressText = detail;

			Assert.Equal("Orders", progress.SubProgressText);
		}
	}
}
