/*
 * Shows a registration dialog. When Register is pressed, it checks the required fields and writes
 * a prefixed product code, a new key, an encrypted value, a signature, the name and the company to
 * the registry. It then sends a copy of the form's data to the registration service on a
 * thread-pool thread. The constructor builds the controls first and then fills the fields and the
 * country list. Every text box, the country list and both option boxes feed one shared change
 * flag. Register runs ValidateInput, then SaveRegistration, then writes a result marker into
 * resultTextBox and closes, while Cancel only writes a different marker and closes. Exceptions in
 * each step are logged and not rethrown, and a failed send is dropped without notice.
 */
namespace PelnoBex.BaseServices.Security
{
	using System;

	/// <summary>
	/// Each row pairs a label at x 12 with an input at x 140, with rows about 24 pixels apart from
	/// y 44 down to y 430. The Register and Cancel buttons sit below the rows at y 472, and an
	/// intro label spans the top. The inputs are anchored left and right, so they widen with the
	/// form, and AutoScroll adds scroll bars when the form is made smaller than its content.
	/// </summary>
	public class FreeRegistrationForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Shared change flag: each of the three change handlers sets it to true, and
		/// InitializeFields sets it back to false as its last step, so it starts false after a
		/// construction that does not throw.
		/// </summary>
		private bool isDirty;

		/// <summary>
		/// Red note in 8.25-point regular type at the bottom left, below the last option row and
		/// above the buttons.
		/// </summary>
		private System.Windows.Forms.Label requiredNoteLabel;

		/// <summary>
		/// Each label here is 112 pixels wide and stays fixed, while its text box is 396 pixels
		/// wide and anchored top, left and right, so only the box stretches when the form is
		/// resized.
		/// </summary>
		private System.Windows.Forms.Label firstNameLabel;

		/// <summary>
		/// Required by ValidateInput. Its text is joined to the last name when the name is written
		/// to the registry, and it is sent to the service as Text1.
		/// </summary>
		private System.Windows.Forms.TextBox firstNameTextBox;

		private System.Windows.Forms.Label middleNameLabel;

		/// <summary>
		/// Optional: it is never validated and is not part of the stored name. It only reaches the
		/// service, as Text2.
		/// </summary>
		private System.Windows.Forms.TextBox middleNameTextBox;

		private System.Windows.Forms.Label lastNameLabel;

		/// <summary>
		/// Required and checked right after the first name. It is stored after the joining string
		/// in the registry name value and sent as Text3.
		/// </summary>
		private System.Windows.Forms.TextBox lastNameTextBox;

		private System.Windows.Forms.Label companyLabel;

		/// <summary>
		/// Optional. It is written to the registry under the value named by the same call that
		/// supplies the company label's text, and sent as Text4.
		/// </summary>
		private System.Windows.Forms.TextBox companyTextBox;

		private System.Windows.Forms.Label detail1Label;

		/// <summary>
		/// The detail boxes are not validated and not written to the registry, and each one only
		/// reaches the service. detail1 to detail3 go as Text5 to Text7, detail4 to detail7 as
		/// Text9 to Text12 after the e-mail, and detail8 and detail9 as Text14 and Text15 after the
		/// country.
		/// </summary>
		private System.Windows.Forms.TextBox detail1TextBox;

		private System.Windows.Forms.Label detail2Label;

		private System.Windows.Forms.TextBox detail2TextBox;

		private System.Windows.Forms.Label detail3Label;

		private System.Windows.Forms.TextBox detail3TextBox;

		private System.Windows.Forms.Label emailLabel;

		/// <summary>
		/// Required and checked last. It must be non-empty, contain two given substrings and not
		/// contain the name-joining string. It is sent as Text8 but never stored in the registry.
		/// </summary>
		private System.Windows.Forms.TextBox emailTextBox;

		private System.Windows.Forms.Label detail4Label;

		private System.Windows.Forms.TextBox detail4TextBox;

		private System.Windows.Forms.Label detail5Label;

		private System.Windows.Forms.TextBox detail5TextBox;

		private System.Windows.Forms.Label detail6Label;

		private System.Windows.Forms.TextBox detail6TextBox;

		private System.Windows.Forms.Label detail7Label;

		private System.Windows.Forms.TextBox detail7TextBox;

		private System.Windows.Forms.Label countryLabel;

		/// <summary>
		/// Has a red required mark, but ValidateInput does not check it. SaveRegistration reads
		/// only SelectedItem and never the combo box Text, so text typed into the default editable
		/// style without selecting an item is not sent.
		/// </summary>
		private System.Windows.Forms.ComboBox countryComboBox;

		private System.Windows.Forms.Label detail8Label;

		private System.Windows.Forms.TextBox detail8TextBox;

		private System.Windows.Forms.Label detail9Label;

		private System.Windows.Forms.TextBox detail9TextBox;

		private System.Windows.Forms.Label firstOptionLabel;

		/// <summary>
		/// The box is 43 pixels tall with its check aligned to the top left, so its text can wrap
		/// over the area of the hidden second option row below it. Its state is sent as Flag1.
		/// </summary>
		private System.Windows.Forms.CheckBox firstOptionCheckBox;

		private System.Windows.Forms.Label secondOptionLabel;

		/// <summary>
		/// Hidden together with its label, so the user cannot toggle it. InitializeFields sets it
		/// unchecked, and its state is still sent as Flag2.
		/// </summary>
		private System.Windows.Forms.CheckBox secondOptionCheckBox;

		/// <summary>
		/// Both buttons are anchored top and right, so they keep their distance from the right edge
		/// when the form widens, while the fields stretch.
		/// </summary>
		private System.Windows.Forms.Button registerButton;

		private System.Windows.Forms.Button cancelButton;

		/// <summary>
		/// Spans the top of the form, 523 by 35 pixels at y 9, above the first field row at y 44.
		/// </summary>
		private System.Windows.Forms.Label introLabel;

		/// <summary>
		/// The red 12-point bold marks sit at x 118, so each one overlaps the last 6 pixels of its
		/// field label, which runs from x 12 to 124. The marks are added to Controls before the
		/// labels, and WinForms draws earlier-added controls on top, so the mark stays visible.
		/// </summary>
		private System.Windows.Forms.Label firstNameMarkLabel;

		private System.Windows.Forms.Label lastNameMarkLabel;

		private System.Windows.Forms.Label emailMarkLabel;

		/// <summary>
		/// Placed at y 332, two pixels above the country row at y 334, while the other marks share
		/// the y of their rows.
		/// </summary>
		private System.Windows.Forms.Label countryMarkLabel;

		/// <summary>
		/// Hidden and internal, it carries only the closing result, since OnRegisterClick and
		/// OnCancelClick write different markers into it before closing. Closing the form any other
		/// way, such as with the title-bar button, runs neither handler and leaves its text
		/// unchanged.
		/// </summary>
		internal System.Windows.Forms.TextBox resultTextBox;

