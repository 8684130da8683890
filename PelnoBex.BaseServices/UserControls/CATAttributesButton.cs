/*
 * Hosts a single button as a wizard control. The button is built from an optional XML node: layout
 * and display properties are first reset to defaults, then any that have a tag in the node are
 * overwritten. Clicking the button outside the workbench fetches a cached custom parameter, casts
 * it to a tree node collection and hands it to the root wizard form's attribute editor.
 */
using System;
using PelnoBex.BaseServices.WizardForm;
using System.Xml;
using PelnoBex.BaseServices.Parameters;
using System.Windows.Forms;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.UserControls
{
    public class CATAttributesButton : CATBaseUserControl
    {
        private Button attributesButton;

        /// <summary>
        /// With no XML node, only the defaults are applied.
        /// </summary>
        public CATAttributesButton(BaseWizard objRootForm) : base(objRootForm)
        {
            this.InitializeComponent();
            this.LoadWizardControl(null);
        }

        public CATAttributesButton(XmlNode XmlControlNode, BaseWizard objRootForm)
            : base(objRootForm)
        {
            this.InitializeComponent();
            this.LoadWizardControl(XmlControlNode);
        }

        /// <summary>
        /// Defaults run first, so any property whose tag is absent from the node keeps its default
        /// value.
        /// </summary>
        private void LoadWizardControl(XmlNode wizardControlNode)
        {
            this.WizardControl_SetDefaults();

            if (wizardControlNode != null)
            {
                this.SetCATBaseUserControlParams(wizardControlNode);

                this.WizardControl_SetControlParams();
            }
        }

        private void WizardControl_SetDefaults()
        {
            this.Enabled = true;
            this.Left = 0;
            this.Top = 0;
            this.Name = string.Empty;
            this.Width = 0;
            this.Height = 0;
            // Tag is left as it is in the workbench, here and in WizardControl_SetControlParams.
            if (!InWorkBench)
                this.Tag = string.Empty;
            this.Visible = true;
            this.attributesButton.Text = string.Empty;
        }

        private void WizardControl_SetControlParams()
        {
            // Each property changes only when its tag exists; for example, a node holding just a
            // width tag of 150 gives Width 150 while Left, Top and Height stay 0.
            if (ControlTagExists(b.ak.cav()))
                this.attributesButton.Text = GetControlTagValueString(b.ak.cav());

            if (ControlTagExists(b.ak.bmu()))
                this.Enabled = GetControlTagValueBool(b.ak.bmu());

            if (ControlTagExists(b.ak.bmv()))
                this.Left = GetControlTagValueInt(b.ak.bmv());

            if (ControlTagExists(b.ak.bmw()))
                this.Top = GetControlTagValueInt(b.ak.bmw());

            if (ControlTagExists(b.ak.bmx()))
                this.Name = GetControlTagValueString(b.ak.bmx());

            if (ControlTagExists(b.ak.bmz()))
                this.Width = GetControlTagValueInt(b.ak.bmz());

            if (ControlTagExists(b.ak.bna()))
                this.Height = GetControlTagValueInt(b.ak.bna());

            if (ControlTagExists(b.ak.bnb()))
                if (!InWorkBench)
                    this.Tag = GetControlTagValueString(b.ak.bnb());

            if (ControlTagExists(b.ak.bnc()))
                this.Visible = GetControlTagValueBool(b.ak.bnc());
        }

        /// <summary>
        /// The button is docked to fill the control, so the Width and Height set later resize the
        /// button too.
        /// </summary>
        private void InitializeComponent()
        {
            this.attributesButton = new Button();
            this.SuspendLayout();

            this.attributesButton.Dock = DockStyle.Fill;
            this.attributesButton.Location = new System.Drawing.Point(0, 0);
            this.attributesButton.Name = b.ak.dpt();
            this.attributesButton.Size = new System.Drawing.Size(192, 23);
            this.attributesButton.TabIndex = 0;
            this.attributesButton.Text = b.ak.ªЗ();
            this.attributesButton.UseVisualStyleBackColor = true;
            this.attributesButton.Click += new EventHandler(this.OnButtonClick);

            this.Controls.Add(this.attributesButton);
            this.Name = b.ak.cty();
            this.Size = new System.Drawing.Size(192, 23);
            this.ResumeLayout(false);
        }

        private void OnButtonClick(object oSender, EventArgs e)
        {
            try
            {
                if (!InWorkBench)
                {
                    if (ParamCache.GlobalWizardParams.CustomParamExists(b.ak.dav()))
                    {
                        // The direct cast throws if the cached object is not a TreeNodeCollection,
                        // and the catch below logs it.
                        TreeNodeCollection objAttributeSchema = (TreeNodeCollection)ParamCache.GlobalWizardParams.FindCustomParamObject(b.ak.dav());
                        BaseWizard wizardForm = this.RootForm;
                        wizardForm.ShowAttributeEditor(objAttributeSchema);
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions are logged and not rethrown, so a failed click does not leave this
                // handler.
                ExceptionLogger.PublishCATException(ex);
            }
        }
    }
}
