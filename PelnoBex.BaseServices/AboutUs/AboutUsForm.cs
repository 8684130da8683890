/*
 * Shows a dialog with a rich-text document read from an embedded assembly resource. It also has a
 * link that opens a web page, a button that opens a help file whose path comes from the local
 * machine registry, and a close button. Resource lookup goes through three steps.
 * GetStreamFromDefinition joins the SetupExecutablePath custom parameter, a Resources folder and
 * the relative name. OpenStream then turns that path into a manifest resource name through
 * GetDefinitionPath and asks the executing assembly for it. OpenDocument and GetDocumentText build
 * the path the same way, then copy the resource to a temporary file or decode it as text.
 */
using System;
using System.Drawing;

using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.RegistryHelper;

namespace PelnoBex.BaseServices.AboutUs
{
	public class AboutUsForm : System.Windows.Forms.Form
    {
        #region Controls declarations

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.RichTextBox richTextBox1;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.LinkLabel linkLabel1;
        private System.Windows.Forms.Button button2;

        #endregion

        private System.ComponentModel.Container components = null;

        
        #region Constructors
		
    public AboutUsForm()
		{
			InitializeComponent();

		}

        #endregion


        #region InitializeComponent


        /// <summary>
        /// Designer components are released only on an explicit dispose, when disposing is true;
        /// the base form then frees its own controls in both cases.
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

        /// <summary>
        /// The white header panel is docked at the top with the logo anchored to its right. The
        /// text box stretches with the form, and the link and both buttons stay pinned to the
        /// bottom edge. button1 is also the CancelButton, so Escape closes the dialog.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AboutUsForm));
            this.richTextBox1 = new System.Windows.Forms.RichTextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.button1 = new System.Windows.Forms.Button();
            this.linkLabel1 = new System.Windows.Forms.LinkLabel();
            this.button2 = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // richTextBox1
            // 
            this.richTextBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.richTextBox1.Location = new System.Drawing.Point(12, 112);
            this.richTextBox1.Name = "richTextBox1";
            this.richTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical;
            this.richTextBox1.Size = new System.Drawing.Size(668, 298);
            this.richTextBox1.TabIndex = 1;
            this.richTextBox1.Text = "";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.Controls.Add(this.pictureBox1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(696, 96);
            this.panel1.TabIndex = 4;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(448, 8);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(240, 80);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.button1.Location = new System.Drawing.Point(560, 416);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(120, 23);
            this.button1.TabIndex = 5;
            this.button1.Text = "&Close";
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // linkLabel1
            // 
            this.linkLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.linkLabel1.AutoSize = true;
            this.linkLabel1.Location = new System.Drawing.Point(12, 416);
            this.linkLabel1.Name = "linkLabel1";
            this.linkLabel1.Size = new System.Drawing.Size(106, 13);
            this.linkLabel1.TabIndex = 6;
            this.linkLabel1.TabStop = true;
            this.linkLabel1.Text = "Contact information";
            this.linkLabel1.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked);
            // 
            // button2
            // 
            this.button2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.button2.Location = new System.Drawing.Point(434, 416);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(120, 23);
            this.button2.TabIndex = 7;
            this.button2.Text = "&Open help";
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // AboutUsForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.button1;
            this.ClientSize = new System.Drawing.Size(696, 442);
            this.Controls.Add(this.button2);
            this.Controls.Add(this.linkLabel1);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.richTextBox1);
            this.Name = "AboutUsForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "About us";
            this.Load += new System.EventHandler(this.AboutUsForm_Load);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

		#region Control Events

		/// <summary>
		/// Hands the address string to Process.Start, which lets the shell open it.
		/// </summary>
		private void linkLabel1_LinkClicked(object sender, 
      System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
      string strPageToSee = @"http://www.wizardhelp.example/ForTools/CATIAGenericWizard.aspx";
			System.Diagnostics.Process.Start( strPageToSee );
    }
    private void linkLabel2_LinkClicked(object sender, System.EventArgs e)
		{
      string strPageToSee = @"http://www.wizardhelp.example/ForTools/CATIAGenericWizard.aspx";
			System.Diagnostics.Process.Start( strPageToSee );
		}

    /// <summary>
    /// The help file opens at its table of contents only when the registry value is non-empty and
    /// names an existing file; otherwise the click does nothing.
    /// </summary>
    private void button2_Click(object sender, System.EventArgs e)
		{
      string sCatweHlp = RegistryAccessor
        .GetLocalMachineStringValue( @"Software\catwesuite\installer|HelpFile" );

      if( sCatweHlp.Length != 0 &&
        File.Exists( sCatweHlp ) )
      {
        System.Windows.Forms.Help.ShowHelp(
          this,    // Parent
          sCatweHlp,      // Path & filename
          HelpNavigator.TableOfContents,
          null);     // Index
      }

		}

    private void button1_Click(object sender, System.EventArgs e)
		{
			Close();
		}

