' Generates the C# source of a WinForms edit form for one database table by streaming text through
' the Generator's Write and WriteLine calls, in the order the C# file must read. GenerateCode
' first refuses tables without primary key columns. It then gathers options and hands the display
' columns to ProcessDisplayColumns, whose text fragments are spliced into fixed slots of the
' emitted class. The primary key columns drive the emitted fields, the constructor and method
' parameters, and the load and delete calls. FrameworkUIPresentation switches between a plain Form
' and a controller-driven view, and EditDeleteButton decides whether any delete button and handler
' exist.
Imports System.IO
Imports System.ComponentModel
Imports PelnoBex
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Partial Public Class Template

#Region "GenerateCode"
    ''' <summary>
    ''' The Main Template subroutine
    ''' </summary>
    ''' <param name="Generator">The generator object that called this sub</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Check if it is ok to generate using this template against this table
        If Generator.Table.PKColumns.Count = 0 Then
            ' The check runs before anything is written, so a table without a primary key produces
            ' no partial output. Every key-based construct below, such as the LoadForm parameter
            ' list and the Load and Delete calls, is built from at least one key column.
            Throw New PelnoBex.BaseServices.Generator.GenerateAbortException("This template can only be run against Tables with Primary Keys")
        End If

        Dim I As Integer
        Dim nVertPosition As Integer
        Dim strSCreateControls As String
        Dim strSResizeControls As String
        Dim strSInitControls As String
        Dim strSLoadControls As String
        Dim strSLoad As String
        Dim strSGet As String
        Dim strSSet As String
        Dim strWhereCondition As String
        Dim bEditDelete As Boolean
        Dim strCatchBlock As String
        Dim paramDescription As String
        Dim UserName As String
        ' The Description custom parameter falls back to the table name. It ends up inside C#
        ' string literals (the form title and message box captions), which is why it is passed
        ' through EscapedCS first.
        paramDescription = Generator.EscapedCS(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
        ' EditDeleteButton defaults to true. When it is false, the cmdDelete field, its
        ' construction, layout, AddRange entry, hiding in InitForm and its click handler are all
        ' left out, so every use of cmdDelete below must stay inside an If bEditDelete block.
        bEditDelete = Generator.Table.FindCustomParamBooleanWithDefault("EditDeleteButton", True)
        ' Appending 20 spaces and then cutting to 20 characters makes the name exactly 20 wide so
        ' the header's Modifications column lines up. A 6-character name gets 14 trailing spaces,
        ' and a 25-character name loses its last 5 characters.
        UserName = Generator.Parameters("UserName") + Space(20) 'Padout the user name
        UserName = UserName.Substring(0, 20) 'Truncate the padding to the length of 20 chars
        ' The catch text is built once and appended after the closing brace of every emitted try
        ' block. Each generated method's error handling therefore depends on what
        ' StandardCatchBlock returns for this namespace and the FrameworkException flag, which
        ' defaults to false.
        strCatchBlock = StandardCatchBlock(Generator.Parameters("Namespace"), _
                                       Generator.ParametersBooleanWithDefault("FrameworkException", False))


        ' The header block names the generated class <PascalCaseName>Edit and stamps today's date
        ' in dd-MMM-yyyy form, followed by the padded user name.
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.Write("// Description:  Form to edit data for a specific row in the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")

        strSCreateControls = ""
        strSResizeControls = ""
        strSLoadControls = ""
        strSInitControls = ""
        strSGet = ""
        strSSet = ""
        strSLoad = ""
        nVertPosition = 16
        I = 0

        ' Generate the Screen Control Objects
        ProcessDisplayColumns(Generator, Generator.Table, _
                              "EditSelect", strSCreateControls, strSResizeControls, strSLoadControls, _
                              strSInitControls, strSGet, strSSet, strSLoad, nVertPosition, I)

        ' The using list pulls in the business and data layer namespaces as
        ' <Namespace>.<BLNamespace> and <Namespace>.<DLNamespace>. The generated code writes
        ' <PascalCaseName>Business without qualification, so it relies on these directives to
        ' resolve.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.IO;")
        Generator.WriteLine("using System.Drawing;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.WriteLine("using System.Data;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(";")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.WriteLine(";")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("")
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine("	/// <summary>")
        Generator.Write("	/// Implementation for the frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit class")
        Generator.WriteLine("	/// </summary>")
        ' With FrameworkUIPresentation set, the form derives from WinFormView and is driven
        ' through a controller; otherwise it is an ordinary Form that loads itself through its
        ' constructors. The same flag is tested again for the constructors, the delete handler,
        ' the Load handler and the myController property, so those choices must stay consistent.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.Write("	public class frm")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Edit : WinFormView")
        Else
            Generator.Write("	public class frm")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Edit : System.Windows.Forms.Form")
        End If
        Generator.WriteLine("	{")
        ' Define custom member variables
        For Each column As ADOColumn In Generator.Table.Columns
            Dim ColumnDisplayTypeString As String = column.FindCustomParam("ColumnDisplayType")
            Dim DisplayType As String = Generator.GetXMLElement(ColumnDisplayTypeString, "ControlType")
            If DisplayType = "ListBox" Then
                Generator.Write("		private ArrayList m_arl")
                Generator.Write(column.PascalCaseName)
                Generator.WriteLine("ListValue = new ArrayList();")
            End If

        Next
        ' m_AddNewRecord chooses between AddNew and Update when saving. m_FormDataDirty records
        ' whether any control has changed since the form was filled.
        Generator.WriteLine("		private bool m_AddNewRecord;")
        Generator.WriteLine("		private bool m_FormDataDirty;")

        ' Every key column is held as a string field whatever its database type, matching the
        ' string parameters of the constructor and LoadForm. DeleteRecord later copies these
        ' fields back into the entity.
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("		private string m_Key")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(";")
        Next
        Generator.WriteLine("		private System.Windows.Forms.Label lblRequiredInd;")
        ' The control field declarations for the display columns are emitted here, between the
        ' required-field label and the fixed buttons.
        Generator.Write(strSCreateControls)
        Generator.WriteLine("")

        Generator.WriteLine("		private System.Windows.Forms.Button cmdOk;")
        Generator.WriteLine("		private System.Windows.Forms.Button cmdClose;")

        If bEditDelete Then
            Generator.WriteLine("		private System.Windows.Forms.Button cmdDelete;")
        End If

        Generator.WriteLine("		private MainMenu mainMenu;")
        Generator.WriteLine("		private MenuItem menuFile;")
        Generator.WriteLine("		private MenuItem menuClose;")
        Generator.WriteLine("		private MenuItem menuScreens;")
        Generator.WriteLine("		private MenuItem menuWindow;")
        Generator.WriteLine("		private MenuItem menuSeperator;")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required designer variable.")
        Generator.WriteLine("		/// </summary>")
        ' components owns the MainMenu created in InitializeComponent, so the emitted Dispose
        ' releases the menu through it.
        Generator.WriteLine("		private System.ComponentModel.Container components = null;")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// CONSTRUCTOR")
        Generator.WriteLine("		/// </summary>")
        ' In plain Form mode the default constructor also calls InitForm, so a form opened without
        ' keys starts in add mode. In framework mode the Load handler fills the form instead.
        Generator.Write("		public frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				//")
        Generator.WriteLine("				// Required for Windows Form Designer support")
        Generator.WriteLine("				//")
        Generator.WriteLine("				InitializeComponent();")
        If Not Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine("				InitForm();")
        End If
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("		}")

        ' The keyed constructor exists only in plain Form mode. Its parameter list is one string
        ' per key column, each followed by a comma, then AllowDelete, so a table keyed on OrderId
        ' and LineNo yields (string OrderId, string LineNo, bool AllowDelete).
        If Not Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// CONSTRUCTOR")
            Generator.WriteLine("		/// </summary>")
            For Each column As ADOColumn In Generator.Table.PKColumns
                Generator.Write("		/// <param name=""")
                Generator.Write(column.PascalCaseName)
                Generator.Write(""">")
                Generator.Write(column.ColumnName)
                Generator.WriteLine(" field value</param>")
            Next
            Generator.WriteLine("		/// <param name=""AllowDelete"">Bool to indicate if deletes are allowed</param>")
            Generator.Write("		public frm")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Edit(")
            For Each column As ADOColumn In Generator.Table.PKColumns
                Generator.Write("string ")
                Generator.Write(column.PascalCaseName)
                Generator.Write(", ")
            Next
            Generator.WriteLine("bool AllowDelete)")

            Generator.WriteLine("		{")
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            Generator.WriteLine("				//")
            Generator.WriteLine("				// Required for Windows Form Designer support")
            Generator.WriteLine("				//")
            Generator.WriteLine("				InitializeComponent();")
            Generator.WriteLine("")
            ' The key values are forwarded to LoadForm in PKColumns order, the same order the
            ' parameter list above uses. Changing either loop alone would mismatch the arguments.
            Generator.Write("				LoadForm(")
            For Each column As ADOColumn In Generator.Table.PKColumns
                Generator.Write(column.PascalCaseName)
                Generator.Write(", ")
            Next
            Generator.WriteLine("AllowDelete);")
            Generator.WriteLine("			}")
            Generator.Write(strCatchBlock)
            Generator.WriteLine("")
            Generator.WriteLine("		}")
        End If

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Clean up any resources being used.")
        Generator.WriteLine("		/// </summary>")
        ' Dispose releases components only when disposing is true, then always calls the base
        ' class, all inside the shared try block.
        Generator.WriteLine("		protected override void Dispose( bool disposing )")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if( disposing )")
        Generator.WriteLine("				{")
        Generator.WriteLine("					if(components != null)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						components.Dispose();")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("				base.Dispose( disposing );")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Windows Form Designer generated code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required method for Designer support - do not modify")
        Generator.WriteLine("		/// the contents of this method with the code editor.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{")
        ' Inside InitializeComponent the instantiation order is the required-field label, the
        ' column-control text from strSResizeControls, the buttons, then the menu items. Every
        ' object must exist before the property block further down that configures it.
        Generator.WriteLine("			this.components = new System.ComponentModel.Container();")
        Generator.WriteLine("			lblRequiredInd = new System.Windows.Forms.Label();")

        Generator.Write(strSResizeControls)
        Generator.WriteLine("")
        Generator.WriteLine("			this.cmdOk = new System.Windows.Forms.Button();")
        Generator.WriteLine("			this.cmdClose = new System.Windows.Forms.Button();")
        If bEditDelete Then
            Generator.WriteLine("			this.cmdDelete = new System.Windows.Forms.Button();")
        End If

        ' Passing this.components to the MainMenu constructor registers the menu with the
        ' container that Dispose cleans up.
        Generator.WriteLine("      this.mainMenu = new System.Windows.Forms.MainMenu(this.components);")
        Generator.WriteLine("			this.menuFile = new System.Windows.Forms.MenuItem();")
        Generator.WriteLine("			this.menuClose = new System.Windows.Forms.MenuItem();")
        Generator.WriteLine("			this.menuScreens = new System.Windows.Forms.MenuItem();")
        Generator.WriteLine("			this.menuWindow = new System.Windows.Forms.MenuItem();")
        Generator.WriteLine("			this.menuSeperator = new System.Windows.Forms.MenuItem(); ")

        ' Layout is suspended while properties are set and resumed at the end with
        ' ResumeLayout(false), so the form does not re-layout after every assignment.
        Generator.WriteLine("			this.SuspendLayout();")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// mainMenu")
        Generator.WriteLine("			// ")
        ' The MergeType and MergeOrder values set below decide where these items land when an MDI
        ' parent merges this form's menu into its own. Close sits at 2 and the separator at 6
        ' inside File, Screens at 8 and Window at 20, and Window also lists the open MDI children.
        Generator.WriteLine("			this.mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
        Generator.WriteLine("            this.menuFile,")
        Generator.WriteLine("            this.menuScreens,")
        Generator.WriteLine("            this.menuWindow});")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// menuFile")
        Generator.WriteLine("			// ")
        ' The Index values follow the order of each AddRange call. menuFile is 0, menuScreens 1
        ' and menuWindow 2 at the top level, and inside File menuClose is 0 and menuSeperator 1.
        Generator.WriteLine("			this.menuFile.Index = 0;")
        Generator.WriteLine("			this.menuFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
        Generator.WriteLine("            this.menuClose,")
        Generator.WriteLine("            this.menuSeperator});")
        Generator.WriteLine("			this.menuFile.MergeType = System.Windows.Forms.MenuMerge.MergeItems;")
        Generator.WriteLine("			this.menuFile.Text = ""File"";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// menuClose")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.menuClose.Index = 0;")
        Generator.WriteLine("			this.menuClose.MergeOrder = 2;")
        Generator.WriteLine("			this.menuClose.MergeType = System.Windows.Forms.MenuMerge.MergeItems;")
        Generator.WriteLine("			this.menuClose.Text = ""Close"";")
        Generator.WriteLine("			this.menuClose.Click += new System.EventHandler(this.menuClose_Click);")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// menuScreens")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.menuScreens.Index = 1;")
        Generator.WriteLine("			this.menuScreens.MergeOrder = 8;")
        Generator.WriteLine("			this.menuScreens.MergeType = System.Windows.Forms.MenuMerge.MergeItems;")
        Generator.WriteLine("			this.menuScreens.Text = ""Screens"";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// menuWindow")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.menuWindow.Index = 2;")
        Generator.WriteLine("			this.menuWindow.MdiList = true;")
        Generator.WriteLine("			this.menuWindow.MergeOrder = 20;")
        Generator.WriteLine("			this.menuWindow.MergeType = System.Windows.Forms.MenuMerge.MergeItems;")
        Generator.WriteLine("			this.menuWindow.Text = ""Window"";")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			// menuSeperator")
        Generator.WriteLine("			// ")
        Generator.WriteLine("			this.menuSeperator.Index = 1;")
        Generator.WriteLine("			this.menuSeperator.MergeOrder = 6;")
        Generator.WriteLine("			this.menuSeperator.MergeType = System.Windows.Forms.MenuMerge.MergeItems;")
        Generator.WriteLine("			this.menuSeperator.Text = ""-"";")

        ' The configuration text for the column controls goes in after the menus and before the
        ' label and buttons. The label and buttons continue the tab order from the value that text
        ' leaves in I.
        Generator.Write(strSInitControls)
        Generator.WriteLine("")

        I = I + 1

        Generator.WriteLine("			//")
        Generator.WriteLine("			// lblRequiredInd")
        Generator.WriteLine("			//")
        Generator.WriteLine("			this.lblRequiredInd.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));")
        Generator.WriteLine("			this.lblRequiredInd.ForeColor = System.Drawing.Color.Red;")
        ' The required-field label sits at the left margin under the column controls, at the
        ' vertical position held in nVertPosition.
        Generator.Write("			this.lblRequiredInd.Location = new System.Drawing.Point(8, ")
        Generator.Write(CStr(nVertPosition))
        Generator.WriteLine(");")
        Generator.WriteLine("			this.lblRequiredInd.Name = ""lblRequiredInd"";")
        Generator.WriteLine("			this.lblRequiredInd.Size = new System.Drawing.Size(128, 17);")
        Generator.Write("			this.lblRequiredInd.TabIndex = ")
        Generator.Write(CStr(I))
        Generator.WriteLine(";")
        Generator.WriteLine("			this.lblRequiredInd.Text = ""* Indicates required field"";")
        ' The buttons share one row 26 pixels below the label.
        nVertPosition = nVertPosition + 26

        I = I + 1
        Generator.WriteLine("			//")
        Generator.WriteLine("			// cmdOk")
        Generator.WriteLine("			//")
        Generator.WriteLine("			this.cmdOk.BackColor = System.Drawing.SystemColors.Control;")
        Generator.WriteLine("			this.cmdOk.Cursor = System.Windows.Forms.Cursors.Default;")
        ' The three 81-pixel buttons sit at x = 8, 104 and 200, leaving 15 pixels between them: 8
        ' + 81 + 15 = 104 and 104 + 81 + 15 = 200.
        Generator.Write("			this.cmdOk.Location = new System.Drawing.Point(8, ")
        Generator.Write(CStr(nVertPosition))
        Generator.WriteLine(");")
        Generator.WriteLine("			this.cmdOk.Name = ""cmdOk"";")
        Generator.WriteLine("			this.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No;")
        Generator.WriteLine("			this.cmdOk.Size = new System.Drawing.Size(81, 23);")
        Generator.Write("			this.cmdOk.TabIndex = ")
        Generator.Write(CStr(I))
        Generator.WriteLine(";")
        Generator.WriteLine("			this.cmdOk.Text = ""Ok"";")
        Generator.WriteLine("			this.cmdOk.Click += new System.EventHandler(this.cmdOk_Click);")

        I = I + 1
        Generator.WriteLine("			//")
        Generator.WriteLine("			// cmdClose")
        Generator.WriteLine("			//")
        Generator.WriteLine("			this.cmdClose.BackColor = System.Drawing.SystemColors.Control;")
        Generator.WriteLine("			this.cmdClose.Cursor = System.Windows.Forms.Cursors.Default;")
        Generator.Write("			this.cmdClose.Location = new System.Drawing.Point(104, ")
        Generator.Write(CStr(nVertPosition))
        Generator.WriteLine(");")
        Generator.WriteLine("			this.cmdClose.Name = ""cmdClose"";")
        Generator.WriteLine("			this.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No;")
        Generator.WriteLine("			this.cmdClose.Size = new System.Drawing.Size(81, 23);")
        Generator.Write("			this.cmdClose.TabIndex = ")
        Generator.Write(CStr(I))
        Generator.WriteLine(";")
        Generator.WriteLine("			this.cmdClose.Text = ""Close"";")
        Generator.WriteLine("			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);")

        If bEditDelete Then
            I = I + 1
            Generator.WriteLine("			//")
            Generator.WriteLine("			// cmdDelete")
            Generator.WriteLine("			//")
            Generator.WriteLine("			this.cmdDelete.BackColor = System.Drawing.SystemColors.Control;")
            Generator.WriteLine("			this.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default;")
            Generator.Write("			this.cmdDelete.Location = new System.Drawing.Point(200, ")
            Generator.Write(CStr(nVertPosition))
            Generator.WriteLine(");")
            Generator.WriteLine("			this.cmdDelete.Name = ""cmdDelete"";")
            Generator.WriteLine("			this.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No;")
            Generator.WriteLine("			this.cmdDelete.Size = new System.Drawing.Size(81, 23);")
            Generator.Write("			this.cmdDelete.TabIndex = ")
            Generator.Write(CStr(I))
            Generator.WriteLine(";")
            Generator.WriteLine("			this.cmdDelete.Text = ""Delete"";")
            Generator.WriteLine("			this.cmdDelete.Click += new System.EventHandler(this.cmdDelete_Click);")
        End If

        Generator.WriteLine("			//")
        Generator.Write("			// frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit")
        Generator.WriteLine("			//")
        Generator.WriteLine("			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);")
        Generator.WriteLine("			this.AutoScroll = true;")
        ' The client area is fixed at 1024 by 768 with AutoScroll on, so a table with many columns
        ' scrolls rather than growing the form.
        Generator.WriteLine("			this.ClientSize = new System.Drawing.Size(1024, 768);")
        ' The AddRange array starts with lblRequiredInd, and every later entry begins with its own
        ' comma. The column-control text in strSLoadControls has to follow the same leading-comma
        ' style to form a valid array.
        Generator.WriteLine("			this.Controls.AddRange(new System.Windows.Forms.Control[] { lblRequiredInd")
        Generator.Write(strSLoadControls)
        Generator.WriteLine("")
        Generator.WriteLine("																		, this.cmdOk")
        If bEditDelete Then
            Generator.WriteLine("																		, this.cmdDelete")
        End If
        Generator.WriteLine("																		, this.cmdClose });")
        Generator.Write("			this.Name = ""frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit"";")
        ' The form title and the captions of all message boxes share the escaped description
        ' followed by Edit.
        Generator.WriteLine("			this.Menu = this.mainMenu;")
        Generator.WriteLine("			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;")
        Generator.Write("			this.Text = """)
        Generator.Write(paramDescription)
        Generator.WriteLine(" Edit"";")
        ' Load is always wired to frm<PascalCaseName>Edit_Load, whose body is generated further
        ' down only in framework mode.
        Generator.Write("			this.Load += new System.EventHandler(this.frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit_Load);")
        Generator.WriteLine("			this.ResumeLayout(false);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")

        Generator.WriteLine("")
        Generator.WriteLine("		#region Database Support Functions")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Initialize all the database dependant Form controls")
        Generator.WriteLine("		/// </summary>")
        ' InitForm puts the form in add mode. The Delete button is hidden because no stored row
        ' exists yet, and the controls receive their initial values from strSSet. The dirty flag
        ' is cleared last so those assignments do not count as edits.
        Generator.WriteLine("		private void InitForm()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Specify that we will be adding a new record:")
        Generator.WriteLine("				m_AddNewRecord = true;")
        If bEditDelete Then
            ' cmdDelete is declared only when bEditDelete is true, so the statement that hides it
            ' is emitted under the same condition.
            Generator.WriteLine("				cmdDelete.Visible = false;")
        End If
        Generator.WriteLine("")
        Generator.WriteLine("				// Initialize the display fields")
        ' The strSSet text is the per-column initialisation. Because it lives in InitForm, it also
        ' serves LoadForm's fallback when no row is found.
        Generator.Write(strSSet)
        Generator.WriteLine("")
        Generator.WriteLine("				// Reset the Data Dirty Flag:")
        Generator.WriteLine("				m_FormDataDirty = false;")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads the data for a specific record into the WebForm UI controls")
        Generator.WriteLine("		/// </summary>")
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(column.PascalCaseName)
            Generator.Write(""">A value of the primary key ")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(" in the table</param>")
        Next
        Generator.WriteLine("		/// <param name=""AllowDelete"">Bool to indicate if deletes are allowed</param>")
        ' LoadForm takes the same string-per-key-column list as the keyed constructor. It stores
        ' the keys in the m_Key fields before querying so that DeleteRecord can use them later.
        Generator.Write("		protected void LoadForm(")
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("string ")
            Generator.Write(column.PascalCaseName)
            Generator.Write(", ")
        Next
        Generator.WriteLine("bool AllowDelete)")

        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Specify that we will be editing an existing record:")
        ' Edit mode is set before the lookup so that InitForm, if called for a missing row, can
        ' switch it back to add mode.
        Generator.WriteLine("				m_AddNewRecord = false;")
        Generator.WriteLine("")
        Generator.WriteLine("				// Hold the Primary Keys Values")

        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("				m_Key")
            Generator.Write(column.PascalCaseName)
            Generator.Write(" = ")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(";")
        Next

        Generator.WriteLine("")
        ' Build the database call to load the data into a DataSet object
        Generator.Write("				")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.Write(".")
        Generator.Write(Generator.Table.PascalCaseName)
        ' obj starts as null so that skipping the load because of an empty key is treated the same
        ' as a row not found.
        Generator.WriteLine("Entity obj = null;")
        ' Starting the condition with true lets every key column append the same " && <Key>.Length
        ' != 0" clause. For keys OrderId and LineNo it reads if (true && OrderId.Length != 0 &&
        ' LineNo.Length != 0), so any empty key skips the load.
        Generator.Write("				if (true")
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write(" && ")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".Length != 0")
        Next
        Generator.WriteLine(")")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// Get the record through the Business Layer Class:")
        Generator.Write("					obj = ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Business.Load(""ConnectionString"",")
        ' strWhereCondition is a separator that is empty before the first key and a comma
        ' afterwards, giving for example Load("ConnectionString",OrderId, LineNo).
        strWhereCondition = ""
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write(strWhereCondition)
            Generator.Write(column.PascalCaseName)
            strWhereCondition = ", "
        Next
        Generator.WriteLine(");")
        Generator.WriteLine("				}")

        Generator.WriteLine("				// Check if a record was loaded into the data set:")
        ' The strSLoad text copies a found row into the controls. A missing row falls back to
        ' InitForm, which switches m_AddNewRecord back to true so that a later save inserts rather
        ' than updates.
        Generator.WriteLine("				if(obj != null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// Load the data in the DataSet to the interface controls:")
        Generator.Write(strSLoad)
        Generator.WriteLine("")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// If there is no record in the database for the given keys then add a new record instead:")
        Generator.WriteLine("					InitForm();")
        Generator.WriteLine("				}")
        Generator.WriteLine("")
        Generator.WriteLine("				// Reset the Data Dirty Flag:")
        ' The dirty flag is cleared after either branch because filling the controls may raise the
        ' change handlers that set it.
        Generator.WriteLine("				m_FormDataDirty = false;")
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")

        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Updates a record in the database from the values in the WinForm's controls")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <returns>true if the update is successful, else false</returns>")
        ' UpdateRecord builds a fresh entity from the control values and validates it in add or
        ' update mode according to m_AddNewRecord. It stops with a message listing each error when
        ' the entity's ErrorCollection is not empty, so only an entity without errors reaches
        ' AddNew or Update.
        Generator.WriteLine("		protected bool UpdateRecord()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write("				")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.Write(".")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Entity obj = new ")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.Write(".")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Entity();")
        Generator.WriteLine("				// Extract the control values")
        ' The strSGet text is placed right after obj is created, so its statements can assign the
        ' control values to obj before validation.
        Generator.Write(strSGet)
        Generator.WriteLine("")
        Generator.WriteLine("")

        Generator.WriteLine("				// Validate the record - Exit if errors")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        ' Validate receives the same flag that picks AddNew or Update below, so a rule can behave
        ' differently when inserting and when editing.
        Generator.WriteLine("Business.Validate(""ConnectionString"", obj, m_AddNewRecord ? Enums.AddUpdateMode.AddMode : Enums.AddUpdateMode.UpdateMode);")
        Generator.WriteLine("				if (obj.ErrorCollection.Count > 0)")
        Generator.WriteLine("				{")
        ' The message lists one error per line between a fixed heading and a closing request to
        ' fix the fields.
        Generator.WriteLine("					string ErrorMessage = ""Validation failed for the following reason(s):-"" + System.Environment.NewLine;")
        Generator.WriteLine("					foreach (string ErrorItem in obj.ErrorCollection)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						ErrorMessage += ErrorItem + System.Environment.NewLine;")
        Generator.WriteLine("					}")
        Generator.WriteLine("					ErrorMessage += ""Please fix the fields and resubmit"";")
        Generator.Write("					MessageBox.Show(ErrorMessage, """)
        Generator.Write(paramDescription)
        Generator.WriteLine(" Edit"", MessageBoxButtons.OK, MessageBoxIcon.Error);")
        ' Returning false keeps the calling button handler from closing the form, so the user can
        ' correct the fields and resubmit.
        Generator.WriteLine("					return false;")
        Generator.WriteLine("				}")
        Generator.WriteLine("")

        Generator.WriteLine("				// Determine whether we are adding a new record or updating an existing one:")
        ' m_AddNewRecord is true after InitForm and false after LoadForm finds a row, so it picks
        ' insert or update to match how the form was filled.
        Generator.WriteLine("				if(m_AddNewRecord)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// Add a new record through the Business Layer class:")
        Generator.Write("					")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.AddNew(""ConnectionString"", obj);")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")

        Generator.WriteLine("					// Update the existing record through the Business Layer class:")
        Generator.Write("					")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.Update(""ConnectionString"", obj);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        ' The return true statement is written after the catch block text, outside the try.
        Generator.WriteLine("			return true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Deletes the current database record")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <returns>true if the delete is successfule, else false</returns>")
        ' DeleteRecord sends a new entity that carries only the stored key values; its other
        ' properties keep whatever the entity constructor gives them.
        Generator.WriteLine("		protected bool DeleteRecord()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//Attempt to run the delete command:")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write("				")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.Write(".")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Entity obj = new ")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.Write(".")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Entity();")

        ' The keys come from the m_Key fields that LoadForm stored, not from the controls, so the
        ' row deleted is the one that was loaded even if a key field was edited on screen.
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("				obj.")
            Generator.Write(column.PascalCaseName)
            Generator.Write(" = m_Key")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(";")
        Next

        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.Delete(""ConnectionString"", obj);")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("			return true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion")

        Generator.WriteLine("")
        Generator.WriteLine("		#region Control Value Change Detection Events")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Calendar ValueChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        ' Each change-detection handler only sets m_FormDataDirty, which cmdOk_Click and
        ' cmdClose_Click read to decide whether a save is needed.
        Generator.WriteLine("		private void Calendar_DateChanged(object sender, System.Windows.Forms.DateRangeEventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// DateTimePicker ValueChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void DateTimePicker_ValueChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// DateTimePicker EnabledChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void DateTimePicker_EnabledChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// ComboBox SelectedIndexChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void ComboBox_SelectedIndexChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// CheckBox CheckedChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void CheckBox_CheckedChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// ListBox SelectedIndexChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void ListBox_SelectedIndexChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// TextBox TextChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void TextBox_TextChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Button Event Handlers")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// cmdOk Click Handler - Update the the data if it has changed")
        Generator.WriteLine("		/// and exit this form")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        ' cmdOk saves only when something changed. When UpdateRecord fails validation it returns
        ' false, and the form stays open with the user's values.
        Generator.WriteLine("		private void cmdOk_Click(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (m_FormDataDirty == true)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					if (UpdateRecord() == true)")
        Generator.WriteLine("					{")
        ' After a successful save the list form is refreshed. If the MDI parent is itself
        ' frm<PascalCaseName>List, its Search is called; otherwise every MDI child of that type is
        ' searched. The same block is repeated in each closing path below, so any change to it
        ' must be repeated too.
        Generator.Write("						if (this.MdiParent != null && this.MdiParent is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("						{")
        Generator.Write("							((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent).Search();")
        Generator.WriteLine("						}")
        Generator.WriteLine("						else if (this.MdiParent != null && this.MdiParent.MdiChildren != null)")
        Generator.WriteLine("						{")
        Generator.WriteLine("							for (int i=0; i<this.MdiParent.MdiChildren.Length; i++)")
        Generator.WriteLine("							{")
        Generator.Write("								if (this.MdiParent.MdiChildren[i] is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("								{")
        Generator.Write("									((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent.MdiChildren[i]).Search();")
        Generator.WriteLine("								}")
        Generator.WriteLine("							}")
        Generator.WriteLine("						}")
        Generator.WriteLine("						this.Close();")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        ' With no changes the form skips saving but still refreshes any list form and closes.
        Generator.Write("					if (this.MdiParent != null && this.MdiParent is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.Write("						((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent).Search();")
        Generator.WriteLine("					else if (this.MdiParent != null && this.MdiParent.MdiChildren != null)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						for (int i=0; i<this.MdiParent.MdiChildren.Length; i++)")
        Generator.WriteLine("						{")
        Generator.Write("							if (this.MdiParent.MdiChildren[i] is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("							{")
        Generator.Write("								((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent.MdiChildren[i]).Search();")
        Generator.WriteLine("							}")
        Generator.WriteLine("						}")
        Generator.WriteLine("					}")
        Generator.WriteLine("					this.Close();")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// cmdClose Click Handler - Exit this form")
        Generator.WriteLine("		/// </summary>")

        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        ' cmdClose asks before discarding changes. Yes saves and closes only if UpdateRecord
        ' succeeds, No closes without saving, and Cancel matches neither test, so the form stays
        ' open untouched.
        Generator.WriteLine("		private void cmdClose_Click(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				DialogResult dlrResults;")
        Generator.WriteLine("				if (m_FormDataDirty == true)")
        Generator.WriteLine("				{")
        Generator.Write("					dlrResults = MessageBox.Show(""The data has changed. Do you wish to update this record?"", """)
        Generator.Write(paramDescription)
        Generator.WriteLine(" Edit"", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);")
        Generator.WriteLine("					if (dlrResults == DialogResult.Yes)   // Update Database & Exit Form")
        Generator.WriteLine("					{")
        Generator.WriteLine("						if (UpdateRecord() == true)")
        Generator.WriteLine("						{")
        Generator.Write("							if (this.MdiParent != null && this.MdiParent is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("							{")
        Generator.Write("								((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent).Search();")
        Generator.WriteLine("							}")
        Generator.WriteLine("							else if (this.MdiParent != null && this.MdiParent.MdiChildren != null)")
        Generator.WriteLine("							{")
        Generator.WriteLine("								for (int i=0; i<this.MdiParent.MdiChildren.Length; i++)")
        Generator.WriteLine("								{")
        Generator.Write("									if (this.MdiParent.MdiChildren[i] is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("									{")
        Generator.Write("										((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent.MdiChildren[i]).Search();")
        Generator.WriteLine("									}")
        Generator.WriteLine("								}")
        Generator.WriteLine("							}")
        Generator.WriteLine("							this.Close();")
        Generator.WriteLine("						}")
        Generator.WriteLine("					}")
        ' Choosing No refreshes the list forms and closes without calling UpdateRecord, so the
        ' edits are discarded.
        Generator.WriteLine("					if (dlrResults == DialogResult.No) // Don't update Database just Exit Form")
        Generator.WriteLine("					{")
        Generator.Write("						if (this.MdiParent != null && this.MdiParent is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.Write("							((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent).Search();")
        Generator.WriteLine("						else if (this.MdiParent != null && this.MdiParent.MdiChildren != null)")
        Generator.WriteLine("						{")
        Generator.WriteLine("							for (int i=0; i<this.MdiParent.MdiChildren.Length; i++)")
        Generator.WriteLine("							{")
        Generator.Write("								if (this.MdiParent.MdiChildren[i] is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("								{")
        Generator.Write("									((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent.MdiChildren[i]).Search();")
        Generator.WriteLine("								}")
        Generator.WriteLine("							}")
        Generator.WriteLine("						}")
        Generator.WriteLine("						this.Close();")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        ' When nothing changed no question is asked; the form refreshes the list forms and closes
        ' straight away.
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.Write("					if (this.MdiParent != null && this.MdiParent is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("					{")
        Generator.Write("						((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent).Search();")
        Generator.WriteLine("					}")
        Generator.WriteLine("					else if (this.MdiParent != null && this.MdiParent.MdiChildren != null)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						for (int i=0; i<this.MdiParent.MdiChildren.Length; i++)")
        Generator.WriteLine("						{")
        Generator.Write("							if (this.MdiParent.MdiChildren[i] is frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)")
        Generator.WriteLine("							{")
        Generator.Write("								((frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List)this.MdiParent.MdiChildren[i]).Search();")
        Generator.WriteLine("							}")
        Generator.WriteLine("						}")
        Generator.WriteLine("					}")
        Generator.WriteLine("					this.Close();")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.Write(strCatchBlock)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        ' The delete handler asks for confirmation with Yes and No only. After DeleteRecord,
        ' framework mode returns to the previous controller step, while plain Form mode refreshes
        ' the list forms and closes.
        If bEditDelete Then
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// cmdDelete Click Handler - Delete the Record from the Database")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
            Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
            Generator.WriteLine("		private void cmdDelete_Click(object sender, System.EventArgs e)")
            Generator.WriteLine("		{")
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            Generator.WriteLine("				if (MessageBox.Show(""Do you wish to delete this record?"",")
            Generator.Write("					""")
            Generator.Write(paramDescription)
            Generator.WriteLine(" Edit"", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					DeleteRecord();")
            ' myController exists only in framework mode, so its ShowPreviousStep call takes the
            ' place of the MDI refresh and close rather than running alongside them.
            If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
                Generator.WriteLine("					myController.ShowPreviousStep();")
            Else
                Generator.Write("					if (this.MdiParent != null && this.MdiParent is frm")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("List)")
                Generator.Write("						((frm")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("List)this.MdiParent).Search();")
                Generator.WriteLine("					else if (this.MdiParent != null && this.MdiParent.MdiChildren != null)")
                Generator.WriteLine("					{")
                Generator.WriteLine("						for (int i=0; i<this.MdiParent.MdiChildren.Length; i++)")
                Generator.WriteLine("						{")
                Generator.Write("							if (this.MdiParent.MdiChildren[i] is frm")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("List)")
                Generator.WriteLine("							{")
                Generator.Write("								((frm")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("List)this.MdiParent.MdiChildren[i]).Search();")
                Generator.WriteLine("							}")
                Generator.WriteLine("						}")
                Generator.WriteLine("					}")
                Generator.WriteLine("					this.Close();")
            End If
            Generator.WriteLine("				}")
            Generator.WriteLine("			}")
            Generator.Write(strCatchBlock)
            Generator.WriteLine("")
            Generator.WriteLine("		}")
        End If

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Page load event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.Write("		private void frm")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit_Load(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        ' In framework mode the Load handler reads each key from the controller state's
        ' Key<PascalCaseName> property and calls LoadForm with them. It then docks the form,
        ' without a border, inside CustomController.fMain.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            ' Each key is copied into a local named after its column, so the LoadForm call below
            ' has the same argument list as the keyed constructor's call.
            For Each column As ADOColumn In Generator.Table.PKColumns
                Generator.Write("				string ")
                Generator.Write(column.PascalCaseName)
                Generator.Write(" = myController.")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.Write("State.Key")
                Generator.Write(column.PascalCaseName)
                Generator.WriteLine(";")
            Next
            Generator.Write("				LoadForm(")
            For Each column As ADOColumn In Generator.Table.PKColumns
                Generator.Write(column.PascalCaseName)
                Generator.Write(", ")
            Next
            ' The final argument is the state's bEditDelete rather than the EditDeleteButton
            ' setting, so the delete permission comes from the controller at run time.
            Generator.Write("myController.")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("State.bEditDelete);")
            ' Making the form an MDI child here also lets the MdiParent checks in the button
            ' handlers run in this mode.
            Generator.WriteLine("				this.MdiParent = CustomController.fMain;")
            Generator.WriteLine("				this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
            Generator.WriteLine("				this.Dock = System.Windows.Forms.DockStyle.Fill;")
            Generator.WriteLine("			}")
            Generator.Write(strCatchBlock)
            Generator.WriteLine("")
        End If
        ' This closing brace is shared by both modes, leaving an empty handler body when
        ' FrameworkUIPresentation is false.
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// menuClose event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender""></param>")
        Generator.WriteLine("		/// <param name=""e""></param>		")
        ' Close from the File menu goes through cmdClose_Click, so it gets the same prompt about
        ' unsaved changes.
        Generator.WriteLine("		private void menuClose_Click(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			cmdClose_Click(sender, e);")
        Generator.WriteLine("		}")

        Generator.WriteLine("		#endregion")

        ' myController casts the Controller inherited from WinFormView to CustomController. It is
        ' emitted only in framework mode, matching the only places that use it, the delete handler
        ' and the Load handler.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine("		#region UIPManager Plumbing")
            Generator.WriteLine("		private CustomController myController")
            Generator.WriteLine("		{")
            Generator.WriteLine("			get{ return (CustomController)this.Controller; }")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion")
        End If
        Generator.WriteLine("")

        ' These two braces close the generated class and namespace opened near the top of the
        ' output.
        Generator.WriteLine("	}")
        Generator.WriteLine("}")

    End Sub
#End Region

End Class
