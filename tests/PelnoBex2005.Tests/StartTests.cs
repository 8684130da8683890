using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace PelnoBex2005.Tests
{
    /// <summary>
    /// The start as Visual Studio makes it (the host's new-project run), with the product's registry
    /// settings loaded into a private Mono registry. A timer plays the user: on the registration
    /// screen it presses Close (going on unregistered), every other window it closes, noting first
    /// which of the wizard form's buttons lie wholly inside the form.
    /// </summary>
    public class StartTests
    {
        [Fact]
        public void NewProject_ShowsRegistrationScreenThenOpensWizardForm()
        {
            string root = Path.Combine(Path.GetTempPath(), "pelnobex2005-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(root, "registry"));
            string reg = Path.Combine(Path.GetDirectoryName(typeof(StartTests).Assembly.Location), "PelnoBex.reg");
            Assert.Equal(0, RegistryLoader.Program.Main(new[] { reg, Path.Combine(root, "deploy") }));

            List<string> windows = new List<string>();
            List<string> buttonsInside = new List<string>();
            StringWriter reported = new StringWriter();
            int exitCode = -1;
            Thread ui = new Thread(() =>
            {
                System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 300 };
                timer.Tick += (s, e) =>
                {
                    List<Form> open = new List<Form>();
                    foreach (Form form in Application.OpenForms)
                        open.Add(form);
                    foreach (Form form in open)
                    {
                        windows.Add(form.GetType().Name);
                        if (form.GetType().Name == "Unregistered")
                            ((Button)form.CancelButton).PerformClick();
                        else
                        {
                            AddButtonsInside(form, form, buttonsInside);
                            form.Close();
                        }
                    }
                };
                timer.Start();
                Console.SetError(reported);
                exitCode = VisualStudioHost.Program.Main(new[] { Path.Combine(root, "Shop") });
                timer.Stop();
            });
            ui.SetApartmentState(ApartmentState.STA);
            ui.IsBackground = true;
            ui.Start();
            Assert.True(ui.Join(TimeSpan.FromMinutes(2)), "the start did not end: " + string.Join(" ", windows));

            Assert.Equal(0, exitCode);
            Assert.True(Directory.Exists(Path.Combine(root, "Shop")));
            Assert.Equal(new[] { "Unregistered", "BaseWizard" }, windows);
            // The form's layout is read through a hidden string: its loader fails there and reports it.
            Assert.Contains("FormHandler.ReadXMLConfigFile", reported.ToString());
            Assert.Equal(new[] { "< Back", "Next >", "Finish", "Cancel" }, buttonsInside);
        }

        /// <summary>
        /// Adds the text of each button under control that lies wholly inside the form's client area.
        /// </summary>
        private static void AddButtonsInside(Form form, Control control, List<string> inside)
        {
            foreach (Control child in control.Controls)
            {
                if (child is Button && form.ClientRectangle.Contains(form.RectangleToClient(child.RectangleToScreen(child.ClientRectangle))))
                    inside.Add(child.Text);
                AddButtonsInside(form, child, inside);
            }
        }
    }
}
