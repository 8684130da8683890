' GenerateCode writes the C# source of a Windows Forms MainForm, one Write or WriteLine call at a
' time, so the order of calls is the order of the emitted text. It reads the UserName,
' SystemDescription and Namespace parameters from the SchemaGenerator. It walks Generator.Tables
' four times, each time keeping only entries whose TableType is "TABLE" and that are not excluded.
' The first three passes declare, fill and add the numbered list items, and the last builds the
' switch that opens a form for each item. The emitted form shows a splash dialog and checks for
' the database file before use.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Braces opened in the emitted C# are closed by later calls in this same method, so any lines
    ''' inserted here must keep them balanced.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        Dim iCount As Integer
        Dim vUserName As String

        ' Padding with twenty spaces and then cutting to twenty characters gives a fixed-width
        ' column under the "By" heading; for example "jdoe" becomes "jdoe" plus sixteen spaces,
        ' and a 25-character name loses its last five characters. The appended spaces guarantee at
        ' least twenty characters, so Substring cannot run past the end.
        vUserName = Generator.Parameters("UserName") & _
                  "                    "
        vUserName = vUserName.Substring(0, 20)
        iCount = 1
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   MainForm")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  main Form for PDA Project")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' The month abbreviation comes from the culture current when the generator runs.
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(vUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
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
        Generator.WriteLine("	/// Summary description for MainForm.")
        Generator.WriteLine("	/// </summary>")
        Generator.WriteLine("	public class MainForm : System.Windows.Forms.Form")
        Generator.WriteLine("	{")
        ' The list view shows one item per selected table, and the image list supplies its large
        ' icons.
        Generator.WriteLine("		private ListView ListViewMain;")
        Generator.WriteLine("		private ImageList ImageListMain;")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required designer variable.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		private System.ComponentModel.Container components = null;")
        Generator.WriteLine("")
        Generator.WriteLine("		public MainForm()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// Required for Windows Form Designer support")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("			Cursor.Show();")
        Generator.WriteLine("			Application.DoEvents();")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				this.MinimizeBox = false;")
        Generator.WriteLine("				FormSplash SplashForm = new FormSplash();")
        Generator.WriteLine("				SplashForm.ShowDialog();")
        Generator.WriteLine("				//frmCreateDatabase CreateDatabaseForm = new frmCreateDatabase();")
        Generator.WriteLine("				//CreateDatabaseForm.ShowDialog();")
        Generator.WriteLine("				// check for db file")
        ' In the generated form, a missing database file shows a message and hooks Load to close
        ' the form. The close then happens once the form is loaded, instead of inside its
        ' constructor.
        Generator.WriteLine("				if (!(System.IO.File.Exists(Settings.DBFilePath)))")
        Generator.WriteLine("				{")
        ' Doubled quotes here become single quotes in the C# output, and \r\n is written literally
        ' so the C# compiler turns it into a line break.
        Generator.WriteLine("					MessageBox.Show(""Database cannot be found at "" + Settings.DBFilePath + ""\r\nProgram will now terminate!"");")
        Generator.WriteLine("					this.Load += delegate { this.Close(); };")
        Generator.WriteLine("				}")
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        ' The generated catch covers a failure while showing the splash form and ends the
        ' application.
        Generator.WriteLine("			catch")
        Generator.WriteLine("			{")
        Generator.WriteLine("				MessageBox.Show(""Cannot load Create database form!"");")
        Generator.WriteLine("				Application.Exit();")
        Generator.WriteLine("			}")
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
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{")
        ' The first pass declares listViewItem1 to listViewItemN. With tables Customer (TABLE), a
        ' VIEW, and Order (TABLE), Customer gets listViewItem1 and Order gets listViewItem2,
        ' because the view does not use up a number. Each later pass resets iCount to 1 and uses
        ' the same filter, and that is what keeps the numbers aligned. Changing the filter in only
        ' one loop would emit references to undeclared variables.
        iCount = 1
        For Each table As ADOTable In Generator.Tables
            If table.TableType = "TABLE" And table.IsExcluded = False Then
                Generator.Write("			System.Windows.Forms.ListViewItem listViewItem")
                Generator.Write(iCount)
                Generator.WriteLine(" = new System.Windows.Forms.ListViewItem();")
                iCount += 1
            End If
        Next

        Generator.WriteLine("			this.ListViewMain = new System.Windows.Forms.ListView();")
        Generator.WriteLine("			this.ImageListMain = new System.Windows.Forms.ImageList();")
        Generator.WriteLine("			this.SuspendLayout();")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// ListViewMain")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.ListViewMain.Dock = System.Windows.Forms.DockStyle.Fill;")
        iCount = 1
        For Each table As ADOTable In Generator.Tables
            If table.TableType = "TABLE" And table.IsExcluded = False Then
                ' The item text is the table's custom "Description" parameter, or the table name
                ' when that parameter is absent. It passes through EscapedCS before it is placed
                ' between quotes in the emitted string literal.
                Dim vDescription As String = Generator.EscapedCS(table.FindCustomParamWithDefault("Description", table.TableName))
                Generator.Write("			listViewItem")
                Generator.Write(iCount)
                ' The Tag string "Form" plus PascalCaseName must match the case labels emitted by
                ' the last loop exactly, because the selection handler switches on it.
                Generator.Write(".Tag = ""Form")
                Generator.Write(table.PascalCaseName)
                Generator.WriteLine(""";")
                Generator.Write("			listViewItem")
                Generator.Write(iCount)
                Generator.Write(".Text = """)
                Generator.Write(vDescription)
                Generator.WriteLine(""";")
                iCount += 1
            End If
        Next

        ' Items are added in Generator.Tables order, so that order is the display order in the
        ' list.
        iCount = 1
        For Each table As ADOTable In Generator.Tables
            If table.TableType = "TABLE" And table.IsExcluded = False Then
                Generator.Write("			this.ListViewMain.Items.Add(listViewItem")
                Generator.Write(iCount)
                Generator.WriteLine(");")
                iCount += 1
            End If
        Next

        Generator.WriteLine("			this.ListViewMain.LargeImageList = this.ImageListMain;")
        Generator.WriteLine("			this.ListViewMain.Location = new System.Drawing.Point(0, 0);")
        Generator.WriteLine("			this.ListViewMain.Name = ""ListViewMain"";")
        ' The list view fills the form, and this size equals the ClientSize set below.
        Generator.WriteLine("			this.ListViewMain.Size = new System.Drawing.Size(240, 295);")
        Generator.WriteLine("			this.ListViewMain.TabIndex = 1;")
        ' The event hookup is emitted here so that the handler written after InitializeComponent
        ' is wired in the designer section.
        Generator.WriteLine("			this.ListViewMain.SelectedIndexChanged += new System.EventHandler(this.ListViewMain_SelectedIndexChanged);")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// ImageListMain")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.ImageListMain.ImageSize = new System.Drawing.Size(32, 32);")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// MainForm")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;")
        Generator.WriteLine("			this.ClientSize = new System.Drawing.Size(240, 295);")
        Generator.WriteLine("			this.Controls.Add(this.ListViewMain);")
        Generator.WriteLine("			this.Name = ""MainForm"";")
        Generator.Write("			this.Text = """)
        ' The form title is escaped for a C# literal, but the same parameter is written unescaped
        ' into the header comment earlier.
        Generator.Write(Generator.EscapedCS(Generator.Parameters("SystemDescription")))
        Generator.WriteLine(""";")
        Generator.WriteLine("			this.ResumeLayout(false);")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("")
        Generator.WriteLine("		private void ListViewMain_SelectedIndexChanged(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        ' The generated handler starts with -1 as a "nothing selected" marker. When the selection
        ' is empty, it returns at the -1 check.
        Generator.WriteLine("			int SelectedIndex = -1;")
        Generator.WriteLine("			Form FormWork = null;")
        Generator.WriteLine("			string FormName = """";")
        Generator.WriteLine("")
        Generator.WriteLine("			// Find the selected item index and deselect it")
        ' Each selected item is deselected after its index is recorded, so the same entry can be
        ' tapped again later. The last selected index is the one used.
        Generator.WriteLine("			foreach (int index in ListViewMain.SelectedIndices)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				SelectedIndex = index;")
        Generator.WriteLine("				ListViewMain.Items[index].Selected = false;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			")
        Generator.WriteLine("			// Get the Form Name for the Selected Item")
        Generator.WriteLine("			if (SelectedIndex != -1)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				ListViewItem item = ListViewMain.Items[SelectedIndex];")
        Generator.WriteLine("				FormName = item.Tag.ToString();")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				return;")
        Generator.WriteLine("			}")
        Generator.WriteLine("")
        Generator.WriteLine("			// Display the selected form")
        ' An empty Tag string leaves nothing to open, so the handler returns.
        Generator.WriteLine("			if (FormName.Length == 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				return;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				switch (FormName)")
        Generator.WriteLine("				{")

        ' The fourth pass emits one case per table, each constructing Form plus PascalCaseName
        ' with no arguments. The generated project therefore needs a class of that name for every
        ' listed table. Two tables sharing a PascalCaseName would produce duplicate case labels,
        ' which C# does not accept.
        For Each table As ADOTable In Generator.Tables
            If table.TableType = "TABLE" And table.IsExcluded = False Then
                Generator.Write("					case ""Form")
                Generator.Write(table.PascalCaseName)
                Generator.WriteLine(""":")
                Generator.Write("						FormWork = new Form")
                Generator.Write(table.PascalCaseName)
                Generator.WriteLine("();")
                Generator.WriteLine("						break;")
            End If
        Next

        ' An unmatched tag leaves FormWork null, so no form is shown.
        Generator.WriteLine("					default:")
        Generator.WriteLine("						break;")
        Generator.WriteLine("				}")
        Generator.WriteLine("				")
        Generator.WriteLine("				// Call the Form's ShowDialog method")
        Generator.WriteLine("				if (FormWork != null)")
        Generator.WriteLine("				{")
        ' The chosen form runs modally and is disposed once it closes, because a form shown with
        ' ShowDialog is not disposed automatically on close.
        Generator.WriteLine("					FormWork.ShowDialog();")
        Generator.WriteLine("					FormWork.Dispose();")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("	}")
        ' This closing brace ends the namespace block opened after the using lines.
        Generator.WriteLine("}")
    End Sub
End Class
