' Produces the C# source of a Windows Forms navigation window that offers one list form per schema
' table and opens whichever one the user picks. GenerateCode emits fixed text in the order it must
' appear in the target file, reading the "Namespace" parameter for the namespace line. It walks
' Generator.Tables twice: first to fill the combo box in the Load handler, then to build the
' name-to-form checks in the Click handler. Both passes use the same TableType filter and the same
' "frm" + PascalCaseName + "List" pattern, so every name a user can pick has a matching check.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
    ''' <summary>
    ''' Generator is both the schema source and the output sink. Several Write calls build up the
    ''' fragments of one output line, and a closing WriteLine finishes it, so calls must be made in
    ''' output order.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Drawing;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("")

        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")

        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	/// Summary description for frmNavigationWindow.")
        Generator.WriteLine("	/// </summary>")

        ' The generated class name is fixed and does not depend on the schema. The constructor,
        ' the Main method and the handler names emitted below all use it and must change together.
        Generator.WriteLine("	public class frmNavigationWindow : System.Windows.Forms.Form")
        Generator.WriteLine("	{")
        Generator.WriteLine("		private System.Windows.Forms.Button btnShowForm;")
        Generator.WriteLine("		private System.Windows.Forms.Label lblSelectMessage;")
        Generator.WriteLine("		private System.Windows.Forms.ComboBox cboFormName;")

        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required designer variable.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		private System.ComponentModel.Container components = null;")
        Generator.WriteLine("")
        Generator.WriteLine("		public frmNavigationWindow()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// Required for Windows Form Designer support")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Clean up any resources being used.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		protected override void Dispose( bool disposing )")
        Generator.WriteLine("		{")
        Generator.WriteLine("			if( disposing )")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (components != null) ")
        Generator.WriteLine("				{")
        Generator.WriteLine("					components.Dispose();")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			base.Dispose( disposing );")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Windows Form Designer generated code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required method for Designer support - do not modify")
        Generator.WriteLine("		/// the contents of this method with the code editor.")
        Generator.WriteLine("		/// </summary>")
        ' Every layout value in the generated InitializeComponent is a constant. SuspendLayout and
        ' ResumeLayout(false) bracket the property assignments so the form does not re-lay itself
        ' out after each setting.
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			this.cboFormName = new System.Windows.Forms.ComboBox();")
        Generator.WriteLine("			this.btnShowForm = new System.Windows.Forms.Button();")
        Generator.WriteLine("			this.lblSelectMessage = new System.Windows.Forms.Label();")
        Generator.WriteLine("			this.SuspendLayout();")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// cboFormName")
        Generator.WriteLine("			// ")
        ' DropDownList stops the user from typing free text. cboFormName.Text is therefore either
        ' empty or one of the names added in the Load handler, which is what the Click handler's
        ' string comparisons rely on.
        Generator.WriteLine("			this.cboFormName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;")
        Generator.WriteLine("			this.cboFormName.Location = new System.Drawing.Point(16, 32);")
        Generator.WriteLine("			this.cboFormName.Name = ""cboFormName"";")
        Generator.WriteLine("			this.cboFormName.Size = new System.Drawing.Size(256, 21);")
        Generator.WriteLine("			this.cboFormName.TabIndex = 0;")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// btnShowForm")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.btnShowForm.Location = new System.Drawing.Point(16, 64);")
        Generator.WriteLine("			this.btnShowForm.Name = ""btnShowForm"";")
        Generator.WriteLine("			this.btnShowForm.Size = new System.Drawing.Size(75, 24);")
        Generator.WriteLine("			this.btnShowForm.TabIndex = 1;")
        Generator.WriteLine("			this.btnShowForm.Text = ""Show Form"";")
        Generator.WriteLine("			this.btnShowForm.Click += new System.EventHandler(this.btnShowForm_Click);")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// lblSelectMessage")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.lblSelectMessage.Location = new System.Drawing.Point(16, 8);")
        Generator.WriteLine("			this.lblSelectMessage.Name = ""lblSelectMessage"";")
        Generator.WriteLine("			this.lblSelectMessage.Size = new System.Drawing.Size(256, 24);")
        Generator.WriteLine("			this.lblSelectMessage.TabIndex = 2;")
        Generator.WriteLine("			this.lblSelectMessage.Text = ""Select the form required in the Combo Box:"";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// frmNavigationWindow")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);")
        Generator.WriteLine("			this.ClientSize = new System.Drawing.Size(280, 102);")
        Generator.WriteLine("			this.Controls.AddRange(new System.Windows.Forms.Control[] {")
        Generator.WriteLine("																		  this.lblSelectMessage,")
        Generator.WriteLine("																		  this.btnShowForm,")
        Generator.WriteLine("																		  this.cboFormName});")
        Generator.WriteLine("			this.Name = ""frmNavigationWindow"";")
        Generator.WriteLine("			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;")
        Generator.WriteLine("			this.Text = ""frmNavigationWindow"";")
        Generator.WriteLine("			this.Load += new System.EventHandler(this.frmNavigationWindow_Load);")
        Generator.WriteLine("			this.ResumeLayout(false);")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// The main entry point for the application.")
        Generator.WriteLine("		/// </summary>")
        ' Windows Forms needs a single-threaded apartment on the UI thread, so the generated Main
        ' carries STAThread.
        Generator.WriteLine("		[STAThread]")
        Generator.WriteLine("		static void Main() ")
        Generator.WriteLine("		{")
        Generator.WriteLine("			Application.Run(new frmNavigationWindow());")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		private void frmNavigationWindow_Load(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")

        ' Only entries whose TableType is exactly "TABLE" become menu items, and other kinds are
        ' skipped. A table whose PascalCaseName is "Customer" produces the line
        ' cboFormName.Items.Add("frmCustomerList"); and the doubled quotes in the VB literals
        ' become single quotes in the output.
        Dim objTable As ADOTable
        For Each objTable In Generator.Tables
            Generator.WriteLine("]")
            If objTable.TableType = "TABLE" Then
                Generator.Write("			cboFormName.Items.Add(""frm")
                Generator.Write(objTable.PascalCaseName)
                Generator.WriteLine("List"");")
            End If
        Next objTable

        ' The emitted guard prevents setting SelectedIndex to 0 on an empty list. With no
        ' qualifying tables, that assignment would throw an ArgumentOutOfRangeException when the
        ' form loads.
        Generator.WriteLine("			if (cboFormName.Items.Count !=0)")
        Generator.WriteLine("				cboFormName.SelectedIndex = 0;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		private void btnShowForm_Click(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        ' frmWork starts out as a plain Form. If no emitted check matches, ShowDialog opens an
        ' empty form instead of failing on a null reference.
        Generator.WriteLine("			Form frmWork = new Form();")
        Generator.WriteLine("			string strFormName;")
        Generator.WriteLine("			")
        Generator.WriteLine("			// Select the required form")
        Generator.WriteLine("			strFormName = cboFormName.Text;")

        ' This pass must keep the same filter and naming pattern as the Load pass. For "Customer"
        ' it emits if (strFormName == "frmCustomerList") followed by frmWork = new
        ' frmCustomerList(); which assumes that class exists in the compiled project.
        For Each objTable In Generator.Tables
            Generator.WriteLine("]")
            If objTable.TableType = "TABLE" Then
                Generator.Write("			if (strFormName == ""frm")
                Generator.Write(objTable.PascalCaseName)
                Generator.WriteLine("List"")")
                Generator.Write("				frmWork = new frm")
                Generator.Write(objTable.PascalCaseName)
                Generator.WriteLine("List();")
            End If
        Next objTable

        Generator.WriteLine("")
        Generator.WriteLine("			// Call the Form's ShowDialog method")
        ' ShowDialog opens the chosen form modally, so the navigation window waits until that form
        ' closes.
        Generator.WriteLine("			frmWork.ShowDialog();")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
        Generator.WriteLine("")
    End Sub
End Class
