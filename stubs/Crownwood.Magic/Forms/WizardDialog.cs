// Stand-in for the third-party Crownwood.Magic library (not served): WizardDialog with only the members the wizard calls.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Crownwood.Magic.Controls;

namespace Crownwood.Magic.Forms
{
    /// <summary>
    /// A form filled by one WizardControl whose clicks and page changes reach the virtual
    /// methods below. Cancel closes the dialog with DialogResult.Cancel, Finish with OK.
    /// </summary>
    public class WizardDialog : Form
    {
        protected WizardControl wizardControl;

        public WizardDialog()
        {
            wizardControl = new WizardControl();
            wizardControl.Dock = DockStyle.Fill;
            wizardControl.NextClick += new CancelEventHandler(OnNextClick);
            wizardControl.BackClick += new CancelEventHandler(OnBackClick);
            wizardControl.CancelClick += new EventHandler(OnCancelClick);
            wizardControl.FinishClick += new EventHandler(OnFinishClick);
            wizardControl.WizardPageEnter += new WizardControl.WizardPageHandler(OnWizardPageEnter);
            wizardControl.WizardPageLeave += new WizardControl.WizardPageHandler(OnWizardPageLeave);
            Controls.Add(wizardControl);
        }

        protected virtual void OnWizardPageEnter(WizardPage wp, WizardControl wc)
        {
        }

        protected virtual void OnWizardPageLeave(WizardPage wp, WizardControl wc)
        {
        }

        protected virtual void OnNextClick(object sender, CancelEventArgs e)
        {
        }

        protected virtual void OnBackClick(object sender, CancelEventArgs e)
        {
        }

        protected virtual void OnCancelClick(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        protected virtual void OnFinishClick(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
