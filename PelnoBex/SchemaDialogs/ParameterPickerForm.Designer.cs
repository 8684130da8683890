using System.Windows.Forms;

namespace SchemaDialogs
{
	/// <summary>
	/// Summary description for ParameterPickerForm.
	/// </summary>
	internal partial class ParameterPickerForm : Form
	{
		private System.Windows.Forms.ComboBox cboConnection;
		private System.Windows.Forms.Label lblTable;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnFinish;
		private SchemaBrowserForm WizardConfig;
		private System.ComponentModel.Container components = null;

		internal ParameterPickerForm(SchemaBrowserForm WizardConfig)
		{
			InitializeComponent();
			this.WizardConfig=WizardConfig;
			loadConfiguration();
		}
		protected override void Dispose( bool disposing )
		{
			if(disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
	}
}