		/// <summary>
		/// InitializeComponent never assigns this field, so it stays null unless other code sets
		/// it, and Dispose checks for null before disposing it.
		/// </summary>
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// If building the controls or filling the fields throws, the error is only logged. The
		/// form is still created and may be partly set up.
		/// </summary>
		public FreeRegistrationForm()
		{
			// InitializeFields catches and logs its own exceptions, so only a failure inside
			// InitializeComponent reaches this catch, and in that case InitializeFields is
			// skipped.
			try
			{
				this.InitializeComponent();
				// Runs after InitializeComponent because it assigns to controls created there.
				this.InitializeFields();
			}
			catch (System.Exception e)
			{
				// Controls whose creation comes after the failing statement stay null and the
				// country list stays empty, yet the form is still returned to the caller.
				ExceptionHandler.ExceptionLogger.PublishCATException(e);
			}
		}

		/// <summary>
		/// Only owned components are disposed explicitly. Child controls are disposed by
		/// base.Dispose. An exception here is logged, not rethrown.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			try
			{
				// With disposing false only base.Dispose runs, so components is not touched on the
				// finalizer path.
				if (disposing)
				{
					if (this.components != null)
					{
						this.components.Dispose();
					}
				}
				base.Dispose(disposing);
			}
			catch (System.Exception e)
			{
				// A failure in components.Dispose also skips base.Dispose, because both run in the
				// same try.
				ExceptionHandler.ExceptionLogger.PublishCATException(e);
			}
		}

		/// <summary>
		/// Builds the controls and wires their events. Register is the AcceptButton, so Enter runs
		/// validation the same way as a click. Cancel is the CancelButton and also carries
		/// DialogResult.Cancel, so Escape closes through OnCancelClick.
		/// </summary>
		private void InitializeComponent()
		{
			this.requiredNoteLabel = new System.Windows.Forms.Label();
			this.firstNameLabel = new System.Windows.Forms.Label();
			this.firstNameTextBox = new System.Windows.Forms.TextBox();
			this.middleNameLabel = new System.Windows.Forms.Label();
			this.middleNameTextBox = new System.Windows.Forms.TextBox();
			this.lastNameLabel = new System.Windows.Forms.Label();
			this.lastNameTextBox = new System.Windows.Forms.TextBox();
			this.companyLabel = new System.Windows.Forms.Label();
			this.companyTextBox = new System.Windows.Forms.TextBox();
			this.detail1Label = new System.Windows.Forms.Label();
			this.detail1TextBox = new System.Windows.Forms.TextBox();
			this.detail2Label = new System.Windows.Forms.Label();
			this.detail2TextBox = new System.Windows.Forms.TextBox();
			this.detail3Label = new System.Windows.Forms.Label();
			this.detail3TextBox = new System.Windows.Forms.TextBox();
			this.emailLabel = new System.Windows.Forms.Label();
			this.emailTextBox = new System.Windows.Forms.TextBox();
			this.detail4Label = new System.Windows.Forms.Label();
			this.detail4TextBox = new System.Windows.Forms.TextBox();
			this.detail5Label = new System.Windows.Forms.Label();
			this.detail5TextBox = new System.Windows.Forms.TextBox();
			this.detail6Label = new System.Windows.Forms.Label();
			this.detail6TextBox = new System.Windows.Forms.TextBox();
			this.detail7Label = new System.Windows.Forms.Label();
			this.detail7TextBox = new System.Windows.Forms.TextBox();
			this.countryLabel = new System.Windows.Forms.Label();
			this.countryComboBox = new System.Windows.Forms.ComboBox();
			this.detail8Label = new System.Windows.Forms.Label();
			this.detail8TextBox = new System.Windows.Forms.TextBox();
			this.detail9Label = new System.Windows.Forms.Label();
			this.detail9TextBox = new System.Windows.Forms.TextBox();
			this.firstOptionLabel = new System.Windows.Forms.Label();
			this.firstOptionCheckBox = new System.Windows.Forms.CheckBox();
			this.secondOptionLabel = new System.Windows.Forms.Label();
			this.secondOptionCheckBox = new System.Windows.Forms.CheckBox();
			this.registerButton = new System.Windows.Forms.Button();
			this.cancelButton = new System.Windows.Forms.Button();
			this.introLabel = new System.Windows.Forms.Label();
			this.firstNameMarkLabel = new System.Windows.Forms.Label();
			this.lastNameMarkLabel = new System.Windows.Forms.Label();
			this.emailMarkLabel = new System.Windows.Forms.Label();
			this.countryMarkLabel = new System.Windows.Forms.Label();
			this.resultTextBox = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			this.requiredNoteLabel.Font = new System.Drawing.Font(b.ak.ªя(), 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.requiredNoteLabel.ForeColor = System.Drawing.Color.Red;
			this.requiredNoteLabel.Location = new System.Drawing.Point(12, 452);
			this.requiredNoteLabel.Name = b.ak.ett();
			this.requiredNoteLabel.Size = new System.Drawing.Size(128, 17);
			this.requiredNoteLabel.TabIndex = 41;
			this.requiredNoteLabel.Text = b.ak.etu();
			this.firstNameLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.firstNameLabel.Location = new System.Drawing.Point(12, 44);
			this.firstNameLabel.Name = b.ak.etv();
			this.firstNameLabel.Size = new System.Drawing.Size(112, 19);
			this.firstNameLabel.TabIndex = 2;
			this.firstNameLabel.Text = b.ak.etw();
			this.firstNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.firstNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.firstNameTextBox.Location = new System.Drawing.Point(140, 44);
			this.firstNameTextBox.MaxLength = 0;
			this.firstNameTextBox.Name = b.ak.etx();
			this.firstNameTextBox.Size = new System.Drawing.Size(396, 20);
			this.firstNameTextBox.TabIndex = 3;
			this.firstNameTextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.middleNameLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.middleNameLabel.Location = new System.Drawing.Point(12, 68);
			this.middleNameLabel.Name = b.ak.ety();
			this.middleNameLabel.Size = new System.Drawing.Size(112, 19);
			this.middleNameLabel.TabIndex = 4;
			this.middleNameLabel.Text = b.ak.etz();
			this.middleNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.middleNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.middleNameTextBox.Location = new System.Drawing.Point(140, 68);
			this.middleNameTextBox.MaxLength = 0;
			this.middleNameTextBox.Name = b.ak.eua();
			this.middleNameTextBox.Size = new System.Drawing.Size(396, 20);
			this.middleNameTextBox.TabIndex = 5;
			this.middleNameTextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.lastNameLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.lastNameLabel.Location = new System.Drawing.Point(12, 92);
			this.lastNameLabel.Name = b.ak.eub();
			this.lastNameLabel.Size = new System.Drawing.Size(112, 19);
			this.lastNameLabel.TabIndex = 6;
			this.lastNameLabel.Text = b.ak.euc();
			this.lastNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lastNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.lastNameTextBox.Location = new System.Drawing.Point(140, 92);
			this.lastNameTextBox.MaxLength = 0;
			this.lastNameTextBox.Name = b.ak.eud();
			this.lastNameTextBox.Size = new System.Drawing.Size(396, 20);
			this.lastNameTextBox.TabIndex = 7;
			this.lastNameTextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.companyLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.companyLabel.Location = new System.Drawing.Point(12, 116);
			this.companyLabel.Name = b.ak.eue();
			this.companyLabel.Size = new System.Drawing.Size(112, 19);
			this.companyLabel.TabIndex = 8;
			this.companyLabel.Text = b.ak.dii();
			this.companyTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.companyTextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.companyTextBox.Location = new System.Drawing.Point(140, 116);
			this.companyTextBox.MaxLength = 0;
			this.companyTextBox.Name = b.ak.dih();
			this.companyTextBox.Size = new System.Drawing.Size(396, 20);
			this.companyTextBox.TabIndex = 9;
			this.companyTextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail1Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail1Label.Location = new System.Drawing.Point(12, 142);
			this.detail1Label.Name = b.ak.euf();
			this.detail1Label.Size = new System.Drawing.Size(112, 19);
			this.detail1Label.TabIndex = 12;
			this.detail1Label.Text = b.ak.eug();
			this.detail1TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail1TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail1TextBox.Location = new System.Drawing.Point(140, 142);
			this.detail1TextBox.MaxLength = 0;
			this.detail1TextBox.Name = b.ak.euh();
			this.detail1TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail1TextBox.TabIndex = 13;
			this.detail1TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail2Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail2Label.Location = new System.Drawing.Point(12, 166);
			this.detail2Label.Name = b.ak.eui();
			this.detail2Label.Size = new System.Drawing.Size(112, 19);
			this.detail2Label.TabIndex = 14;
			this.detail2Label.Text = b.ak.euj();
			this.detail2TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail2TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail2TextBox.Location = new System.Drawing.Point(140, 166);
			this.detail2TextBox.MaxLength = 0;
			this.detail2TextBox.Name = b.ak.euk();
			this.detail2TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail2TextBox.TabIndex = 15;
			this.detail2TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail3Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail3Label.Location = new System.Drawing.Point(12, 190);
			this.detail3Label.Name = b.ak.eul();
			this.detail3Label.Size = new System.Drawing.Size(112, 19);
			this.detail3Label.TabIndex = 16;
			this.detail3Label.Text = b.ak.eum();
			this.detail3TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail3TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail3TextBox.Location = new System.Drawing.Point(140, 190);
			this.detail3TextBox.MaxLength = 0;
			this.detail3TextBox.Name = b.ak.eun();
			this.detail3TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail3TextBox.TabIndex = 17;
			this.detail3TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.emailLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.emailLabel.Location = new System.Drawing.Point(12, 214);
			this.emailLabel.Name = b.ak.euo();
			this.emailLabel.Size = new System.Drawing.Size(112, 19);
			this.emailLabel.TabIndex = 18;
			this.emailLabel.Text = b.ak.eup();
			this.emailTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.emailTextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.emailTextBox.Location = new System.Drawing.Point(140, 214);
			this.emailTextBox.MaxLength = 0;
			this.emailTextBox.Name = b.ak.euq();
			this.emailTextBox.Size = new System.Drawing.Size(396, 20);
			this.emailTextBox.TabIndex = 19;
			this.emailTextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail4Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail4Label.Location = new System.Drawing.Point(12, 238);
			this.detail4Label.Name = b.ak.eur();
			this.detail4Label.Size = new System.Drawing.Size(112, 19);
			this.detail4Label.TabIndex = 20;
			this.detail4Label.Text = b.ak.eus();
			this.detail4TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail4TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail4TextBox.Location = new System.Drawing.Point(140, 238);
			this.detail4TextBox.MaxLength = 0;
			this.detail4TextBox.Name = b.ak.eut();
			this.detail4TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail4TextBox.TabIndex = 21;
			this.detail4TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail5Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail5Label.Location = new System.Drawing.Point(12, 262);
			this.detail5Label.Name = b.ak.euu();
			this.detail5Label.Size = new System.Drawing.Size(112, 19);
			this.detail5Label.TabIndex = 22;
			this.detail5Label.Text = b.ak.euv();
			this.detail5TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail5TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail5TextBox.Location = new System.Drawing.Point(140, 262);
			this.detail5TextBox.MaxLength = 0;
			this.detail5TextBox.Name = b.ak.euw();
			this.detail5TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail5TextBox.TabIndex = 23;
			this.detail5TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail6Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail6Label.Location = new System.Drawing.Point(12, 286);
			this.detail6Label.Name = b.ak.eux();
			this.detail6Label.Size = new System.Drawing.Size(112, 19);
			this.detail6Label.TabIndex = 24;
			this.detail6Label.Text = b.ak.euy();
			this.detail6TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail6TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail6TextBox.Location = new System.Drawing.Point(140, 286);
			this.detail6TextBox.MaxLength = 0;
			this.detail6TextBox.Name = b.ak.euz();
			this.detail6TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail6TextBox.TabIndex = 25;
			this.detail6TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail7Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail7Label.Location = new System.Drawing.Point(12, 310);
			this.detail7Label.Name = b.ak.eva();
			this.detail7Label.Size = new System.Drawing.Size(112, 19);
			this.detail7Label.TabIndex = 26;
			this.detail7Label.Text = b.ak.evb();
			this.detail7TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail7TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail7TextBox.Location = new System.Drawing.Point(140, 310);
			this.detail7TextBox.MaxLength = 0;
			this.detail7TextBox.Name = b.ak.evc();
			this.detail7TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail7TextBox.TabIndex = 27;
			this.detail7TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.countryLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.countryLabel.Location = new System.Drawing.Point(12, 334);
			this.countryLabel.Name = b.ak.evd();
			this.countryLabel.Size = new System.Drawing.Size(112, 19);
			this.countryLabel.TabIndex = 28;
			this.countryLabel.Text = b.ak.eve();
			this.countryComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.countryComboBox.Location = new System.Drawing.Point(140, 334);
			this.countryComboBox.Name = b.ak.evf();
			this.countryComboBox.Size = new System.Drawing.Size(396, 21);
			this.countryComboBox.TabIndex = 29;
			this.countryComboBox.SelectedIndexChanged += new System.EventHandler(this.OnCountryChanged);
			this.detail8Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail8Label.Location = new System.Drawing.Point(12, 358);
			this.detail8Label.Name = b.ak.evg();
			this.detail8Label.Size = new System.Drawing.Size(112, 19);
			this.detail8Label.TabIndex = 30;
			this.detail8Label.Text = b.ak.evh();
			this.detail8TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail8TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail8TextBox.Location = new System.Drawing.Point(140, 358);
			this.detail8TextBox.MaxLength = 0;
			this.detail8TextBox.Name = b.ak.evi();
			this.detail8TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail8TextBox.TabIndex = 31;
			this.detail8TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.detail9Label.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail9Label.Location = new System.Drawing.Point(12, 382);
			this.detail9Label.Name = b.ak.evj();
			this.detail9Label.Size = new System.Drawing.Size(112, 19);
			this.detail9Label.TabIndex = 32;
			this.detail9Label.Text = b.ak.evk();
			this.detail9TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.detail9TextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.detail9TextBox.Location = new System.Drawing.Point(140, 382);
			this.detail9TextBox.MaxLength = 0;
			this.detail9TextBox.Name = b.ak.evl();
			this.detail9TextBox.Size = new System.Drawing.Size(396, 20);
			this.detail9TextBox.TabIndex = 33;
			this.detail9TextBox.TextChanged += new System.EventHandler(this.OnFieldTextChanged);
			this.firstOptionLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.firstOptionLabel.Location = new System.Drawing.Point(12, 406);
			this.firstOptionLabel.Name = b.ak.evm();
			this.firstOptionLabel.Size = new System.Drawing.Size(112, 19);
			this.firstOptionLabel.TabIndex = 34;
			this.firstOptionLabel.Text = b.ak.evn();
			this.firstOptionCheckBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.firstOptionCheckBox.CheckAlign = System.Drawing.ContentAlignment.TopLeft;
			this.firstOptionCheckBox.Location = new System.Drawing.Point(140, 406);
			this.firstOptionCheckBox.Name = b.ak.evo();
			this.firstOptionCheckBox.Size = new System.Drawing.Size(396, 43);
			this.firstOptionCheckBox.TabIndex = 35;
			this.firstOptionCheckBox.Text = b.ak.evp();
			this.firstOptionCheckBox.CheckedChanged += new System.EventHandler(this.OnOptionChanged);
			this.secondOptionLabel.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.secondOptionLabel.Location = new System.Drawing.Point(12, 430);
			this.secondOptionLabel.Name = b.ak.evq();
			this.secondOptionLabel.Size = new System.Drawing.Size(112, 19);
			this.secondOptionLabel.TabIndex = 36;
			this.secondOptionLabel.Text = b.ak.evr();
			this.secondOptionLabel.Visible = false;
			this.secondOptionCheckBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.secondOptionCheckBox.Location = new System.Drawing.Point(140, 430);
			this.secondOptionCheckBox.Name = b.ak.evs();
			this.secondOptionCheckBox.Size = new System.Drawing.Size(396, 19);
			this.secondOptionCheckBox.TabIndex = 37;
			this.secondOptionCheckBox.Visible = false;
			this.secondOptionCheckBox.CheckedChanged += new System.EventHandler(this.OnOptionChanged);
			this.registerButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.registerButton.BackColor = System.Drawing.SystemColors.Control;
			this.registerButton.Cursor = System.Windows.Forms.Cursors.Default;
			this.registerButton.Location = new System.Drawing.Point(335, 472);
			this.registerButton.Name = b.ak.evt();
			this.registerButton.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.registerButton.Size = new System.Drawing.Size(105, 23);
			this.registerButton.TabIndex = 42;
			this.registerButton.Text = b.ak.evu();
			this.registerButton.UseVisualStyleBackColor = false;
			this.registerButton.Click += new System.EventHandler(this.OnRegisterClick);
			this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.cancelButton.BackColor = System.Drawing.SystemColors.Control;
			this.cancelButton.Cursor = System.Windows.Forms.Cursors.Default;
			this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelButton.Location = new System.Drawing.Point(455, 472);
			this.cancelButton.Name = b.ak.evv();
			this.cancelButton.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.cancelButton.Size = new System.Drawing.Size(81, 23);
			this.cancelButton.TabIndex = 43;
			this.cancelButton.Text = b.ak.bvv();
			this.cancelButton.UseVisualStyleBackColor = false;
			this.cancelButton.Click += new System.EventHandler(this.OnCancelClick);
			this.introLabel.Location = new System.Drawing.Point(12, 9);
			this.introLabel.Name = b.ak.bfw();
			this.introLabel.Size = new System.Drawing.Size(523, 35);
			this.introLabel.TabIndex = 44;
			this.introLabel.Text = b.ak.evw();
			this.firstNameMarkLabel.AutoSize = true;
			this.firstNameMarkLabel.Font = new System.Drawing.Font(b.ak.ªя(), 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.firstNameMarkLabel.ForeColor = System.Drawing.Color.Red;
			this.firstNameMarkLabel.Location = new System.Drawing.Point(118, 44);
			this.firstNameMarkLabel.Name = b.ak.bfy();
			this.firstNameMarkLabel.Size = new System.Drawing.Size(16, 20);
			this.firstNameMarkLabel.TabIndex = 45;
			this.firstNameMarkLabel.Text = b.ak.duz();
			this.lastNameMarkLabel.AutoSize = true;
			this.lastNameMarkLabel.Font = new System.Drawing.Font(b.ak.ªя(), 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lastNameMarkLabel.ForeColor = System.Drawing.Color.Red;
			this.lastNameMarkLabel.Location = new System.Drawing.Point(118, 92);
			this.lastNameMarkLabel.Name = b.ak.bga();
			this.lastNameMarkLabel.Size = new System.Drawing.Size(16, 20);
			this.lastNameMarkLabel.TabIndex = 46;
			this.lastNameMarkLabel.Text = b.ak.duz();
			this.emailMarkLabel.AutoSize = true;
			this.emailMarkLabel.Font = new System.Drawing.Font(b.ak.ªя(), 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.emailMarkLabel.ForeColor = System.Drawing.Color.Red;
			this.emailMarkLabel.Location = new System.Drawing.Point(118, 214);
			this.emailMarkLabel.Name = b.ak.bvy();
			this.emailMarkLabel.Size = new System.Drawing.Size(16, 20);
			this.emailMarkLabel.TabIndex = 47;
			this.emailMarkLabel.Text = b.ak.duz();
			this.countryMarkLabel.AutoSize = true;
			this.countryMarkLabel.Font = new System.Drawing.Font(b.ak.ªя(), 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.countryMarkLabel.ForeColor = System.Drawing.Color.Red;
			this.countryMarkLabel.Location = new System.Drawing.Point(118, 332);
			this.countryMarkLabel.Name = b.ak.crx();
			this.countryMarkLabel.Size = new System.Drawing.Size(16, 20);
			this.countryMarkLabel.TabIndex = 48;
			this.countryMarkLabel.Text = b.ak.duz();
			this.resultTextBox.Location = new System.Drawing.Point(15, 474);
			this.resultTextBox.Name = b.ak.evx();
			this.resultTextBox.Size = new System.Drawing.Size(28, 20);
			this.resultTextBox.TabIndex = 49;
			this.resultTextBox.Visible = false;
			this.AcceptButton = (System.Windows.Forms.IButtonControl)this.registerButton;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.AutoScroll = true;
			this.CancelButton = (System.Windows.Forms.IButtonControl)this.cancelButton;
			this.ClientSize = new System.Drawing.Size(559, 503);
			this.Controls.Add(this.resultTextBox);
			this.Controls.Add(this.countryMarkLabel);
			this.Controls.Add(this.emailMarkLabel);
			this.Controls.Add(this.lastNameMarkLabel);
			this.Controls.Add(this.firstNameMarkLabel);
			this.Controls.Add(this.introLabel);
			this.Controls.Add(this.requiredNoteLabel);
			this.Controls.Add(this.firstNameLabel);
			this.Controls.Add(this.firstNameTextBox);
			this.Controls.Add(this.middleNameLabel);
			this.Controls.Add(this.middleNameTextBox);
			this.Controls.Add(this.lastNameLabel);
			this.Controls.Add(this.lastNameTextBox);
			this.Controls.Add(this.companyLabel);
			this.Controls.Add(this.companyTextBox);
			this.Controls.Add(this.detail1Label);
			this.Controls.Add(this.detail1TextBox);
			this.Controls.Add(this.detail2Label);
			this.Controls.Add(this.detail2TextBox);
			this.Controls.Add(this.detail3Label);
			this.Controls.Add(this.detail3TextBox);
			this.Controls.Add(this.emailLabel);
			this.Controls.Add(this.emailTextBox);
			this.Controls.Add(this.detail4Label);
			this.Controls.Add(this.detail4TextBox);
			this.Controls.Add(this.detail5Label);
			this.Controls.Add(this.detail5TextBox);
			this.Controls.Add(this.detail6Label);
			this.Controls.Add(this.detail6TextBox);
			this.Controls.Add(this.detail7Label);
			this.Controls.Add(this.detail7TextBox);
			this.Controls.Add(this.countryLabel);
			this.Controls.Add(this.countryComboBox);
			this.Controls.Add(this.detail8Label);
			this.Controls.Add(this.detail8TextBox);
			this.Controls.Add(this.detail9Label);
			this.Controls.Add(this.detail9TextBox);
			this.Controls.Add(this.firstOptionLabel);
			this.Controls.Add(this.firstOptionCheckBox);
			this.Controls.Add(this.secondOptionLabel);
			this.Controls.Add(this.secondOptionCheckBox);
			this.Controls.Add(this.registerButton);
			this.Controls.Add(this.cancelButton);
			this.Name = b.ak.evy();
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = b.ak.evz();
			this.Load += new System.EventHandler(this.OnFormLoad);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		/// <summary>
		/// Puts the fields in their starting state after InitializeComponent has created the
		/// controls: empty text boxes, a filled but unselected country list, both options unchecked
		/// and isDirty false. It runs once, from the constructor. Because Items is never cleared
		/// here, a second call would add every country entry again.
		/// </summary>
		private void InitializeFields()
		{
			try
			{
				// Only the fields' text is reset here; middle name and the detail boxes get the
				// same empty start as the required fields.
				this.firstNameTextBox.Text = "";
				this.middleNameTextBox.Text = "";
				this.lastNameTextBox.Text = "";
				this.companyTextBox.Text = "";
				this.detail1TextBox.Text = "";
				this.detail2TextBox.Text = "";
				this.detail3TextBox.Text = "";
				this.emailTextBox.Text = "";
				this.detail4TextBox.Text = "";
				this.detail5TextBox.Text = "";
				this.detail6TextBox.Text = "";
				this.detail7TextBox.Text = "";
				// DisplayMember and ValueMember are set before items are added, so each item shows
				// its display text and is read back by its Value.
				this.countryComboBox.DisplayMember = b.ak.cav();
				// SaveRegistration never uses SelectedValue. It casts SelectedItem and reads Value
				// directly, so this setting does not change what is sent.
				this.countryComboBox.ValueMember = b.ak.cvb();
				// Items are added in this order and keep it, since the combo box is not sorted.
				// Some display texts are used by more than one entry. Each entry is still a
				// separate item with its own value, and selection is by item, not by text.
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ebq(), b.ak.ebr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ebs(), b.ak.ebt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ebu(), b.ak.ebv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ebw(), b.ak.ebx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eby(), b.ak.ebz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eca(), b.ak.ecb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecc(), b.ak.ecd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ece(), b.ak.ecf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecg(), b.ak.ech()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eci(), b.ak.ecj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eck(), b.ak.ecl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecm(), b.ak.ecn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eco(), b.ak.ecp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecq(), b.ak.ecr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecs(), b.ak.ect()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecu(), b.ak.ecv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecw(), b.ak.ecx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ecy(), b.ak.ecz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eda(), b.ak.edb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edc(), b.ak.edd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ede(), b.ak.edf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edg(), b.ak.edh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edi(), b.ak.edj()));
				// Shares its display text with an earlier entry but carries a different value.
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eda(), b.ak.edk()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edl(), b.ak.edm()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edn(), b.ak.edo()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edp(), b.ak.edq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edr(), b.ak.eds()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edt(), b.ak.edu()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edv(), b.ak.edw()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edx(), b.ak.edy()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.edz(), b.ak.eea()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eeb(), b.ak.eec()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eed(), b.ak.eee()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eef(), b.ak.eeg()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eeh(), b.ak.eei()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eej(), b.ak.eek()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eel(), b.ak.eem()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.een(), b.ak.eeo()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eep(), b.ak.eeq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eer(), b.ak.ees()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eet(), b.ak.eeu()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eev(), b.ak.eew()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eex(), b.ak.eey()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eez(), b.ak.efa()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efb(), b.ak.efc()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efd(), b.ak.efe()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eff(), b.ak.efg()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efh(), b.ak.efi()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efj(), b.ak.efk()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efl(), b.ak.efm()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efn(), b.ak.efo()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efp(), b.ak.efq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efr(), b.ak.efs()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eft(), b.ak.efu()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efv(), b.ak.efw()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efx(), b.ak.efy()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.efz(), b.ak.ega()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egb(), b.ak.egc()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egd(), b.ak.ege()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egf(), b.ak.egg()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egh(), b.ak.egi()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egj(), b.ak.egk()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.fap(), b.ak.egl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egm(), b.ak.egn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ego(), b.ak.egp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egq(), b.ak.egr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egs(), b.ak.egt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egu(), b.ak.egv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egw(), b.ak.egx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.egy(), b.ak.egz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eha(), b.ak.ehb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehc(), b.ak.ehd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehe(), b.ak.ehf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehg(), b.ak.ehh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehi(), b.ak.ehj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehk(), b.ak.ehl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehm(), b.ak.ehn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eho(), b.ak.ehp()));
				// Same display text as the entry just before it but a different value, so the two
				// look identical in the list and differ only in what is sent.
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eho(), b.ak.faq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehq(), b.ak.ehr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehs(), b.ak.eht()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehu(), b.ak.ehv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehw(), b.ak.ehx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ehy(), b.ak.ehz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eia(), b.ak.eib()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eic(), b.ak.eid()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eie(), b.ak.eif()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eig(), b.ak.eih()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eii(), b.ak.eij()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eik(), b.ak.eil()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eim(), b.ak.ein()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eio(), b.ak.eip()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eiq(), b.ak.eir()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eis(), b.ak.eit()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eiu(), b.ak.eiv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eiw(), b.ak.eix()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eiy(), b.ak.eiz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eja(), b.ak.ejb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejc(), b.ak.ejd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eje(), b.ak.ejf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejg(), b.ak.ejh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eji(), b.ak.ejj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejk(), b.ak.ejl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejm(), b.ak.ejn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejo(), b.ak.ejp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejq(), b.ak.ejr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejs(), b.ak.ejt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eju(), b.ak.ejv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejw(), b.ak.ejx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ejy(), b.ak.ejz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eka(), b.ak.ekb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ekc(), b.ak.ekd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eke(), b.ak.ekf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ekg(), b.ak.ekh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eki(), b.ak.ekj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ekk(), b.ak.ekl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ekm(), b.ak.ekn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eko(), b.ak.ekp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ekq(), b.ak.ekr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eks(), b.ak.ekt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eku(), b.ak.ekv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ekw(), b.ak.ekx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eky(), b.ak.ekz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ela(), b.ak.elb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elc(), b.ak.eld()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ele(), b.ak.elf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elg(), b.ak.elh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eli(), b.ak.elj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elk(), b.ak.ell()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elm(), b.ak.eln()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elo(), b.ak.elp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elq(), b.ak.elr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.els(), b.ak.elt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elu(), b.ak.elv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.elw(), b.ak.elx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ely(), b.ak.elz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ema(), b.ak.emb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emc(), b.ak.emd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eme(), b.ak.emf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emg(), b.ak.emh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emi(), b.ak.emj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emk(), b.ak.eml()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emm(), b.ak.emn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emo(), b.ak.emp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emq(), b.ak.emr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ems(), b.ak.emt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emu(), b.ak.emv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emw(), b.ak.emx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.emy(), b.ak.emz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ena(), b.ak.enb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.enc(), b.ak.end()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ene(), b.ak.enf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eng(), b.ak.enh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eni(), b.ak.enj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.enk(), b.ak.enl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.enm(), b.ak.enn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eno(), b.ak.enp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.enq(), b.ak.enr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ens(), b.ak.ent()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.enu(), b.ak.env()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.enw(), b.ak.enx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eny(), b.ak.enz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eoa(), b.ak.eob()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eoc(), b.ak.eod()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eoe(), b.ak.eof()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eog(), b.ak.eoh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eoi(), b.ak.eoj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eok(), b.ak.eol()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eom(), b.ak.eon()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eoo(), b.ak.far()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eop(), b.ak.eoq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eor(), b.ak.eos()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eot(), b.ak.eou()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eov(), b.ak.eow()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eox(), b.ak.eoy()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eoz(), b.ak.epa()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epb(), b.ak.epc()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epd(), b.ak.epe()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epf(), b.ak.epg()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eph(), b.ak.epi()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epj(), b.ak.epk()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epl(), b.ak.epm()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epn(), b.ak.epo()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epp(), b.ak.epq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epr(), b.ak.eps()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ept(), b.ak.fas()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epu(), b.ak.epv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epw(), b.ak.epx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.epy(), b.ak.epz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqa(), b.ak.eqb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqc(), b.ak.eqd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqe(), b.ak.eqf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqg(), b.ak.eqh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqi(), b.ak.eqj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqk(), b.ak.eql()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqm(), b.ak.eqn()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqo(), b.ak.eqp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqq(), b.ak.eqr()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqs(), b.ak.eqt()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.equ(), b.ak.eqv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqw(), b.ak.eqx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eqy(), b.ak.eqz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.era(), b.ak.erb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.erc(), b.ak.erd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ere(), b.ak.erf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.erg(), b.ak.erh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eri(), b.ak.erj()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.erk(), b.ak.erl()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.erm(), b.ak.ern()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ero(), b.ak.erp()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.erq(), b.ak.err()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ers(), b.ak.ert()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eru(), b.ak.erv()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.erw(), b.ak.erx()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ery(), b.ak.erz()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esa(), b.ak.esb()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esc(), b.ak.esd()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.ese(), b.ak.esf()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esg(), b.ak.esh()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esi(), b.ak.esj()));
				// Display text and value come from the same call, so this entry sends exactly the
				// text it shows.
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esk(), b.ak.esk()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esl(), b.ak.esm()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esn(), b.ak.eso()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esp(), b.ak.esq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esr(), b.ak.ess()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.est(), b.ak.esu()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esv(), b.ak.esw()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esx(), b.ak.esy()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.esz(), b.ak.eta()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etb(), b.ak.etc()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etd(), b.ak.ete()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etf(), b.ak.etg()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.eth(), b.ak.eti()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etj(), b.ak.etk()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etl(), b.ak.etm()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etn(), b.ak.eto()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etp(), b.ak.etq()));
				this.countryComboBox.Items.Add(new CATRegListItem(b.ak.etr(), b.ak.ets()));
				// These two fields are cleared after the country list is filled. Any TextChanged
				// they raise still happens before isDirty is reset.
				this.detail8TextBox.Text = "";
				this.detail9TextBox.Text = "";
				// Both option boxes start unchecked, so Flag1 is false unless the user ticks the
				// visible first box.
				this.firstOptionCheckBox.Checked = false;
				this.secondOptionCheckBox.Checked = false;
				// This reset comes last because setting Text above raises TextChanged, and
				// OnFieldTextChanged would otherwise leave the form marked dirty before the user
				// has typed anything.
				this.isDirty = false;
			}
			catch (System.Exception e)
			{
				// A failure here leaves the remaining fields as InitializeComponent left them and
				// skips the isDirty reset, so the flag may still be true from the assignments that
				// did run.
				ExceptionHandler.ExceptionLogger.PublishCATException(e);
			}
		}

		/// <summary>
		/// Writes the registration to the registry in a fixed order, then hands a snapshot of the
		/// form to a pool thread for sending. Every registry write uses the same accessor, so if
		/// one write throws, the earlier ones stay and the later ones, including the send, are
		/// skipped. The method returns true on every path, including when a step throws and is only
		/// logged.
		/// </summary>
		protected bool SaveRegistration()
		{
			try
			{
				// A missing value comes back as the given default. Example: a stored code X
				// without the marker M becomes MX below, while a stored code XMX is kept as it is.
				string productCode = RegistryHelper.RegistryAccessor.GetLocalMachineStringValueWithDefault(b.ak.bjw(), "");
				// IndexOf rather than a prefix test means the marker is added only when it appears
				// nowhere in the stored code. A code that already contains it anywhere is kept
				// unchanged.
				if (productCode.IndexOf(b.ak.bkc()) == -1)
				{
					productCode = b.ak.bkc() + productCode;
				}
				// The machine code is read once here so that the signature and the data sent to
				// the service use the same value.
				string machineCode = b.ag.bdb();
				// A fresh key is made on every save, so saving twice replaces the stored key and
				// signature instead of reusing them.
				string registrationKey = this.CreateRegistrationKey();
				// The product code is written back before the encrypted value and the signature
				// are built from it. The registry then holds the same prefixed code that both of
				// them contain.
				RegistryHelper.RegistryAccessor.SetRegistryValue(b.ak.bjw(), productCode);
				// The plain value joins code and key with a separator from a different call than
				// the one used in the signature below, and it does not include the machine code.
				string plainValue = productCode + b.ak.bkd() + registrationKey;
				string encryptedValue = PelnoBex.BaseServices.Security.SecurityHelper.EncryptCATConnectionString(plainValue);
				// Stored under its own value name before the signature is built, so if a later
				// write throws, this new encrypted value stays while the old signature remains
				// beside it.
				RegistryHelper.RegistryAccessor.SetRegistryValue(b.ak.bke(), encryptedValue);
				// The signature covers product code, key and machine code in this order, with the
				// same separator between each. Changing the order or the separator changes every
				// signature produced from now on.
				string signatureSource = productCode + b.ak.bkh() + registrationKey + b.ak.bkh() + machineCode;
				// Computed here but stored last, after the name, company and key writes. A failure
				// in any of those writes therefore leaves the previous signature in place next to
				// the new code and encrypted value.
				string signature = b.ag.bcy(signatureSource);
				// The stored name joins first and last name with the same string that
				// ValidateInput rejects inside an e-mail address.
				RegistryHelper.RegistryAccessor.SetRegistryValue(b.ak.bmx(), this.firstNameTextBox.Text + b.ak.bpr() + this.lastNameTextBox.Text);
				// The value name comes from the same call used for the company label's text.
				RegistryHelper.RegistryAccessor.SetRegistryValue(b.ak.dii(), this.companyTextBox.Text);
				// The key is stored here in plain form as well as inside the encrypted value
				// written above.
				RegistryHelper.RegistryAccessor.SetRegistryValue(b.ak.bjx(), registrationKey);
				// This is the last registry write. Once it succeeds, the code, encrypted value,
				// name, company, key and signature all come from this one save.
				RegistryHelper.RegistryAccessor.SetRegistryValue(b.ak.bkb(), signature);
				// Every value the pool thread needs is copied here on the UI thread.
				// SendRegistration therefore never reads a control from a non-UI thread.
				ConnectionStringInfo info = new ConnectionStringInfo();
				// Text1 to Text19, Flag1 and Flag2 are passed to the service in a fixed order, so
				// the numbering here follows the service's parameters. Text13, the country, falls
				// between detail7 and detail8, matching the screen order.
				info.Text1 = this.firstNameTextBox.Text;
				info.Text2 = this.middleNameTextBox.Text;
				info.Text3 = this.lastNameTextBox.Text;
				info.Text4 = this.companyTextBox.Text;
				info.Text5 = this.detail1TextBox.Text;
				info.Text6 = this.detail2TextBox.Text;
				info.Text7 = this.detail3TextBox.Text;
				info.Text8 = this.emailTextBox.Text;
				info.Text9 = this.detail4TextBox.Text;
				info.Text10 = this.detail5TextBox.Text;
				info.Text11 = this.detail6TextBox.Text;
				info.Text12 = this.detail7TextBox.Text;
				// The country starts empty so that the service gets an empty string, not null,
				// when nothing is selected or the selected item has an empty value.
				info.Text13 = "";
				if (this.countryComboBox.SelectedItem != null)
				{
					// The cast assumes every item is a CATRegListItem, which holds for the items
					// added in InitializeFields.
					if (((CATRegListItem)this.countryComboBox.SelectedItem).Value.Length != 0)
					{
						info.Text13 = ((CATRegListItem)this.countryComboBox.SelectedItem).Value;
					}
				}
				info.Text14 = this.detail8TextBox.Text;
				info.Text15 = this.detail9TextBox.Text;
				// Each flag holds the state of its check box at save time. The hidden second box
				// contributes its unchecked start state unless code has changed it.
				info.Flag1 = this.firstOptionCheckBox.Checked;
				info.Flag2 = this.secondOptionCheckBox.Checked;
				// The prefixed product code, the new key and the machine code read above are sent
				// exactly as they were used in the stored values and the signature.
				info.Text16 = productCode;
				info.Text17 = registrationKey;
				info.Text18 = machineCode;
				info.Text19 = b.ag.ezu();
				// Fire and forget: the form can close and the caller continue before the service
				// call ends. No result or failure comes back to the UI.
				System.Threading.ThreadPool.QueueUserWorkItem(new System.Threading.WaitCallback(this.SendRegistration), info);
			}
			catch (System.Exception ex)
			{
				// Reached when key creation, any registry write or the encryption throws. The send
				// is then not queued, and the method still returns true.
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
			return true;
		}

		/// <summary>
		/// Builds a key from a new GUID in eight groups of four characters. After removing every
		/// occurrence of the separator, at least 32 characters must remain, or Substring throws.
		/// Example: 32 remaining characters give eight groups, joined by seven separators. The
		/// joint between the first and second group uses a different separator from the other six.
		/// </summary>
		private string CreateRegistrationKey()
		{
			// NewGuid gives a new random value on each call, so separate saves are not expected to
			// produce the same key.
			System.Guid guid = System.Guid.NewGuid();
			// Guid.ToString() with no format gives 36 characters: 32 hexadecimal digits in groups
			// of 8, 4, 4, 4 and 12 joined by hyphens. ToUpper only changes the letters a to f.
			string digits = guid.ToString().ToUpper().Replace(b.ak.bwy(), "");
			// The new groups ignore the GUID's own 8-4-4-4-12 grouping. They are cut at fixed
			// offsets 0, 4, 8 and so on up to 28 from the joined string, and any characters past
			// index 31 are dropped.
			string part1 = digits.Substring(0, 4);
			string part2 = digits.Substring(4, 4);
			string part3 = digits.Substring(8, 4);
			string part4 = digits.Substring(12, 4);
			string part5 = digits.Substring(16, 4);
			string part6 = digits.Substring(20, 4);
			string part7 = digits.Substring(24, 4);
			string part8 = digits.Substring(28, 4);
			// Example: groups AAAA to HHHH give AAAA, one separator, BBBB, the other separator,
			// CCCC, and then the first separator again before DDDD and before each later group.
			string key = part1 + b.ak.bwy() + part2 + b.ak.ebp() + part3 + b.ak.bwy() + part4 + b.ak.bwy() + part5 + b.ak.bwy() + part6 + b.ak.bwy() + part7 + b.ak.bwy() + part8;
			return key;
		}

		/// <summary>
		/// Runs on a thread-pool thread. Anything that is not a non-null ConnectionStringInfo is ignored. Any
		/// exception from the proxy or the call is swallowed, so a failed send leaves no trace and
		/// does not affect the registry values already written.
		/// </summary>
		private void SendRegistration(object state)
		{
			if (state != null)
			{
				if (state is ConnectionStringInfo)
				{
					try
					{
						ConnectionStringInfo info = (ConnectionStringInfo)state;
						// A new proxy is created for each send, so saves queued close together do
						// not share one instance.
						global::BaseServices.RegisterProduct.RegisterProduct service = new global::BaseServices.RegisterProduct.RegisterProduct();
						// The service address from the registry is used only when it is non-empty.
						// Otherwise the proxy keeps its own default Url.
						string serviceUrl = RegistryHelper.RegistryAccessor.GetLocalMachineStringValueWithDefault(b.ak.ezv(), "");
						if (serviceUrl.Length != 0)
						{
							// Setting Url changes the address for this proxy instance only.
							service.Url = serviceUrl;
						}
						// The call is synchronous and holds this pool thread until it returns or
						// throws. Any result it returns is not used.
						service.FullRegisterFreeFenbevioProduct(info.Text1, info.Text2, info.Text3, info.Text4, info.Text5, info.Text6, info.Text7, info.Text8, info.Text9, info.Text10, info.Text11, info.Text12, info.Text13, info.Text14, info.Text15, info.Flag1, info.Flag2, info.Text16, info.Text17, info.Text18, info.Text19);
					}
					catch
					{
					}
				}
			}
		}

		/// <summary>
		/// The country list, the option boxes and every text field share this same flag. It is set
		/// on any change, including a change made by code.
		/// </summary>
		private void OnCountryChanged(object sender, System.EventArgs args)
		{
			this.isDirty = true;
		}

		/// <summary>
		/// Wired to both option boxes, so a change to either one, including the hidden box when
		/// changed by code, marks the form as changed.
		/// </summary>
		private void OnOptionChanged(object sender, System.EventArgs args)
		{
			this.isDirty = true;
		}

		/// <summary>
		/// Wired to every input text box but not to the hidden resultTextBox, so writing the result
		/// marker never sets the flag.
		/// </summary>
		private void OnFieldTextChanged(object sender, System.EventArgs args)
		{
			this.isDirty = true;
		}

		/// <summary>
		/// Saves only after validation passes. The return value of SaveRegistration is not used, so
		/// the form closes even if saving failed and was logged.
		/// </summary>
		private void OnRegisterClick(object sender, System.EventArgs args)
		{
			try
			{
				// On failure ValidateInput has already shown a message and moved focus, so the
				// form stays open with the user's entries intact.
				if (this.ValidateInput())
				{
					// This only queues the send, so the form may close before the service call
					// even starts.
					this.SaveRegistration();
					// The result marker is set before Close, so code holding the form can read
					// resultTextBox after it closes to tell a registration from a cancel.
					this.resultTextBox.Text = b.ak.djd();
					// If the form was shown with ShowDialog, Close hides it without disposing it,
					// so resultTextBox can still be read afterwards.
					this.Close();
				}
				else
				{
					return;
				}
			}
			catch (System.Exception ex)
			{
				// SaveRegistration handles its own exceptions, so this catch sees only failures
				// from ValidateInput, its message boxes, setting the marker or Close.
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Does not consult isDirty, so any entries are discarded without a prompt.
		/// </summary>
		private void OnCancelClick(object sender, System.EventArgs args)
		{
			try
			{
				// Cancel leaves the registry and the service untouched and only sets the result
				// marker before closing.
				this.resultTextBox.Text = b.ak.djt();
				this.Close();
			}
			catch (System.Exception ex)
			{
				ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}

		/// <summary>
		/// Empty: all setup happens in the constructor, so loading the form adds no further step.
		/// </summary>
		private void OnFormLoad(object sender, System.EventArgs args)
		{
		}

		/// <summary>
		/// Checks run in a fixed order and stop at the first failure. That failure shows one
		/// message and moves focus to the offending field. Only first name, last name and e-mail
		/// are checked; the country marked as required is not. Length checks only reject empty
		/// text, so text made only of spaces passes.
		/// </summary>
		private bool ValidateInput()
		{
			if (this.firstNameTextBox.Text.Length == 0)
			{
				// Every message in this method uses the same caption and the Hand icon, and only
				// the text differs per check.
				global::System.Windows.Forms.MessageBox.Show(b.ak.ebk(), b.ak.csz(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
				this.firstNameTextBox.Focus();
				return false;
			}
			// Reached only when the first name is filled, so a form with both names empty reports
			// only the first name.
			if (this.lastNameTextBox.Text.Length == 0)
			{
				global::System.Windows.Forms.MessageBox.Show(b.ak.ebl(), b.ak.csz(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
				this.lastNameTextBox.Focus();
				return false;
			}
			// Checked before the format checks, so an empty address gets its own message rather
			// than the shared one used below.
			if (this.emailTextBox.Text.Length == 0)
			{
				global::System.Windows.Forms.MessageBox.Show(b.ak.ebm(), b.ak.csz(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
				this.emailTextBox.Focus();
				return false;
			}
			// The e-mail must contain both of the next two substrings. Their position and order
			// are not checked.
			if (this.emailTextBox.Text.IndexOf(b.ak.bmj()) == -1)
			{
				// The three format failures share this one message, so the user is not told which
				// rule was broken.
				global::System.Windows.Forms.MessageBox.Show(b.ak.ebn(), b.ak.csz(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
				this.emailTextBox.Focus();
				return false;
			}
			// Example: with required substrings P and Q, both aPbQc and aQbPc pass, while aPb
			// passes the check above and fails here.
			if (this.emailTextBox.Text.IndexOf(b.ak.bgx()) == -1)
			{
				global::System.Windows.Forms.MessageBox.Show(b.ak.ebn(), b.ak.csz(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
				this.emailTextBox.Focus();
				return false;
			}
			// The e-mail must not contain the string used to join the stored first and last name.
			if (this.emailTextBox.Text.IndexOf(b.ak.bpr()) != -1)
			{
				// Example: if the joining string is J, an address xJy is rejected here even though
				// it holds both required substrings.
				global::System.Windows.Forms.MessageBox.Show(b.ak.ebn(), b.ak.csz(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
				this.emailTextBox.Focus();
				return false;
			}
			// Middle name, company, country, the detail fields and the options are never checked,
			// so any values, including empty ones, reach SaveRegistration.
			return true;
		}
	}
}
