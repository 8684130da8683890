/*
 * Shows a small fixed dialog with a main and a secondary progress line and a wait cursor while the
 * caller works on the UI thread. Each setter calls Application.DoEvents so the new text paints
 * before the caller goes on.
 */
using System;
using System.Windows.Forms;
	
namespace PelnoBex.BaseServices.Generator 
{
	public class frmProgress : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label lblProgress;
		private System.Windows.Forms.Label lblSubProgress;
		public string TitleText
		{
			set 
			{ 
				this.Text = value;
				System.Windows.Forms.Application.DoEvents();
			}
		}
		public string ProgressText
		{
			set 
			{ 
				this.lblProgress.Text = value;
				// Starting a new main step clears the old sub-step text.
				lblSubProgress.Text = "";
				System.Windows.Forms.Application.DoEvents();
			}
		}
		private System.ComponentModel.Container components = null;

		public frmProgress()
		{
			InitializeComponent();
			this.Cursor=System.Windows.Forms.Cursors.WaitCursor;
		}

		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}		
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.lblProgress = new System.Windows.Forms.Label();
			this.lblSubProgress = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// lblProgress
			// 
			this.lblProgress.Location = new System.Drawing.Point(13, 8);
			this.lblProgress.Name = "lblProgress";
			this.lblProgress.Size = new System.Drawing.Size(384, 24);
			this.lblProgress.TabIndex = 0;
			// 
			// lblSubProgress
			// 
			this.lblSubProgress.Location = new System.Drawing.Point(13, 40);
			this.lblSubProgress.Name = "lblSubProgress";
			this.lblSubProgress.Size = new System.Drawing.Size(384, 24);
			this.lblSubProgress.TabIndex = 1;
			// 
			// frmProgress
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(410, 72);
			this.Controls.Add(this.lblSubProgress);
			this.Controls.Add(this.lblProgress);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmProgress";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.VisibleChanged += new System.EventHandler(this.frmProgress_VisibleChanged);
			this.ResumeLayout(false);

		}
		
		private void frmProgress_VisibleChanged(object sender, EventArgs e)
		{
			if(this.Visible)
			{
				this.Cursor=System.Windows.Forms.Cursors.WaitCursor;
			}
		}
		
		public string SubProgressText
		{
			get 
			{
				return lblSubProgress.Text;
			}
			set 
			{ 
				try
				{
					// Text over 90 characters is cut at its first comma. With no comma, or with a
					// null value, the exception is swallowed and the label keeps its old text;
					// DoEvents still runs.
					if(value.Length > 90)
					{
						int commaIndex = value.IndexOf(",");
						lblSubProgress.Text = value.Substring(0, commaIndex);
					}
					else
					{
						lblSubProgress.Text = value;
					}
				}catch{}
				System.Windows.Forms.Application.DoEvents();
			}
		}


	}
}