    /// <summary>
    /// The RTF is read from the embedded resource at load time, so the custom parameters used to
    /// build its name are read then, not when the form is constructed.
    /// </summary>
    private void AboutUsForm_Load(object sender, EventArgs e)
    {
      this.richTextBox1.LoadFile(
        this.GetStreamFromDefinition( @"resources\abusrtb.rtf" ), 
        RichTextBoxStreamType.RichText );
    }
		#endregion
		
    #region Private Methods

    /// <summary>
    /// GetTempFileName creates an empty file on disk. Appending ".htm" gives a second name next to
    /// it, and that second file is the one written and opened by the shell.
    /// </summary>
    private void OpenDocument( string a_sDoc )
    {
      string sTempName =
        System.IO.Path.GetTempFileName() + ".htm";

      string sExecutingPath = System.IO.Path.Combine( 
        ParamCache.GlobalWizardParams
          .FindCustomParam( "SetupExecutablePath" ),
        "Resources" );
      string sFullPath = System.IO.Path.Combine( sExecutingPath, a_sDoc );

      System.IO.Stream oResourceStrem =
        this.OpenStream( sFullPath );

      // The whole resource goes into one buffer sized from the stream length, cast to int.
      int iStreamLengthSize = (int)oResourceStrem.Length;
      byte[] buffer = new byte[ iStreamLengthSize ];

      // Rewinds first so the buffer is filled from the first byte of the resource.
      oResourceStrem.Seek( 0, SeekOrigin.Begin );

      oResourceStrem.Read( buffer, 0, iStreamLengthSize );

      oResourceStrem.Close();

      FileStream oFileOut =
        new FileStream( sTempName, FileMode.Create, FileAccess.Write );

      BinaryWriter oWriter = new BinaryWriter( oFileOut );

      oWriter.Write( buffer );

      oWriter.Close();

      oFileOut.Close();

      Process.Start( sTempName );
    }

    /// <summary>
    /// Resolves and buffers the resource exactly like OpenDocument, but returns the bytes decoded
    /// as UTF-8 instead of writing them to disk.
    /// </summary>
    private string GetDocumentText( string a_sDoc )
    {
      string sExecutingPath = System.IO.Path.Combine(
        ParamCache.GlobalWizardParams
          .FindCustomParam( "SetupExecutablePath" ),
        "Resources" );
      string sFullPath = System.IO.Path.Combine( sExecutingPath, a_sDoc );

      System.IO.Stream oResourceStrem =
        this.OpenStream( sFullPath );

      int iStreamLengthSize = (int)oResourceStrem.Length;
      byte[] buffer = new byte[ iStreamLengthSize ];

      oResourceStrem.Seek( 0, SeekOrigin.Begin );

      oResourceStrem.Read( buffer, 0, iStreamLengthSize );

      oResourceStrem.Close();

      return System.Text.Encoding.UTF8.GetString( buffer );
    }

    /// <summary>
    /// Restituisce l'oggetto Stream per la definizione indicata.
    /// </summary>
    /// <param name="a_sDefinition">la definizione da leggere.</param>
    /// <returns>l'oggetto Stream relativo alla definizione letta.</returns>
    private System.IO.Stream GetStreamFromDefinition( string a_sDefinition )
    {
      string sExecutingPath = System.IO.Path.Combine(
        ParamCache.GlobalWizardParams
          .FindCustomParam( "SetupExecutablePath" ),
        "Resources" );
      string sFullPath = System.IO.Path.Combine( sExecutingPath, a_sDefinition );

      return this.OpenStream( sFullPath );
    }

    /// <summary>
    /// Restituisce l'oggetto Stream per la risorsa indicata.
    /// </summary>
    /// <param name="a_sDefinition">la risorsa da leggere.</param>
    /// <returns>l'oggetto Stream relativo alla risorsa letta.</returns>
    private System.IO.Stream OpenStream( string a_sDefinition )
    {
      // GetManifestResourceStream returns null when the assembly has no resource with that name,
      // and that null is passed straight back to the caller.
      string sInitialPath =
        this.GetDefinitionPath( a_sDefinition );

      System.IO.Stream oStream = null;
      oStream = Assembly.GetExecutingAssembly()
              .GetManifestResourceStream( sInitialPath );

      return oStream;
    }

    /// <summary>
    /// Resituisce il path al file nella dll incorporata.
    /// </summary>
    /// <param name="a_sDefinition">la risorsa da leggere.</param>
    /// <returns>il path da utilizzare per effettuare il binding.</returns>
    private string GetDefinitionPath( string a_sDefinition )
    {
      string sNamespace = 
        ParamCache.GlobalWizardParams.FindCustomParam( "PelnoBex-Namespace" );
      
      // Removes the configured namespace text, then turns path separators into dots and prefixes
      // "PelnoBex.". Example: "X\resources\a.rtf" with namespace "X\" gives
      // "PelnoBex.resources.a.rtf".
      string sFullPath = a_sDefinition.Replace( sNamespace, "" );

      sFullPath = "PelnoBex." +
           sFullPath.Replace( "\\", "." );

      return sFullPath;
    }

    #endregion

  }

}
