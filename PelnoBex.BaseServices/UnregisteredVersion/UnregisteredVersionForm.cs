/*
 * Dialog for the unregistered version. On load it fills the rich text box from an embedded RTF
 * resource. Two buttons extract an embedded file to a temporary path and open it with the shell,
 * another starts the configured web link, and the cancel button closes the form. Every resource
 * lookup builds a path from a wizard custom parameter and a resource folder, then
 * GetResourceKeyName turns that path into a manifest resource name of this assembly.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace PelnoBex.BaseServices.UnregisteredVersion
{
	public class UnregisteredVersionForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Button buttonRunPreview;
		private System.Windows.Forms.RichTextBox richTextBox1;
		private System.Windows.Forms.Button button5;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Button button2;
		private System.ComponentModel.Container components = null;

		public UnregisteredVersionForm()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.buttonRunPreview = new System.Windows.Forms.Button();
			this.richTextBox1 = new System.Windows.Forms.RichTextBox();
			this.button5 = new System.Windows.Forms.Button();
			this.panel1 = new System.Windows.Forms.Panel();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.button1 = new System.Windows.Forms.Button();
			this.button2 = new System.Windows.Forms.Button();
			this.panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.SuspendLayout();
			// 
			// buttonRunPreview
			// 
			this.buttonRunPreview.Location = new System.Drawing.Point(8, 142);
			this.buttonRunPreview.Name = GlobalStatics.UnregisteredVersionForm_buttonRunPreview_Name;
			this.buttonRunPreview.Size = new System.Drawing.Size(170, 23);
			this.buttonRunPreview.TabIndex = 0;
			this.buttonRunPreview.Text = GlobalStatics.UnregisteredVersionForm_buttonRunPreview_Text;
			this.buttonRunPreview.Click += new System.EventHandler(this.buttonRunPreview_Click);
			// 
			// richTextBox1
			// 
			this.richTextBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.richTextBox1.Location = new System.Drawing.Point(184, 112);
			this.richTextBox1.Name = GlobalStatics.UnregisteredVersionForm_richTextBox1_Name;
			this.richTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical;
			this.richTextBox1.Size = new System.Drawing.Size(496, 320);
			this.richTextBox1.TabIndex = 1;
			this.richTextBox1.Text = "";
			// 
			// button5
			// 
			this.button5.Location = new System.Drawing.Point(8, 220);
			this.button5.Name = GlobalStatics.UnregisteredVersionForm_button5_Name;
			this.button5.Size = new System.Drawing.Size(120, 23);
			this.button5.TabIndex = 3;
			this.button5.Text = GlobalStatics.UnregisteredVersionForm_button5_Text;
			this.button5.Click += new System.EventHandler(this.button5_Click);
			// 
			// panel1
			// 
			this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.Controls.Add(this.pictureBox1);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
			this.panel1.Location = new System.Drawing.Point(0, 0);
			this.panel1.Name = GlobalStatics.UnregisteredVersionForm_panel1_Name;
			this.panel1.Size = new System.Drawing.Size(696, 96);
			this.panel1.TabIndex = 4;
			// 
			// pictureBox1
			// 
			this.pictureBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox1.Image = global::BaseServices.Properties.Resources.CATLogo;
			this.pictureBox1.Location = new System.Drawing.Point(448, 8);
			this.pictureBox1.Name = GlobalStatics.UnregisteredVersionForm_pictureBox1_Name;
			this.pictureBox1.Size = new System.Drawing.Size(240, 80);
			this.pictureBox1.TabIndex = 1;
			this.pictureBox1.TabStop = false;
			// 
			// button1
			// 
			this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.button1.Location = new System.Drawing.Point(8, 408);
			this.button1.Name = GlobalStatics.UnregisteredVersionForm_button1_Name;
			this.button1.Size = new System.Drawing.Size(120, 23);
			this.button1.TabIndex = 5;
			this.button1.Text = GlobalStatics.UnregisteredVersionForm_button1_Text;
			this.button1.Click += new System.EventHandler(this.button1_Click);
			// 
			// button2
			// 
			this.button2.Location = new System.Drawing.Point(8, 113);
			this.button2.Name = GlobalStatics.UnregisteredVersionForm_button2_Name;
			this.button2.Size = new System.Drawing.Size(170, 23);
			this.button2.TabIndex = 6;
			this.button2.Text = GlobalStatics.UnregisteredVersionForm_button2_Text;
			this.button2.Click += new System.EventHandler(this.button2_Click);
			// 
			// UnregisteredVersionForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.button1;
			this.ClientSize = new System.Drawing.Size(696, 442);
			this.Controls.Add(this.button2);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.button5);
			this.Controls.Add(this.richTextBox1);
			this.Controls.Add(this.buttonRunPreview);
			this.Name = GlobalStatics.UnregisteredVersionForm_Name;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = GlobalStatics.UnregisteredVersionForm_Text;
			this.Load += new System.EventHandler(this.UnregisteredVersionForm_Load);
			this.panel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void button5_Click(object sender, System.EventArgs e)
		{
			string linkAddress = GlobalStatics.CATWebSiteLink;
			// Process.Start on a link lets the shell open it with its default handler.
			System.Diagnostics.Process.Start (linkAddress);
		}

		private void button1_Click(object sender, System.EventArgs e)
		{
			this.Close ();
		}

		private void buttonRunPreview_Click(object sender, System.EventArgs e)
		{
			// Both generate buttons share GenerateComponent and differ only in the resource key
			// they pass.
			GenerateComponent(GlobalStatics.Unregistered_App_Name);
		}

		private void button2_Click(object sender, System.EventArgs e)
		{
			GenerateComponent(GlobalStatics.Unregistered_Component_Name);
		}
		
		private void UnregisteredVersionForm_Load(object sender, System.EventArgs e)
		{
			// Runs before the form is first shown; the stream comes from
			// GetManifestResourceStream, which returns null for a name that does not resolve.
			System.IO.Stream stream = GetEmbeddedRTFResource(GlobalStatics.Unregistered_Component_RTFText);
			richTextBox1.LoadFile(stream,RichTextBoxStreamType.RichText);
		}
		
		/// <summary>
		/// Reads the whole resource into memory, writes it to a temp file name with the configured
		/// extension appended, and opens that file with its associated program.
		/// </summary>
		private void GenerateComponent(string fileKeyName) 
		{	
			//get temp file name
			string destFile = System.IO.Path.GetTempFileName() + GlobalStatics.UnregisteredComponent_TempFileExtension;
	
			//get the resource
			string sourceFile = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(GlobalStatics.PridaDorsPath), GlobalStatics.UnregisteredComponent_ResourcePath);
			sourceFile = System.IO.Path.Combine(sourceFile, fileKeyName);
			System.IO.Stream stream = GetEmbeddedResource(sourceFile);
		
			//create the buffer to read the binary data
			int len = (int)stream.Length;
			// The buffer is sized from the stream's Length, so the resource must exist; a null
			// stream from an unknown name would throw here.
			byte [] filebytes = new byte[len];
			stream.Seek(0, System.IO.SeekOrigin.Begin);
			stream.Read(filebytes, 0, len);
			stream.Close();
			
			//save as temp file
			System.IO.FileStream outfile = new System.IO.FileStream(destFile, System.IO.FileMode.Create, System.IO.FileAccess.Write);
			System.IO.BinaryWriter bw = new System.IO.BinaryWriter(outfile);
			bw.Write(filebytes);
			bw.Close();
			outfile.Close();
	
			//open the file
			System.Diagnostics.Process.Start(destFile);
		}

		/// <summary>
		/// Same lookup and read as GenerateComponent, but the bytes are decoded as UTF-8 and
		/// returned as text instead of written to a file.
		/// </summary>
		private string LoadFileContentResource(string fileKeyName) 
		{
			string tmpltPath = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(GlobalStatics.PridaDorsPath), GlobalStatics.UnregisteredComponent_ResourcePath);
			string sourceFile = System.IO.Path.Combine(tmpltPath, fileKeyName);
			System.IO.Stream stream = GetEmbeddedResource(sourceFile);
		
			//create the buffer to read the binary data
			int len = (int)stream.Length;
			byte [] filebytes = new byte[len];
			stream.Seek(0, System.IO.SeekOrigin.Begin);
			stream.Read(filebytes, 0, len);
			stream.Close();

			System.Text.Encoding enc = System.Text.Encoding.UTF8;
			return enc.GetString(filebytes);
		}

		private System.IO.Stream GetEmbeddedRTFResource(string resName) 
		{
			string tmpltPath = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(GlobalStatics.PridaDorsPath), GlobalStatics.UnregisteredComponent_ResourcePath);
			string sourceFile = System.IO.Path.Combine(tmpltPath, resName);
			System.IO.Stream stream = GetEmbeddedResource(sourceFile);
			return stream;
		}

		private System.IO.Stream GetEmbeddedResource(string resName) 
		{
			string lpkg;
			System.IO.Stream stream = null;

			lpkg = GetResourceKeyName(resName);
			stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(lpkg);

			return stream;
		}

		private string GetResourceKeyName(string resName) 
		{
			string filePath = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(GlobalStatics.GlobalKeyName_WizardFullFileName);

			// Strips the wizard full file name parameter from the path. It then swaps the
			// BackSlash constant for the Dot constant and adds the BaseServices prefix, because
			// manifest resource names use dot-separated segments.
			string resourceName = resName.Replace(filePath, "");

			resourceName = GlobalStatics.BaseServices_ResourceKeyPrefix + resourceName.Replace(GlobalStatics.BackSlash, GlobalStatics.Dot);

			return resourceName;
		}

	}
}
