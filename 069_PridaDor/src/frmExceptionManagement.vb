' Builds the C# source of a small Windows Forms test form and writes it one line at a time through
' the generator that is passed in. Two boolean parameters, both read with a default of false,
' shape the output. FrameworkUIPresentation picks the base class, the MDI docking done at load
' time and a controller property. FrameworkException decides whether a Divide helper, a publishing
' catch in the load handler and the click handler's body are emitted. The text goes out strictly
' in call order, so each brace opened by an earlier call is closed by a later one, and each
' conditional block opens and closes its own braces.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Configuration
Imports Microsoft.Win32

''' <summary>
''' Holds only GenerateCode and keeps no state, so one instance can be reused across generations.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Generator is never reassigned here, so passing it ByRef has no effect on the caller's
    ''' variable; only its Write, WriteLine and parameter lookups are used.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)


        ' These using directives are written unconditionally, whatever the parameters say.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.IO;")
        Generator.WriteLine("using System.Drawing;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.WriteLine("using System.Configuration;")
        Generator.WriteLine("using System.Reflection;")
        Generator.WriteLine("using Microsoft.Win32;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("")

        ' Write adds no line break, so the namespace keyword and the Namespace parameter value
        ' land on one line, and the following WriteLine("") ends that line.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")

        ' Leading tabs inside the strings set the indentation of the generated C#, one tab per
        ' nesting level: one inside the namespace, two inside the class, three inside a method
        ' body.
        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	/// Class to implement the Exception Management code block.")
        Generator.WriteLine("	/// </summary>")
        ' Under the same flag, the load handler later uses CustomController and frmMain, and the
        ' myController property reads this.Controller, so these three blocks must stay tied to
        ' this one parameter.
        If (Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False)) Then
            Generator.WriteLine("	public partial class frmExceptionManagement : WinFormView")
        Else
            Generator.WriteLine("	public partial class frmExceptionManagement : System.Windows.Forms.Form")
        End If
        Generator.WriteLine("	{")
        ' These field names are repeated as plain text in InitializeComponent and the handlers
        ' below, and nothing checks them, so a rename must be made in every string.
        Generator.WriteLine("		private System.Windows.Forms.Button btnDivide;")
        Generator.WriteLine("		private System.Windows.Forms.TextBox txtResult;")
        Generator.WriteLine("		private System.Windows.Forms.TextBox txtDenominator;")
        Generator.WriteLine("		private System.Windows.Forms.TextBox txtNumerator;")
        Generator.WriteLine("		private System.Windows.Forms.Label label6;")
        Generator.WriteLine("		private System.Windows.Forms.Label label5;")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required designer variable.")
        Generator.WriteLine("		/// </summary>")
        ' The emitted InitializeComponent never assigns components, so it stays null, and the
        ' generated Dispose guards against that with a null check.
        Generator.WriteLine("		private System.ComponentModel.Container components = null;")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// CONSTRUCTOR")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		public frmExceptionManagement()")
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
        Generator.WriteLine("		/// <param name=""disposing"">true if disposing, false otherwise</param>")
        Generator.WriteLine("		protected override void Dispose( bool disposing )")
        Generator.WriteLine("		{")
        Generator.WriteLine("			if( disposing )")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if(components != null)")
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
        ' The generated method brackets all property setting between SuspendLayout and
        ' ResumeLayout(false), so the layout is not recalculated after each control's change.
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			this.btnDivide = new System.Windows.Forms.Button();")
        Generator.WriteLine("			this.txtResult = new System.Windows.Forms.TextBox();")
        Generator.WriteLine("			this.txtDenominator = new System.Windows.Forms.TextBox();")
        Generator.WriteLine("			this.txtNumerator = new System.Windows.Forms.TextBox();")
        Generator.WriteLine("			this.label6 = new System.Windows.Forms.Label();")
        Generator.WriteLine("			this.label5 = new System.Windows.Forms.Label();")
        Generator.WriteLine("			this.SuspendLayout();")
        Generator.WriteLine("")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// btnDivide")
        Generator.WriteLine("			// ")
        ' Tab indices run from 13 to 18. Among the focusable controls this gives the order
        ' numerator (15), denominator (16), result (17), then the Divide button (18).
        Generator.WriteLine("			this.btnDivide.Location = new System.Drawing.Point(173, 176);")
        Generator.WriteLine("			this.btnDivide.Name = ""btnDivide"";")
        Generator.WriteLine("			this.btnDivide.Size = new System.Drawing.Size(63, 20);")
        Generator.WriteLine("			this.btnDivide.TabIndex = 18;")
        Generator.WriteLine("			this.btnDivide.Text = ""Divide"";")
        ' This wires a handler by name, so btnDivide_Click is emitted further down in both
        ' branches of FrameworkException. Without the flag it has an empty body.
        Generator.WriteLine("			this.btnDivide.Click += new System.EventHandler(this.btnDivide_Click);")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// txtResult")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.txtResult.Location = new System.Drawing.Point(337, 85);")
        Generator.WriteLine("			this.txtResult.Name = ""txtResult"";")
        Generator.WriteLine("			this.txtResult.Size = new System.Drawing.Size(83, 20);")
        Generator.WriteLine("			this.txtResult.TabIndex = 17;")
        ' The doubled quotes in the VB literal become a C# empty string literal in the output.
        Generator.WriteLine("			this.txtResult.Text = """";")
        Generator.WriteLine("")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// txtDenominator")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.txtDenominator.Location = new System.Drawing.Point(210, 85);")
        Generator.WriteLine("			this.txtDenominator.Name = ""txtDenominator"";")
        Generator.WriteLine("			this.txtDenominator.Size = new System.Drawing.Size(83, 20);")
        Generator.WriteLine("			this.txtDenominator.TabIndex = 16;")
        Generator.WriteLine("			this.txtDenominator.Text = """";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// txtNumerator")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.txtNumerator.Location = new System.Drawing.Point(90, 85);")
        Generator.WriteLine("			this.txtNumerator.Name = ""txtNumerator"";")
        Generator.WriteLine("			this.txtNumerator.Size = new System.Drawing.Size(83, 20);")
        Generator.WriteLine("			this.txtNumerator.TabIndex = 15;")
        Generator.WriteLine("			this.txtNumerator.Text = """";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// label6")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.label6.Location = new System.Drawing.Point(260, 135);")
        Generator.WriteLine("			this.label6.Name = ""label6"";")
        Generator.WriteLine("			this.label6.Size = new System.Drawing.Size(13, 20);")
        Generator.WriteLine("			this.label6.TabIndex = 14;")
        Generator.WriteLine("			this.label6.Text = ""="";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// label5")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.label5.Location = new System.Drawing.Point(140, 135);")
        Generator.WriteLine("			this.label5.Name = ""label5"";")
        Generator.WriteLine("			this.label5.Size = new System.Drawing.Size(13, 20);")
        Generator.WriteLine("			this.label5.TabIndex = 13;")
        Generator.WriteLine("			this.label5.Text = ""/"";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// frmExceptionManagement")
        Generator.WriteLine("			// ")
        ' The client area is fixed at 1024 by 768 with AutoScroll on, so smaller screens get
        ' scroll bars instead of clipped controls.
        Generator.WriteLine("			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);")
        Generator.WriteLine("			this.AutoScroll = true;")
        Generator.WriteLine("			this.ClientSize = new System.Drawing.Size(1024, 768);")
        Generator.WriteLine("			this.Controls.Add(this.btnDivide);")
        Generator.WriteLine("			this.Controls.Add(this.txtResult);")
        Generator.WriteLine("			this.Controls.Add(this.txtDenominator);")
        Generator.WriteLine("			this.Controls.Add(this.txtNumerator);")
        Generator.WriteLine("			this.Controls.Add(this.label6);")
        Generator.WriteLine("			this.Controls.Add(this.label5);")
        Generator.WriteLine("			this.Name = ""frmExceptionManagement"";")
        ' This line is emitted as a C# comment, so the generated form does not maximise itself.
        Generator.WriteLine("			//this.WindowState = System.Windows.Forms.FormWindowState.Maximized;")
        Generator.WriteLine("			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;")
        Generator.WriteLine("			this.Text = ""Test Exception Management"";")
        ' frmExceptionManagement_Load is always emitted, so this reference compiles whatever the
        ' parameters are.
        Generator.WriteLine("			this.Load += new System.EventHandler(this.frmExceptionManagement_Load);")
        Generator.WriteLine("			this.ResumeLayout(false);")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")

        ' Divide is called only from the click handler body emitted under this same flag, so the
        ' two blocks must stay under one condition, or the generated call would have no target.
        If (Generator.ParametersBooleanWithDefault("FrameworkException", False)) Then

            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Divides two numbers represented as strings")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""strNumerator"">The numerator for division</param>")
            Generator.WriteLine("		/// <param name=""strDenominator"">The denominator for division</param>")
            Generator.WriteLine("		/// <returns>Value of the division</returns>")
            Generator.WriteLine("		private int Divide(string strNumerator, string strDenominator)")
            Generator.WriteLine("		{")
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            ' Integer division truncates: "7" and "2" give 3. "1" and "0" throws a divide-by-zero
            ' error, and non-numeric text throws a format error. The catch turns either into a
            ' plain Exception whose message is the prefix followed by the original message, with
            ' no inner exception attached.
            Generator.WriteLine("				return int.Parse(strNumerator)/int.Parse(strDenominator);")
            Generator.WriteLine("			}")
            Generator.WriteLine("			catch (Exception e)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw new Exception(""Application exception caught in function Divide(): "" + e.Message);")
            Generator.WriteLine("			}")
            Generator.WriteLine("		}")
        End If
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Form load event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        ' The generated load handler always has a try/catch. Without FrameworkUIPresentation its
        ' try block is empty.
        Generator.WriteLine("		private void frmExceptionManagement_Load(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        If (Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False)) Then
            ' MdiParent is assigned first because the last emitted line casts this.MdiParent to
            ' frmMain in order to add the form to that parent's arlWindows list.
            Generator.WriteLine("				this.MdiParent = CustomController.fMain;")
            Generator.WriteLine("				this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
            Generator.WriteLine("				this.Dock = System.Windows.Forms.DockStyle.Fill;")
            Generator.WriteLine("				((frmMain)this.MdiParent).arlWindows.Add(this);")
        End If
        Generator.WriteLine("			}")
        Generator.WriteLine("			catch (Exception exception)")
        Generator.WriteLine("			{")

        ' This chooses how the load handler's catch reports an error. The published path builds a
        ' new Exception from the message only, so the original type and stack trace are not passed
        ' to ExceptionManager.Publish.
        If (Generator.ParametersBooleanWithDefault("FrameworkException", False)) Then

            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
        Else
            ' Without the flag, the exception message is shown directly to the user.
            Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")

        End If
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Event handler for the divide button's click event")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		private void btnDivide_Click(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        ' Without FrameworkException nothing is written between the braces, so the generated
        ' button does nothing when clicked.
        If (Generator.ParametersBooleanWithDefault("FrameworkException", False)) Then

            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            Generator.WriteLine("				int i = Divide(txtNumerator.Text ,txtDenominator.Text);		")
            ' The quotient is formatted with the current UI culture, matching how the form
            ' displays text.
            Generator.WriteLine("				txtResult.Text = i.ToString( System.Globalization.CultureInfo.CurrentUICulture );")
            Generator.WriteLine("			}")
            Generator.WriteLine("			catch (Exception exManager)")
            Generator.WriteLine("			{")
            ' The result box is cleared before the error is published, so a value from an earlier
            ' successful division does not stay on screen next to the error message.
            Generator.WriteLine("				txtResult.Text = """";")
            Generator.WriteLine("				ExceptionManager.Publish(exManager);")
            Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
            Generator.WriteLine("			}")
        End If
        Generator.WriteLine("		}")
        ' The generated class text never declares this.Controller, and this property is emitted
        ' only in the configuration where the class derives from WinFormView.
        If (Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False)) Then
            Generator.WriteLine("		#region UIPManager Plumbing")
            Generator.WriteLine("		private CustomController myController")
            Generator.WriteLine("		{")
            Generator.WriteLine("			get{ return (CustomController)this.Controller; }")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion")
        End If
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
    End Sub

End Class
