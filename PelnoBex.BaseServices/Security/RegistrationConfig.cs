/*
 * A dialog that asks the user to choose between offline mode with proxy settings and online mode
 * with a licence key, and shows an error message passed in by the caller. Clicks on either radio
 * button and edits in the three text boxes all go through RadioChanged to ChangeFormState, which
 * enables the chosen mode's group and the OK button. On OK, offline mode tests the proxy through
 * BaseGenerator.TestProxyAccess, and online mode validates the key and stores it in the registry.
 * The dialog closes only when that step succeeds; otherwise the error goes to lblError.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Net;
using PelnoBex.BaseServices.RegistryHelper;

namespace PelnoBex.BaseServices.Security
{
	public class RegistrationConfig :  System.Windows.Forms.Form 
	{
		/// <summary>
		/// InitializeComponent never assigns this, so it stays null and Dispose skips it.
		/// </summary>
		private System.ComponentModel.Container components = null;

		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.TextBox txtProxyServer;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox txtProxyPort;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox txtLicenceKey;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox txtKeyHelp;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.RadioButton radOnline;
		private System.Windows.Forms.RadioButton radOffline;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label lblError;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Both radios share groupBox1, so checking one clears the other; btnCancel is the form's
		/// CancelButton, so Escape also closes the dialog.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RegistrationConfig));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.radOnline = new System.Windows.Forms.RadioButton();
            this.radOffline = new System.Windows.Forms.RadioButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.txtProxyPort = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtProxyServer = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.txtLicenceKey = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.txtKeyHelp = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.lblError = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.radOnline);
            this.groupBox1.Controls.Add(this.radOffline);
            this.groupBox1.Location = new System.Drawing.Point(615, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(161, 69);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Generator Mode";
            // 
            // radOnline
            // 
            this.radOnline.AutoSize = true;
            this.radOnline.Location = new System.Drawing.Point(7, 43);
            this.radOnline.Name = "radOnline";
            this.radOnline.Size = new System.Drawing.Size(137, 17);
            this.radOnline.TabIndex = 1;
            this.radOnline.TabStop = true;
            this.radOnline.Text = "Registered User (online)";
            this.radOnline.UseVisualStyleBackColor = true;
            this.radOnline.Click += new System.EventHandler(this.RadioChanged);
            // 
            // radOffline
            // 
            this.radOffline.AutoSize = true;
            this.radOffline.Location = new System.Drawing.Point(7, 20);
            this.radOffline.Name = "radOffline";
            this.radOffline.Size = new System.Drawing.Size(139, 17);
            this.radOffline.TabIndex = 0;
            this.radOffline.TabStop = true;
            this.radOffline.Text = "Trial / Demo User (offline)";
            this.radOffline.UseVisualStyleBackColor = true;
            this.radOffline.Click += new System.EventHandler(this.RadioChanged);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.txtProxyPort);
            this.groupBox2.Controls.Add(this.label2);
            this.groupBox2.Controls.Add(this.txtProxyServer);
            this.groupBox2.Controls.Add(this.label1);
            this.groupBox2.Location = new System.Drawing.Point(22, 96);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(754, 86);
            this.groupBox2.TabIndex = 1;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Internet Proxy Information (if required)";
            // 
            // txtProxyPort
            // 
            this.txtProxyPort.Location = new System.Drawing.Point(134, 50);
            this.txtProxyPort.Name = "txtProxyPort";
            this.txtProxyPort.Size = new System.Drawing.Size(103, 20);
            this.txtProxyPort.TabIndex = 3;
            this.txtProxyPort.TextChanged += new System.EventHandler(this.RadioChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(16, 53);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(92, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "Proxy Server Port:";
            // 
            // txtProxyServer
            // 
            this.txtProxyServer.Location = new System.Drawing.Point(134, 24);
            this.txtProxyServer.Name = "txtProxyServer";
            this.txtProxyServer.Size = new System.Drawing.Size(595, 20);
            this.txtProxyServer.TabIndex = 1;
            this.txtProxyServer.TextChanged += new System.EventHandler(this.RadioChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(16, 27);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(95, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Proxy Server URL:";
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.txtLicenceKey);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.txtKeyHelp);
            this.groupBox3.Controls.Add(this.label4);
            this.groupBox3.Controls.Add(this.label5);
            this.groupBox3.Location = new System.Drawing.Point(22, 197);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(754, 271);
            this.groupBox3.TabIndex = 2;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Registration For Legal Use";
            // 
            // txtLicenceKey
            // 
            this.txtLicenceKey.Location = new System.Drawing.Point(397, 113);
            this.txtLicenceKey.Multiline = true;
            this.txtLicenceKey.Name = "txtLicenceKey";
            this.txtLicenceKey.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtLicenceKey.Size = new System.Drawing.Size(335, 143);
            this.txtLicenceKey.TabIndex = 7;
            this.txtLicenceKey.TextChanged += new System.EventHandler(this.RadioChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(394, 86);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(111, 13);
            this.label3.TabIndex = 6;
            this.label3.Text = "License Key (enter here)";
            // 
            // txtKeyHelp
            // 
            this.txtKeyHelp.Location = new System.Drawing.Point(19, 113);
            this.txtKeyHelp.Multiline = true;
            this.txtKeyHelp.Name = "txtKeyHelp";
            this.txtKeyHelp.ReadOnly = true;
            this.txtKeyHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtKeyHelp.Size = new System.Drawing.Size(345, 143);
            this.txtKeyHelp.TabIndex = 5;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(16, 86);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(79, 13);
            this.label4.TabIndex = 4;
            this.label4.Text = "Personal Details";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(24, 21);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(707, 65);
            this.label5.TabIndex = 8;
            this.label5.Text = resources.GetString("label5.Text");
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(19, 12);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(535, 13);
            this.label6.TabIndex = 3;
            this.label6.Text = "The following question is a one time configuration of the ApplicationGenerator bu" +
                "ilder features. You may modify these settings later in the option customization " +
                "section.";
            // 
            // lblError
            // 
            this.lblError.ForeColor = System.Drawing.Color.Red;
            this.lblError.Location = new System.Drawing.Point(22, 32);
            this.lblError.Name = "lblError";
            this.lblError.Size = new System.Drawing.Size(587, 61);
            this.lblError.TabIndex = 4;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(577, 474);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 5;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(678, 474);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // RegistrationConfig
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(804, 509);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.lblError);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "RegistrationConfig";
            this.Text = "ApplicationGenerator Proxy Configuration";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
        /// <summary>
        /// Neither radio starts checked, so the closing ChangeFormState call leaves both groups and
        /// OK disabled until the user picks a mode.
        /// </summary>
        public RegistrationConfig(string ErrorMessage)
        {
            // Must run first, because every control field is null until it does.
            InitializeComponent();
            this.lblError.Text = ErrorMessage;
            // The read-only help box shows the licence text held in ReferenceData.
            txtKeyHelp.Text=BaseServices.ReferenceData.License;
            ChangeFormState();
        }

        private void ChangeFormState()
        {
            // OK stays disabled until the chosen mode's required field has text; with neither
            // option checked it never becomes enabled.
            btnOK.Enabled = false;

            // The proxy group is usable only in offline mode and the licence group only in online
            // mode.
            if (this.radOffline.Checked)
            {
                groupBox2.Enabled = true;
                if (txtProxyServer.Text.Length > 0)
                    btnOK.Enabled = true;
            }
            else
                groupBox2.Enabled = false;

            if (this.radOnline.Checked)
            {
                this.groupBox3.Enabled = true;
                if (txtLicenceKey.Text.Length > 0)
                    btnOK.Enabled = true;            
            }
            else
                this.groupBox3.Enabled = false;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                if (radOffline.Checked)
                {
                    string proxyString = txtProxyServer.Text;
                    // The port is added only when one was entered, giving "server:port".
                    if (txtProxyPort.Text.Length > 0)
                        proxyString = proxyString + ReferenceData.ColonString + txtProxyPort.Text;
                    // The proxy is created to bypass local addresses.
                    WebProxy proxyWebServer = new WebProxy(proxyString, true);
                    // Test the proxy server information if Offline mode requested
                    string strError = Generator.BaseGenerator.TestProxyAccess(proxyWebServer);
                    // An empty result means the proxy test passed; any other text is shown and the
                    // dialog stays open for correction.
                    if (strError.Length != 0)
                        this.lblError.Text = strError;
                    else
                        this.Close();
                }
                // Only write back keys, when Online Registered user - avoid overwritting
                if (radOnline.Checked)
                {
                    string Key = txtLicenceKey.Text;
                    // The registry is written only after the key passes ValidateKey, so an invalid
                    // key never replaces the stored one.
                    if (Generator.BaseGenerator.ValidateKey(Key))
                    {
                        // The key is stored under ReferenceData.RegistryItem before the form
                        // closes.
                        RegistryAccessor.SetRegistryValue(ReferenceData.RegistryItem, Key);
                        this.Close();
                    }
                    else
                        this.lblError.Text = "Invalid registration / licence key.";
                }
            }
            catch(Exception exp)
            {
                // Any failure, such as a malformed proxy address, is shown on the form and the
                // dialog stays open.
                this.lblError.Text = exp.Message;
            }
        }

        /// <summary>
        /// This handler is also connected to TextChanged on the text boxes, so the OK state is
        /// recalculated after every edit.
        /// </summary>
        private void RadioChanged(object sender, System.EventArgs e)
        {
             ChangeFormState();
        }

	}
}
