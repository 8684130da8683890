/*
 * Shows a license registration dialog. It fills name, company and key from local-machine registry
 * values, then lets the user validate a key, open a free-license form, open the purchase URL, or
 * continue in demo mode. Validating checks the typed name and key, writes all three values to the
 * registry and calls SecurityHelper.RegisterProduct, closing only on success. The hidden
 * eflag_Text_Box carries the outcome back to the caller, and continuing also sets a global demo
 * parameter in ParamCache.
 */
using System;
using System.Windows;
using System.Windows.Forms;
using System.Resources;

using Microsoft.Win32;

using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.Parameters;

namespace PelnoBex.BaseServices.Security
{
	public class Unregistered : Form
	{
		private System.ComponentModel.IContainer components;
		private Label label1;
		private PictureBox splashPictureBox;
		private TextBox registrationName;
		private TextBox registrationCompany;
		private Label label4;
		private TextBox registrationKey;
		private Label label5;
		private Label welcomeLabel;
		private Button registerButton;
		private Button purchaseButton;
		private Button freeButton;
		/// <summary>
		/// With the control box turned off, the buttons are the only way out. This button runs the
		/// continue handler, and through its DialogResult it also ends a modal ShowDialog with
		/// Cancel.
		/// </summary>
		private Button cancelButton;

		/// <summary>
		/// Hidden field that holds the dialog's outcome: the demo key on continue, the error text
		/// on a failed registration, and empty otherwise.
		/// </summary>
		internal TextBox eflag_Text_Box;
		
		public Unregistered()
		{
			InitializeComponent();
			// LoadRegInfo writes into the text boxes that InitializeComponent creates, so it must
			// run after it.
			this.LoadRegInfo();
		}

		private void LoadRegInfo()
		{
			this.registrationName.Text = RegistryAccessor.GetLocalMachineStringValueWithDefault(VendorRegistryKeys.CWUser, "");
			this.registrationCompany.Text = RegistryAccessor.GetLocalMachineStringValueWithDefault(VendorRegistryKeys.CWCompany, "");			
			// A missing key falls back to the demo string, which then fails the checks below, so
			// the key box stays blank.
			string iValue = RegistryAccessor.GetLocalMachineStringValueWithDefault(VendorRegistryKeys.CWKey, AdobeCATEnvironmentSettings.DemoString);
            
			// publish starts true and each failed check clears it, so the key box is filled only
			// when every check passes.
			bool publish = true;

			// The comparison lowercases the stored value, so any casing of the "none" marker is
			// rejected.
			if (iValue.ToLower() == AdobeCATEnvironmentSettings.NoneString)
				publish = false;
			
			// Only a stored key of exactly 44 characters is shown.
			if (iValue.Length != 44)
				publish = false;

			if (publish)
				this.registrationKey.Text = iValue;
		}

		void onFreeClicked(System.Object sender, System.EventArgs e)
		{
			FreeRegistrationForm frmReg = new FreeRegistrationForm();			

			// ShowDialog blocks until the free form closes, so its result box is read only after
			// the user is done there.
			frmReg.ShowDialog();
            // The free form counts as successful only when its key text, uppercased, equals the
            // free-license header. Any other result leaves this dialog open.
            if ((frmReg.resultTextBox.Text.ToUpper() == AdobeCATEnvironmentSettings.FreeLicenseHeader))
			{
				// Reloading before Close reads the three registry values back into the boxes.
				this.LoadRegInfo();
				this.Close();
			}
		}



		void onBuyClicked(System.Object sender, System.EventArgs e)
		{
			string buyUrl = AdobeCATEnvironmentSettings.CompanyRegistrationURL;
			// Process.Start hands the URL to the shell, which opens it with the default handler.
			System.Diagnostics.Process.Start(buyUrl);
		}

