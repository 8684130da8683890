/*
 * Dialog form holding two buttons, a data grid and a SchemaReader field; the constructor runs
 * InitializeComponent, and Dispose frees the designer component container before handing off to
 * the base form.
 */
using System.Data.OleDb;
using System.Windows.Forms;
using PelnoBex.SchemaHandler.SchemaHandlerADO;

namespace SchemaDialogs
{
	internal partial class SchemaGridForm : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Button buttClose;
		private System.Windows.Forms.Button buttExtract;
		private System.Windows.Forms.DataGrid gridConns;
        private SchemaReader schemaReader;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

		internal SchemaGridForm()
		{
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
		}

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Components are released only on an explicit Dispose (disposing true), not from the
            // finalizer; base.Dispose runs in both cases.
            if( disposing )
            {
                if( components != null )
                    components.Dispose();
            }
            base.Dispose( disposing );
        }
    }
}