		void onContinueClicked(System.Object sender, System.EventArgs e)
		{
			// This handler is wired to the Close button, which is also the form's CancelButton for
			// Esc. Even a plain dismissal therefore records the demo key and sets the demo flag.
			eflag_Text_Box.Text = AdobeCATEnvironmentSettings.CleanDemo_Key;
			ParamCache.GlobalWizardParams.AddCustomParam(AdobeCATEnvironmentSettings.DemoGlobalParam, true);
			this.Close();
		}

		void onRegisterClicked(System.Object sender, System.EventArgs e)
		{
			// Cleared first so a failure from an earlier attempt is not left behind.
			this.eflag_Text_Box.Text = "";

			// Only the name and key are required; the company may be empty.
			if (this.registrationName.Text.Length == 0)
			{
				MessageBox.Show(AdobeCATEnvironmentSettings.PopupRegNoName, AdobeCATEnvironmentSettings.PopupRegTitle);
				return;
			}

			// The trimmed key is written back so that the validation and the registry both see it
			// without surrounding whitespace.
			this.registrationKey.Text = this.registrationKey.Text.Trim();
			if (this.registrationKey.Text.Length == 0)
			{
				MessageBox.Show(AdobeCATEnvironmentSettings.PopupRegNoKey, AdobeCATEnvironmentSettings.PopupRegTitle);
				return;
			}

			// The key format is checked before anything is written, so a rejected key leaves the
			// registry untouched.
			if (!SecurityHelper.HasValidRegistrationKey(this.registrationKey.Text))
			{
				MessageBox.Show(AdobeCATEnvironmentSettings.PopupRegBadKey, AdobeCATEnvironmentSettings.PopupRegTitle);
				return;
			}

			// The values are saved before registering, so they stay stored even when registration
			// fails.
			RegistryAccessor.SetRegistryValue(VendorRegistryKeys.CWUser, this.registrationName.Text);
			RegistryAccessor.SetRegistryValue(VendorRegistryKeys.CWCompany, this.registrationCompany.Text);
			RegistryAccessor.SetRegistryValue(VendorRegistryKeys.CWKey, this.registrationKey.Text);

			string error = SecurityHelper.RegisterProduct();

			// Failure is detected only by the flag appearing in the returned text. On failure the
			// dialog stays open for another try.
			if (error.IndexOf(AdobeCATEnvironmentSettings.ExceptionFlag) != -1)
			{
				// The popup shows the message prefix plus the error, while the hidden box gets the
				// raw error alone.
				string userError = AdobeCATEnvironmentSettings.PopupRegError + error;
				this.eflag_Text_Box.Text = error;
				MessageBox.Show(userError, AdobeCATEnvironmentSettings.AppName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
			else
				this.Close();
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Child components are released only on an explicit Dispose, not on the finalizer
			// path.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}


		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Unregistered));
			this.label1 = new System.Windows.Forms.Label();
            this.splashPictureBox = new System.Windows.Forms.PictureBox();
            this.registrationName = new System.Windows.Forms.TextBox();
            this.registrationCompany = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.registrationKey = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.welcomeLabel = new System.Windows.Forms.Label();
            this.registerButton = new System.Windows.Forms.Button();
            this.purchaseButton = new System.Windows.Forms.Button();
            this.freeButton = new System.Windows.Forms.Button();
            this.cancelButton = new System.Windows.Forms.Button();
            this.eflag_Text_Box = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.splashPictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 176);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(60, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Serial Number";
            // 
            // splashPictureBox
            // 
            this.splashPictureBox.BackColor = System.Drawing.Color.White;
            this.splashPictureBox.Image = ((System.Drawing.Image)(resources.GetObject("splashPictureBox.Image")));
            this.splashPictureBox.Location = new System.Drawing.Point(15, 13);
            this.splashPictureBox.Name = "splashPictureBox";
            this.splashPictureBox.Size = new System.Drawing.Size(514, 83);
            this.splashPictureBox.TabIndex = 1;
            this.splashPictureBox.TabStop = false;
            // 
            // registrationName
            // 
            this.registrationName.Location = new System.Drawing.Point(114, 176);
            this.registrationName.Name = "registrationName";
            this.registrationName.Size = new System.Drawing.Size(415, 20);
            this.registrationName.TabIndex = 2;
            // 
            // registrationCompany
            // 
            this.registrationCompany.Location = new System.Drawing.Point(114, 202);
            this.registrationCompany.Name = "registrationCompany";
            this.registrationCompany.Size = new System.Drawing.Size(415, 20);
            this.registrationCompany.TabIndex = 4;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(12, 202);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(51, 13);
            this.label4.TabIndex = 3;
            this.label4.Text = "Company";
            // 
            // registrationKey
            // 
            this.registrationKey.Location = new System.Drawing.Point(114, 228);
            this.registrationKey.Name = "registrationKey";
            this.registrationKey.Size = new System.Drawing.Size(415, 20);
            this.registrationKey.TabIndex = 6;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(12, 228);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(91, 13);
            this.label5.TabIndex = 5;
            this.label5.Text = "Serial Number ID";
            // 
            // welcomeLabel
            // 
            this.welcomeLabel.Location = new System.Drawing.Point(12, 108);
            this.welcomeLabel.Name = "welcomeLabel";
            this.welcomeLabel.Size = new System.Drawing.Size(517, 65);
            this.welcomeLabel.TabIndex = 7;
            this.welcomeLabel.Text = resources.GetString("welcomeLabel.Text");
            // 
            // registerButton
            // 
            this.registerButton.Location = new System.Drawing.Point(15, 258);
            this.registerButton.Name = "registerButton";
            this.registerButton.Size = new System.Drawing.Size(124, 23);
            this.registerButton.TabIndex = 8;
            this.registerButton.Text = "Validate";
            this.registerButton.Click += new System.EventHandler(this.onRegisterClicked);
            // 
            // purchaseButton
            // 
            this.purchaseButton.Location = new System.Drawing.Point(275, 258);
            this.purchaseButton.Name = "purchaseButton";
            this.purchaseButton.Size = new System.Drawing.Size(124, 23);
            this.purchaseButton.TabIndex = 9;
            this.purchaseButton.Text = "Get a Serial Number";
            this.purchaseButton.Click += new System.EventHandler(this.onFreeClicked);
            // 
            // freeButton
            // 
            this.freeButton.Location = new System.Drawing.Point(145, 258);
            this.freeButton.Name = "freeButton";
            this.freeButton.Size = new System.Drawing.Size(124, 23);
            this.freeButton.TabIndex = 10;
            this.freeButton.Text = "Upgrade License";
            this.freeButton.Click += new System.EventHandler(this.onBuyClicked);
            // 
            // cancelButton
            // 
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Location = new System.Drawing.Point(405, 258);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(124, 23);
            this.cancelButton.TabIndex = 11;
            this.cancelButton.Text = "Close";
			this.cancelButton.Click += new System.EventHandler(this.onContinueClicked);
            // 
            // eflag_Text_Box
            // 
            this.eflag_Text_Box.Location = new System.Drawing.Point(2, 278);
            this.eflag_Text_Box.Name = "eflag_Text_Box";
            this.eflag_Text_Box.Size = new System.Drawing.Size(28, 20);
            this.eflag_Text_Box.TabIndex = 12;
            this.eflag_Text_Box.Visible = false;
            // 
            // Unregistered
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new System.Drawing.Size(544, 293);
            this.ControlBox = false;
            this.Controls.Add(this.eflag_Text_Box);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.freeButton);
            this.Controls.Add(this.purchaseButton);
            this.Controls.Add(this.registerButton);
            this.Controls.Add(this.welcomeLabel);
            this.Controls.Add(this.registrationKey);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.registrationCompany);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.registrationName);
            this.Controls.Add(this.splashPictureBox);
            this.Controls.Add(this.label1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Unregistered";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "License Registration";
            ((System.ComponentModel.ISupportInitialize)(this.splashPictureBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		
		#endregion
	}
}
