' Turns one table's schema into the C# designer half of a Windows CE data-entry form. The form has
' a tab control with two pages: a DataGrid list page with a row of filter buttons, and a details
' page with one labelled control per column. GenerateCode first calls ProcessDisplayColumns, which
' builds a ColumnExtender for each column and appends its C# fragments to ByRef strings while
' advancing a shared top position and tab index. GenerateCode then writes the class text in order
' and splices those fragments in. Generated control names must match across declaration, creation,
' add-to-page and layout text. The constant set here decides whether the nested ColumnExtender is
' compiled.
#Const USESCHEMAMANAGEMENT = False


''' <summary>
''' Holds the generation entry point and its string helpers, with ColumnExtender nested inside so
''' ProcessDisplayColumns can build it directly; Template itself keeps no fields, so every method
''' works only from its arguments and the generator.
''' </summary>
Public Class Template

'************************************************************
' First code to be executed.  This outputs the form's designer code.
'************************************************************
Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
    ' Output is written top to bottom through Generator.Write and WriteLine, so the order of calls
    ' below is the order of text in the generated file. The per-column fragments must exist before
    ' the InitializeComponent body is written, which is why ProcessDisplayColumns runs before any
    ' output; its results land in the string variables declared here.
    Dim TableWidth As Integer
    Dim DisplayColumnCount As Integer
    Dim columnCounter As Integer = 1
    Dim passingColumnCounter As Integer
    Dim loopDisplayTypeDefinition As String
    Dim loopDisplayTypeInstanciate As String
    Dim loopDisplayTypeAddToForms As String
    Dim loopExtractControlValues As String
    Dim loopInitializeDisplayFields As String
    Dim loopLoadDisplayFields As String
    Dim ControlTop As Integer
    Dim ControlTabIndex As Integer
    Dim DisplayTypeDefinition As String
    Dim DisplayTypeInstanciate As String
    Dim DisplayTypeAddtoForm As String
    Dim RenderControls As String
    Dim ExtractControlValues As String
    Dim InitializeDisplayFields As String
    Dim LoadDisplayFields As String
    Dim TabPageDefinition As String
    Dim TabPageInstanciate As String
    Dim TabPageAdd As String
    Dim TabPageDetails As String
    ' The title comes from the table's Description custom parameter, falling back to the table
    ' name, and is escaped because it is later written between quotes as this.Text.
    Dim FormTitle As String = Generator.EscapedCS(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))


    ' Every fragment starts empty. RenderControls matters most here: ProcessDisplayColumns clears
    ' the other six strings itself but only appends to RenderControls, so whatever it holds on
    ' entry would end up in the output.
    DisplayTypeDefinition = ""
    DisplayTypeInstanciate = ""
    DisplayTypeAddtoForm = ""
    RenderControls = ""
    ExtractControlValues = ""
    InitializeDisplayFields = ""
    LoadDisplayFields = ""

    
    ' Initialized here to control tab index of DropDown/label controls
    ControlTop = 16
    ' The first column's header label is placed at y=16 and each column then moves the top down by
    ' its row step, so a second text box column starts at 16 + 24 = 40.
    ControlTabIndex = 0


    ' Loop through the columns
    ProcessDisplayColumns(Generator, Generator.Table, "EditSelect", DisplayTypeDefinition, DisplayTypeInstanciate, DisplayTypeAddtoForm, RenderControls, ExtractControlValues, InitializeDisplayFields, LoadDisplayFields, ControlTop, ControlTabIndex)
    
    ' Every event handler wired below must be defined in the generated form class for it to
    ' compile. These include mnuNewRecord_Click, the Tools item handlers,
    ' tbcMain_SelectedIndexChanged, GridList_CurrentCellChanged, FilterButtonClicked, the per-kind
    ' control handlers and Form<Name>_Load.
    Generator.Write("namespace ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine("")
    Generator.WriteLine("{")
    ' The Pascal-case table name is reused for the class name, the designer banner, this.Name and
    ' the Load handler, so a table whose Pascal-case name is Order yields FormOrder and
    ' FormOrder_Load.
    Generator.Write("	partial class Form")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("")
    Generator.WriteLine("	{")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Required designer variable.")
    Generator.WriteLine("		/// </summary>")
    ' Fields written here and at the end of the class are fixed for every table; the per-column
    ' control fields come from DisplayTypeDefinition, and the grid column fields come from the
    ' last ListSelect loop.
    Generator.WriteLine("		private System.ComponentModel.IContainer components = null;")
    Generator.WriteLine("		private System.Windows.Forms.TabControl tbcMain;")
    Generator.WriteLine("		private System.Windows.Forms.TabPage tbpDetails;")
    Generator.WriteLine("		private System.Windows.Forms.MainMenu mainMenu1;")
    Generator.WriteLine("")
    Generator.WriteLine("		private Microsoft.WindowsCE.Forms.InputPanel inputPanel1;")
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Clean up any resources being used.")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <param name=""disposing"">true if managed resources should be disposed; otherwise, false.</param>")
    Generator.WriteLine("		protected override void Dispose(bool disposing)")
    Generator.WriteLine("		{")
    Generator.WriteLine("			if (disposing && (components != null))")
    Generator.WriteLine("			{")
    Generator.WriteLine("				components.Dispose();")
    Generator.WriteLine("			}")
    Generator.WriteLine("			base.Dispose(disposing);")
    Generator.WriteLine("		}")
    Generator.WriteLine("")
    Generator.WriteLine("		#region Windows Form Designer generated code")
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Required method for Designer support - do not modify")
    Generator.WriteLine("		/// the contents of this method with the code editor.")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		private void InitializeComponent()")
    Generator.WriteLine("		{")
    ' The body follows the designer's usual order: create every control, suspend layout on the
    ' containers, set properties container by container, then resume layout.
    Generator.WriteLine("			this.mainMenu1 = new System.Windows.Forms.MainMenu();")
    ' Controls are created in a fixed sequence, with the grid text box columns and the per-column
    ' detail controls spliced in at their places.
    Generator.WriteLine("			this.mnuNewRecord = new System.Windows.Forms.MenuItem();")
    Generator.WriteLine("			this.menuItem1 = new System.Windows.Forms.MenuItem();")
    Generator.WriteLine("			this.mnuDelete = new System.Windows.Forms.MenuItem();")
    Generator.WriteLine("			this.mnuUpdate = new System.Windows.Forms.MenuItem();")
    Generator.WriteLine("			this.mnuCancel = new System.Windows.Forms.MenuItem();")
    Generator.WriteLine("			this.tbcMain = new System.Windows.Forms.TabControl();")
    Generator.WriteLine("			this.tbpList = new System.Windows.Forms.TabPage();")
    Generator.WriteLine("			this.GridList = new System.Windows.Forms.DataGrid();")
    Generator.WriteLine("			this.dataGridTableStyle1 = new System.Windows.Forms.DataGridTableStyle();")
    ' This is the first of four loops over the same columns with the same ListSelect filter, which
    ' defaults to True when the parameter is absent. Each loop restarts columnCounter at 1, so the
    ' Nth listed column is dataGridTextBoxColumnN in all four. With columns A (listed), B
    ' (ListSelect false) and C (no parameter), A becomes column1 and C becomes column2. Changing
    ' the filter in one loop only would produce names that are used but never declared, or
    ' declared but never used.
    columnCounter = 1
    Dim lcolumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
    Dim includeColumn As Boolean
    For Each lcolumn In Generator.Table.Columns
        includeColumn = lcolumn.FindCustomParamBooleanWithDefault("ListSelect", True)
        If includeColumn Then
            Generator.Write("			this.dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.WriteLine(" = new System.Windows.Forms.DataGridTextBoxColumn();")
            columnCounter = columnCounter + 1
        End If
    Next lcolumn
    Dim strLabel As String
    Dim boolDisplaySelect As Boolean
    Dim newColumnDef As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
    Generator.WriteLine("			this.pnlProfileListSearch = new System.Windows.Forms.Panel();")
    Generator.WriteLine("			this.ButtonXYZ = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonUVW = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonRST = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonOPQ = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonLMN = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonIJK = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonFGH = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonCDE = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.ButtonAB = new System.Windows.Forms.Button();")
    Generator.WriteLine("			this.tbpDetails = new System.Windows.Forms.TabPage();")
    ' Holds the per-column creation lines from DisplayTypeInstanciateCS. RemoveTrailingNewLine
    ' removed the last line break from this fragment, so the WriteLine that follows supplies it.
    Generator.Write(DisplayTypeInstanciate)
    Generator.WriteLine("")
    Generator.WriteLine("			this.pnlChoice = new System.Windows.Forms.Panel();")
    Generator.WriteLine("			this.LabelFormHeader = new System.Windows.Forms.Label();")
    Generator.WriteLine("			this.inputPanel1 = new Microsoft.WindowsCE.Forms.InputPanel();")
    ' Layout is suspended on the same five containers and the form that are resumed at the end of
    ' the method.
    Generator.WriteLine("			this.tbcMain.SuspendLayout();")
    Generator.WriteLine("			this.tbpList.SuspendLayout();")
    Generator.WriteLine("			this.pnlProfileListSearch.SuspendLayout();")
    Generator.WriteLine("			this.tbpDetails.SuspendLayout();")
    Generator.WriteLine("			this.pnlChoice.SuspendLayout();")
    Generator.WriteLine("			this.SuspendLayout();")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// mainMenu1")
    Generator.WriteLine("			// ")
    ' The menu bar holds New directly and a Tools submenu with Delete, Update and Cancel; the
    ' three Tools items are written with Enabled = false, so only New is usable when the form
    ' opens.
    Generator.WriteLine("			this.mainMenu1.MenuItems.Add(this.mnuNewRecord);")
    Generator.WriteLine("			this.mainMenu1.MenuItems.Add(this.menuItem1);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// mnuNewRecord")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.mnuNewRecord.Text = ""New"";")
    Generator.WriteLine("			this.mnuNewRecord.Click += new System.EventHandler(this.mnuNewRecord_Click);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// menuItem1")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.menuItem1.MenuItems.Add(this.mnuDelete);")
    Generator.WriteLine("			this.menuItem1.MenuItems.Add(this.mnuUpdate);")
    Generator.WriteLine("			this.menuItem1.MenuItems.Add(this.mnuCancel);")
    Generator.WriteLine("			this.menuItem1.Text = ""Tools"";")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// mnuDelete")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.mnuDelete.Enabled = false;")
    Generator.WriteLine("			this.mnuDelete.Text = ""Delete Record"";")
    Generator.WriteLine("			this.mnuDelete.Click += new System.EventHandler(this.mnuDelete_Click);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// mnuUpdate")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.mnuUpdate.Enabled = false;")
    Generator.WriteLine("			this.mnuUpdate.Text = ""Update Record"";")
    Generator.WriteLine("			this.mnuUpdate.Click += new System.EventHandler(this.mnuUpdate_Click);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// mnuCancel")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.mnuCancel.Enabled = false;")
    Generator.WriteLine("			this.mnuCancel.Text = ""Cancel Changes"";")
    Generator.WriteLine("			this.mnuCancel.Click += new System.EventHandler(this.mnuCancel_Click);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// tbcMain")
    Generator.WriteLine("			// ")
    ' The tab control is not docked; it sits at y=24 under the header panel, and its 244-pixel
    ' height plus that offset gives the 268-pixel client height set for the form.
    Generator.WriteLine("			this.tbcMain.Controls.Add(this.tbpList);")
    Generator.WriteLine("			this.tbcMain.Controls.Add(this.tbpDetails);")
    Generator.WriteLine("			this.tbcMain.Dock = System.Windows.Forms.DockStyle.None;")
    Generator.WriteLine("			this.tbcMain.Location = new System.Drawing.Point(0, 24);")
    Generator.WriteLine("			this.tbcMain.Name = ""tbcMain"";")
    ' SelectedIndex 0 opens on the list page, because tbpList is added before tbpDetails.
    Generator.WriteLine("			this.tbcMain.SelectedIndex = 0;")
    Generator.WriteLine("			this.tbcMain.Size = new System.Drawing.Size(240, 244);")
    Generator.WriteLine("			this.tbcMain.TabIndex = 0;")
    Generator.WriteLine("			this.tbcMain.SelectedIndexChanged += new System.EventHandler(this.tbcMain_SelectedIndexChanged);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// tbpList")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.tbpList.Controls.Add(this.GridList);")
    Generator.WriteLine("			this.tbpList.Controls.Add(this.pnlProfileListSearch);")
    Generator.WriteLine("			this.tbpList.Location = new System.Drawing.Point(0, 0);")
    Generator.WriteLine("			this.tbpList.Name = ""tbpList"";")
    Generator.WriteLine("			this.tbpList.Size = new System.Drawing.Size(240, 221);")
    ' The list page caption is the raw table name, whereas the form title uses the escaped
    ' Description.
    Generator.Write("			this.tbpList.Text = """)
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(""";")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// GridList")
    Generator.WriteLine("			// ")
    ' The grid sits below the 20-pixel filter panel and is anchored on all four sides so it
    ' follows the page size. Both CurrentCellChanged and Click are routed to the same handler.
    Generator.WriteLine("			this.GridList.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)")
    Generator.WriteLine("									| System.Windows.Forms.AnchorStyles.Left)")
    Generator.WriteLine("									| System.Windows.Forms.AnchorStyles.Right)));")
    Generator.WriteLine("			this.GridList.BackgroundColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));")
    Generator.WriteLine("			this.GridList.Font = new System.Drawing.Font(""Tahoma"", 9F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.GridList.Location = new System.Drawing.Point(0, 20);")
    Generator.WriteLine("			this.GridList.Name = ""GridList"";")
    Generator.WriteLine("			this.GridList.Size = new System.Drawing.Size(239, 202);")
    Generator.WriteLine("			this.GridList.TabIndex = 5;")
    Generator.WriteLine("			this.GridList.TableStyles.Add(this.dataGridTableStyle1);")
    Generator.WriteLine("			this.GridList.CurrentCellChanged += new System.EventHandler(this.GridList_CurrentCellChanged);")
    Generator.WriteLine("			this.GridList.Click += new System.EventHandler(this.GridList_CurrentCellChanged);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// dataGridTableStyle1")
    Generator.WriteLine("			// ")
    ' The second ListSelect loop attaches the columns to the table style in schema column order,
    ' and that order fixes the grid's left-to-right column order.
    columnCounter = 1
    For Each newColumnDef In Generator.Table.Columns
        boolDisplaySelect = newColumnDef.FindCustomParamBooleanWithDefault("ListSelect", True)
        If boolDisplaySelect Then
            Generator.Write("			this.dataGridTableStyle1.GridColumnStyles.Add(this.dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.WriteLine(");")
            columnCounter = columnCounter + 1
        End If
    Next
    ' MappingName ties the table style to a data table whose TableName equals the schema table
    ' name; the DataGrid applies the style only to a source with a matching name.
    Generator.Write("			this.dataGridTableStyle1.MappingName = """)
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(""";")
    ' The third ListSelect loop sets each column's properties. Header text is the escaped
    ' Description or the column name, MappingName is the raw column name the grid binds to, and
    ' every column is 70 pixels wide. strLabel is computed for every column, but only listed
    ' columns write it.
    columnCounter = 1
    Dim gridColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
    Dim includeInGrid As Boolean
    For Each gridColumn In Generator.Table.Columns
        includeInGrid = gridColumn.FindCustomParamBooleanWithDefault("ListSelect", True)
        strLabel = Generator.EscapedCS(gridColumn.FindCustomParamWithDefault("Description", gridColumn.ColumnName))
        If includeInGrid Then
            Generator.WriteLine("			// ")
            Generator.Write("			// dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.WriteLine("")
            Generator.WriteLine("			// ")
            Generator.Write("			this.dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.Write(".HeaderText = """)
            Generator.Write(strLabel)
            Generator.WriteLine(""";")
            Generator.Write("			this.dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.Write(".MappingName = """)
            Generator.Write(gridColumn.ColumnName)
            Generator.WriteLine(""";")
            Generator.Write("			this.dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.WriteLine(".Width = 70;")
            columnCounter = columnCounter + 1
        End If
    Next
    ' Nine 25-pixel buttons are placed right to left, from ButtonXYZ at x=200 down to ButtonAB at
    ' x=0, on the 240-pixel panel (200 + 25 = 225, so the last 15 pixels stay empty). All share
    ' FilterButtonClicked, so only the sender tells them apart at run time.
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// pnlProfileListSearch")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.pnlProfileListSearch.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonXYZ);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonUVW);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonRST);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonOPQ);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonLMN);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonIJK);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonFGH);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonCDE);")
    Generator.WriteLine("			this.pnlProfileListSearch.Controls.Add(this.ButtonAB);")
    Generator.WriteLine("			this.pnlProfileListSearch.Dock = System.Windows.Forms.DockStyle.Top;")
    Generator.WriteLine("			this.pnlProfileListSearch.Location = new System.Drawing.Point(0, 0);")
    Generator.WriteLine("			this.pnlProfileListSearch.Name = ""pnlProfileListSearch"";")
    Generator.WriteLine("			this.pnlProfileListSearch.Size = new System.Drawing.Size(240, 20);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonXYZ")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonXYZ.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonXYZ.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonXYZ.Location = new System.Drawing.Point(200, 0);")
    Generator.WriteLine("			this.ButtonXYZ.Name = ""ButtonXYZ"";")
    Generator.WriteLine("			this.ButtonXYZ.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonXYZ.TabIndex = 8;")
    Generator.WriteLine("			this.ButtonXYZ.Text = ""xyz"";")
    Generator.WriteLine("			this.ButtonXYZ.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonUVW")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonUVW.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonUVW.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonUVW.Location = new System.Drawing.Point(175, 0);")
    Generator.WriteLine("			this.ButtonUVW.Name = ""ButtonUVW"";")
    Generator.WriteLine("			this.ButtonUVW.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonUVW.TabIndex = 0;")
    Generator.WriteLine("			this.ButtonUVW.Text = ""uvw"";")
    Generator.WriteLine("			this.ButtonUVW.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonRST")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonRST.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonRST.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonRST.Location = new System.Drawing.Point(150, 0);")
    Generator.WriteLine("			this.ButtonRST.Name = ""ButtonRST"";")
    Generator.WriteLine("			this.ButtonRST.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonRST.TabIndex = 1;")
    Generator.WriteLine("			this.ButtonRST.Text = ""rst"";")
    Generator.WriteLine("			this.ButtonRST.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonOPQ")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonOPQ.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonOPQ.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonOPQ.Location = new System.Drawing.Point(125, 0);")
    Generator.WriteLine("			this.ButtonOPQ.Name = ""ButtonOPQ"";")
    Generator.WriteLine("			this.ButtonOPQ.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonOPQ.TabIndex = 2;")
    Generator.WriteLine("			this.ButtonOPQ.Text = ""opq"";")
    Generator.WriteLine("			this.ButtonOPQ.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonLMN")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonLMN.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonLMN.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonLMN.Location = new System.Drawing.Point(100, 0);")
    Generator.WriteLine("			this.ButtonLMN.Name = ""ButtonLMN"";")
    Generator.WriteLine("			this.ButtonLMN.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonLMN.TabIndex = 3;")
    Generator.WriteLine("			this.ButtonLMN.Text = ""lmn"";")
    Generator.WriteLine("			this.ButtonLMN.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonIJK")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonIJK.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonIJK.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonIJK.Location = new System.Drawing.Point(75, 0);")
    Generator.WriteLine("			this.ButtonIJK.Name = ""ButtonIJK"";")
    Generator.WriteLine("			this.ButtonIJK.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonIJK.TabIndex = 4;")
    Generator.WriteLine("			this.ButtonIJK.Text = ""ijk"";")
    Generator.WriteLine("			this.ButtonIJK.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonFGH")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonFGH.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonFGH.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonFGH.Location = new System.Drawing.Point(50, 0);")
    Generator.WriteLine("			this.ButtonFGH.Name = ""ButtonFGH"";")
    Generator.WriteLine("			this.ButtonFGH.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonFGH.TabIndex = 5;")
    Generator.WriteLine("			this.ButtonFGH.Text = ""fgh"";")
    Generator.WriteLine("			this.ButtonFGH.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonCDE")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonCDE.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonCDE.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonCDE.Location = new System.Drawing.Point(25, 0);")
    Generator.WriteLine("			this.ButtonCDE.Name = ""ButtonCDE"";")
    Generator.WriteLine("			this.ButtonCDE.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonCDE.TabIndex = 6;")
    Generator.WriteLine("			this.ButtonCDE.Text = ""cde"";")
    Generator.WriteLine("			this.ButtonCDE.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// ButtonAB")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.ButtonAB.BackColor = System.Drawing.SystemColors.AppWorkspace;")
    Generator.WriteLine("			this.ButtonAB.Font = new System.Drawing.Font(""Microsoft Sans Serif"", 7F, System.Drawing.FontStyle.Regular);")
    Generator.WriteLine("			this.ButtonAB.Location = new System.Drawing.Point(0, 0);")
    Generator.WriteLine("			this.ButtonAB.Name = ""ButtonAB"";")
    Generator.WriteLine("			this.ButtonAB.Size = new System.Drawing.Size(25, 20);")
    Generator.WriteLine("			this.ButtonAB.TabIndex = 7;")
    Generator.WriteLine("			this.ButtonAB.Text = ""#ab"";")
    Generator.WriteLine("			this.ButtonAB.Click += new System.EventHandler(this.FilterButtonClicked);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// tbpDetails")
    Generator.WriteLine("			// ")
    ' These lines add each per-column control to the details page. They must come after the
    ' creation lines above, because they dereference the new fields.
    Generator.Write(DisplayTypeAddtoForm)
    Generator.WriteLine("")
    Generator.WriteLine("			this.tbpDetails.Location = new System.Drawing.Point(0, 0);")
    Generator.WriteLine("			this.tbpDetails.Name = ""tbpDetails"";")
    Generator.WriteLine("			this.tbpDetails.Size = new System.Drawing.Size(232, 218);")
    Generator.WriteLine("			this.tbpDetails.Text = ""Details"";")
    ' RenderControls holds each control's property block, with positions and tab indexes worked
    ' out by RenderControlCS. Unlike the other fragments it is not passed through
    ' RemoveTrailingNewLine.
    Generator.Write(RenderControls)
    Generator.WriteLine("")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// pnlChoice")
    Generator.WriteLine("			// ")
    ' pnlChoice docks to the top at 25 pixels high and holds LabelFormHeader; this method writes a
    ' location and size for the label but no Text.
    Generator.WriteLine("			this.pnlChoice.BackColor = System.Drawing.SystemColors.Control;")
    Generator.WriteLine("			this.pnlChoice.Controls.Add(this.LabelFormHeader);")
    Generator.WriteLine("			this.pnlChoice.Dock = System.Windows.Forms.DockStyle.Top;")
    Generator.WriteLine("			this.pnlChoice.Location = new System.Drawing.Point(0, 0);")
    Generator.WriteLine("			this.pnlChoice.Name = ""pnlChoice"";")
    Generator.WriteLine("			this.pnlChoice.Size = new System.Drawing.Size(240, 25);")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			// LabelFormHeader")
    Generator.WriteLine("			// ")
    Generator.WriteLine("			this.LabelFormHeader.Location = new System.Drawing.Point(1, 1);")
    Generator.WriteLine("			this.LabelFormHeader.Name = ""LabelFormHeader"";")
    Generator.WriteLine("			this.LabelFormHeader.Size = new System.Drawing.Size(200, 20);")
    Generator.WriteLine("			// ")
    Generator.Write("			// Form")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("")
    Generator.WriteLine("			// ")
    ' The client area is 240 by 268: the tab control's 24-pixel offset plus its 244-pixel height.
    Generator.WriteLine("			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;")
    Generator.WriteLine("			this.ClientSize = new System.Drawing.Size(240, 268);")
    ' pnlChoice is docked to the top while tbcMain keeps its fixed location at y=24, so the tab
    ' control sits directly under the header panel.
    Generator.WriteLine("			this.Controls.Add(this.pnlChoice);")
    Generator.WriteLine("			this.Controls.Add(this.tbcMain);")
    Generator.WriteLine("			this.Menu = this.mainMenu1;")
    ' The form name and title are written as C# string literals; the title was escaped when
    ' FormTitle was built.
    Generator.Write("			this.Name = ""Form")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine(""";")
    Generator.Write("			this.Text = """)
    Generator.Write(FormTitle)
    Generator.WriteLine(""";")
    Generator.Write("			this.Load += new System.EventHandler(this.Form")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("_Load);")
    ' Layout is resumed on the same containers that were suspended, and the form itself comes
    ' last.
    Generator.WriteLine("			this.tbcMain.ResumeLayout(false);")
    Generator.WriteLine("			this.tbpList.ResumeLayout(false);")
    Generator.WriteLine("			this.pnlProfileListSearch.ResumeLayout(false);")
    Generator.WriteLine("			this.tbpDetails.ResumeLayout(false);")
    Generator.WriteLine("			this.pnlChoice.ResumeLayout(false);")
    Generator.WriteLine("			this.ResumeLayout(false);")
    Generator.WriteLine("")
    Generator.WriteLine("		}")
    Generator.WriteLine("")
    Generator.WriteLine("		#endregion")
    Generator.WriteLine("")
    Generator.WriteLine("		private System.Windows.Forms.Label LabelFormHeader;")
    Generator.WriteLine("		private System.Windows.Forms.TabPage tbpList;")
    Generator.WriteLine("		private System.Windows.Forms.Panel pnlChoice;")


    ' Per-column field declarations from DisplayTypeDefinitionCS, written after the designer
    ' region inside the class.
    Generator.Write(DisplayTypeDefinition)
    Generator.WriteLine("		")
    Generator.WriteLine("		private System.Windows.Forms.MenuItem mnuNewRecord;")
    Generator.WriteLine("		private System.Windows.Forms.DataGrid GridList;")
    Generator.WriteLine("		private System.Windows.Forms.DataGridTableStyle dataGridTableStyle1;")
    Generator.WriteLine("		private System.Windows.Forms.Panel pnlProfileListSearch;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonXYZ;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonUVW;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonRST;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonOPQ;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonLMN;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonIJK;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonFGH;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonCDE;")
    Generator.WriteLine("		private System.Windows.Forms.Button ButtonAB;")


    ' The fourth ListSelect loop declares the grid column fields with the same numbering as the
    ' three loops above.
    columnCounter = 1
    Dim ldColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
    Dim boolIncludeGridColumn As Boolean
    For Each ldColumn In Generator.Table.Columns
        boolIncludeGridColumn = ldColumn.FindCustomParamBooleanWithDefault("ListSelect", True)
        If boolIncludeGridColumn Then
            Generator.Write("		private System.Windows.Forms.DataGridTextBoxColumn dataGridTextBoxColumn")
            Generator.Write(CStr(columnCounter))
            Generator.WriteLine(";")
            columnCounter = columnCounter + 1
        End If
    Next
    Generator.WriteLine("		private System.Windows.Forms.MenuItem menuItem1;")
    Generator.WriteLine("		private System.Windows.Forms.MenuItem mnuDelete;")
    Generator.WriteLine("		private System.Windows.Forms.MenuItem mnuUpdate;")
    Generator.WriteLine("		private System.Windows.Forms.MenuItem mnuCancel;")

    ' These lines close the class and namespace braces opened at the top of the output.
    Generator.WriteLine("	}")
    Generator.WriteLine("}")

End Sub

''' <summary>
''' Builds C# text for a catch (Exception ex) block indented three tabs, with no line break after
''' the closing brace. With FrameworkException set, the block wraps the message in a type named
''' ProjectNamespace plus Exception and publishes it through ExceptionManager before showing it. For
''' example, the namespace Inventory yields InventoryException exPublish = new
''' InventoryException(ex.Message);. Otherwise the block only shows the message box.
''' </summary>
Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal FrameworkException As Boolean) As String
	Dim ErrorHandling As New System.Text.StringBuilder

	ErrorHandling.Append("			catch (Exception ex)" & System.Environment.NewLine)
	ErrorHandling.Append("			{" & System.Environment.NewLine)
	If FrameworkException Then
		ErrorHandling.Append("				" & ProjectNamespace & "Exception exPublish = new " & ProjectNamespace & "Exception(ex.Message);" & System.Environment.NewLine)
		ErrorHandling.Append("				ExceptionManager.Publish(exPublish);" & System.Environment.NewLine)
		ErrorHandling.Append("				MessageBox.Show(""Exception generated: "" + ex.Message);" & System.Environment.NewLine)
	Else
		ErrorHandling.Append("				MessageBox.Show(""Exception generated: "" + ex.Message);" & System.Environment.NewLine)
	End If
	ErrorHandling.Append("			}")

	Return (ErrorHandling.ToString)
End Function

''' <summary>
''' Walks objTable's columns in order and appends the seven C# fragments that each ColumnExtender
''' produces to the matching ByRef strings. SelectStringTag names the custom parameter that can mark
''' a column HIDDEN or DISPLAY ONLY; GenerateCode passes EditSelect. Six fragments are trimmed of
''' their final line break at the end so callers can follow them with WriteLine without leaving a
''' blank line; RenderControls is left as built.
''' </summary>
Public Sub ProcessDisplayColumns(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal objTable As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTable, ByVal SelectStringTag As String, ByRef DisplayTypeDefinition As String, ByRef DisplayTypeInstanciate As String, ByRef DisplayTypeAddtoForm As String, ByRef RenderControls As String, ByRef ExtractControlValues As String, ByRef InitializeDisplayFields As String, ByRef LoadDisplayFields As String, ByRef ControlTop As Integer, ByRef ControlTabIndex As Integer)
	Dim Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
	Dim ColumnExtend As ColumnExtender
	Dim columnSelectString As String

	' Only these six outputs are reset; RenderControls keeps the caller's value and is appended
	' to.
	DisplayTypeDefinition = ""
	DisplayTypeInstanciate = ""
	DisplayTypeAddtoForm = ""
	ExtractControlValues = ""
	InitializeDisplayFields = ""
	LoadDisplayFields = ""

	' Loop through the columns
	For Each Column In objTable.Columns
		' Upper-casing the value makes ColumnExtender's HIDDEN and DISPLAY ONLY comparisons
		' independent of how the parameter was typed, so Hidden matches HIDDEN.
		columnSelectString = Column.FindCustomParam(SelectStringTag).ToUpper

		' Create a ColumnExtender class
		ColumnExtend = New ColumnExtender(Generator, Column, columnSelectString)

		' Output everything needed to support a standard Windows control
		DisplayTypeDefinition = DisplayTypeDefinition & ColumnExtend.DisplayTypeDefinitionCS
		DisplayTypeInstanciate = DisplayTypeInstanciate & ColumnExtend.DisplayTypeInstanciateCS
		DisplayTypeAddtoForm = DisplayTypeAddtoForm & ColumnExtend.DisplayTypeAddtoFormCS
		' RenderControlCS is the only call that changes ControlTop and ControlTabIndex, so
		' controls are laid out and tabbed in schema column order.
		RenderControls = RenderControls & ColumnExtend.RenderControlCS(ControlTop, ControlTabIndex)
		ExtractControlValues = ExtractControlValues & ColumnExtend.ExtractControlValuesCS
		InitializeDisplayFields = InitializeDisplayFields & ColumnExtend.InitializeDisplayFieldsCS
		LoadDisplayFields = LoadDisplayFields & ColumnExtend.LoadDisplayFieldsCS
	Next

	' Remove the traling carriage return/new line from the end of each section
	DisplayTypeDefinition = RemoveTrailingNewLine(DisplayTypeDefinition)
	DisplayTypeInstanciate = RemoveTrailingNewLine(DisplayTypeInstanciate)
	DisplayTypeAddtoForm = RemoveTrailingNewLine(DisplayTypeAddtoForm)
	ExtractControlValues = RemoveTrailingNewLine(ExtractControlValues)
	InitializeDisplayFields = RemoveTrailingNewLine(InitializeDisplayFields)
	LoadDisplayFields = RemoveTrailingNewLine(LoadDisplayFields)
End Sub
''' <summary>
''' Strips one trailing Environment.NewLine if present. The test adds the length of NewLine to the
''' position of its last occurrence and compares the sum with the text length. For abc followed by
''' CR LF (length 5), the last match is at 3 and 3 + 2 = 5, so abc is returned. Only one occurrence
''' is removed, so two trailing line breaks leave one.
''' </summary>
Private Function RemoveTrailingNewLine(ByVal RawText As String) As String
	Dim ReturnString As String
	Dim VBReturnStringAndNewLine As String

	ReturnString = RawText
	VBReturnStringAndNewLine = System.Environment.NewLine


	' VB's And evaluates both sides, so the Length > 1 test only decides whether Substring runs.
	' It matters when no NewLine is present: LastIndexOf returns -1, and for a one-character text
	' -1 + 2 equals its length of 1. Without the guard this would pass and call Substring with a
	' negative length. A text that is exactly one two-character NewLine becomes empty.
	If (RawText.Length > 1) And (RawText.LastIndexOf(VBReturnStringAndNewLine) + VBReturnStringAndNewLine.Length = RawText.Length) Then
		ReturnString = RawText.Substring(0, RawText.Length - VBReturnStringAndNewLine.Length)
	End If

	RemoveTrailingNewLine = ReturnString
End Function

#If USESCHEMAMANAGEMENT = False Then
''' <summary>
''' Wraps one schema column and renders every piece of C# the form needs for it: the field
''' declaration, creation line, add-to-page line, layout block, and the code that clears, loads and
''' reads the control. The constructor fixes the control kind once in ColumnDisplayType, together
''' with the Visible flag for hidden columns. Every generator method switches on that kind, so all
''' fragments for one column agree on the control's type and name.
''' </summary>
Public Class ColumnExtender
	Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn

	' SchemaGenerator object, for use in retrieving/constructing XML strings
	Private Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator

	' This is our cue for what type of processing is needed (Insert/Update)
	Private SelectString As String
	' ColumnDisplayType represents the type of DOTNET control used for display/input of this column
	Private ColumnDisplayType As String
	' Indention control for DisplayTypeCreationCode
	Private DesignerCodeIndent As String

	''' <summary>
	''' Both flags are read by every fragment method. Visible = False suppresses the header label
	''' everywhere and renders the data control invisible; RequiredField = True adds a red asterisk
	''' label in every fragment. Changing either flag after some fragments have been produced would
	''' leave declarations and uses out of step.
	''' </summary>
	Private Visible As Boolean = True
	Private RequiredField As Boolean = False

	''' <summary>
	''' Pixel layout of the details page, one row per column. The header label sits at x=2 (91 wide,
	''' 20 high), the data control at x=99 (134 wide, 21 high), and each row normally starts 24
	''' pixels below the previous one.
	''' </summary>
	Private Const StandardHeightDelta As Integer = 24
	Private Const HeaderLabelLeftPosition As Integer = 2
	Private Const HeaderLabelWidth As Integer = 91
	Private Const HeaderLabelHeight As Integer = 20
	''' <summary>
	''' The required-field asterisk shares the header row at x=128, 8 pixels wide.
	''' </summary>
	Private Const RequiredFieldLeftPosition As Integer = 128
	Private Const RequiredFieldWidth As Integer = 8
	Private Const RequiredFieldHeight As Integer = 20
	Private Const CalendarLeftPosition As Integer = 99
	Private Const CalendarLeftWidth As Integer = 178
	Private Const CalendarLeftHeight As Integer = 155
	Private Const DataFieldLeftPosition As Integer = 99
	Private Const DataFieldWidth As Integer = 134
	Private Const DataFieldHeight As Integer = 21

	' VB Specific information
	Private VBTabChar As String = ""

	''' <summary>
	''' Generator and SelectString are stored before GetColumnDisplayType runs because it reads
	''' both; called any earlier, it would find them still Nothing. DesignerCodeIndent is three tab
	''' characters, the indentation used inside the generated InitializeComponent.
	''' </summary>
	Public Sub New(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByRef adoColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn, ByVal SelectString As String)
		MyBase.New(adoColumn)

		Me.Generator = Generator
		Me.SelectString = SelectString

		' Get the type of display control/output
		ColumnDisplayType = GetColumnDisplayType()

		VBTabChar = Chr(9)
		DesignerCodeIndent = VBTabChar & VBTabChar & VBTabChar
	End Sub

	''' <summary>
	''' Chooses the control kind in priority order. First comes the HIDDEN select string, then an
	''' inherited WinFormControlType of DatePicker refined by DateControl. Next is an explicit
	''' ControlType from the XML defaults entry named by the column's ColumnDisplayType parameter.
	''' Then WinFormControlType None, DISPLAY ONLY or auto-increment each give Label, followed by
	''' WinFormControlType CheckBox, TextBox or MLTextBox. Anything else gives TextBox. The kind is
	''' returned rather than stored, except that HIDDEN also clears Visible.
	''' </summary>
	Public Function GetColumnDisplayType() As String
		Dim ColumnDisplayType As String = ""

		' Set standard as invisible for hidden columns (like cost/usercount fields)
		If SelectString = "HIDDEN" Then
			ColumnDisplayType = "TextBox"
			Visible = False
			Return (ColumnDisplayType)
		End If

		' Pull the fields from XMLDefaults
		Dim strColumnDisplayType As String = FindCustomParam("ColumnDisplayType")
		' Each setting is read from the generator's XML defaults, keyed by the column's
		' ColumnDisplayType parameter; a value that matches none of the string tests below falls
		' through to the later checks.
		Dim controlType As String = Generator.GetXMLElement(strColumnDisplayType, "ControlType")
		Dim lookupTable As String = Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
		Dim lookupColumn As String = Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
		Dim dateControl As String = Generator.GetXMLElement(strColumnDisplayType, "DateControl")

		' A DatePicker column is decided here even when ControlType is set. A DateControl of
		' Calendar gives MonthCalendar, DatePicker gives DateTimePicker, and anything else,
		' including an empty value, gives a plain TextBox.
		If WinFormControlType = "DatePicker" Then
			If dateControl = "Calendar" Then
				ColumnDisplayType = "MonthCalendar"
			ElseIf dateControl = "DatePicker" Then
				ColumnDisplayType = "DateTimePicker"
			Else
				ColumnDisplayType = "TextBox"
			End If

		ElseIf controlType = "DropDown" Then
			' An explicit ControlType outranks DISPLAY ONLY and auto-increment, so a DISPLAY ONLY
			' column whose defaults say DropDown still becomes an editable ComboBox.
			ColumnDisplayType = "ComboBox"
			' CheckBox logic (including Boolean data type)
		ElseIf controlType = "CheckBox" Then
			ColumnDisplayType = "CheckBox"
		ElseIf controlType = "ListBox" Then
			ColumnDisplayType = "ListBox"
		ElseIf controlType = "RadioButton" Then
			ColumnDisplayType = "RadioButton"
		ElseIf controlType = "TextBox" Then
			ColumnDisplayType = "TextBox"
		ElseIf WinFormControlType = "None" Then
			' These three tests give a read-only Label only when no ControlType above matched; an
			' auto-increment column named OrderId with no ControlType renders as lblOrderId.
			ColumnDisplayType = "Label"
		ElseIf SelectString = "DISPLAY ONLY" Then
			ColumnDisplayType = "Label"
		ElseIf IsAutoIncrement Then
			ColumnDisplayType = "Label"
		ElseIf WinFormControlType = "CheckBox" Then
			ColumnDisplayType = "CheckBox"
		ElseIf WinFormControlType = "TextBox" Then
			ColumnDisplayType = "TextBox"
		ElseIf WinFormControlType = "MLTextBox" Then
			ColumnDisplayType = "MLTextBox"
		Else
			ColumnDisplayType = "TextBox"
		End If

		Return (ColumnDisplayType)
	End Function
	''' <summary>
	''' Maps a control kind to the prefix of its generated field name. HeaderLabel and
	''' RequiredFieldLabel are not column kinds; they name the two label companions. An unrecognised
	''' kind gets an empty prefix, leaving the bare Pascal-case name. TextBox and MLTextBox share
	''' txt, which never clashes because a column has exactly one kind.
	''' </summary>
	Public Function DisplayTypePrefix(ByVal SelectedColumnDisplayType As String) As String
		Dim NewPrefix As String = ""

		If SelectedColumnDisplayType = "MonthCalendar" Then
			NewPrefix = "cal"
		ElseIf SelectedColumnDisplayType = "DateTimePicker" Then
			NewPrefix = "dtp"
		ElseIf SelectedColumnDisplayType = "ComboBox" Then
			NewPrefix = "cbo"
		ElseIf SelectedColumnDisplayType = "CheckBox" Then
			NewPrefix = "chk"
		ElseIf SelectedColumnDisplayType = "ListBox" Then
			NewPrefix = "lst"
		ElseIf SelectedColumnDisplayType = "RadioButton" Then
			NewPrefix = "opt"
		ElseIf SelectedColumnDisplayType = "MLTextBox" Then
			NewPrefix = "txt"
		ElseIf SelectedColumnDisplayType = "TextBox" Then
			NewPrefix = "txt"
		ElseIf SelectedColumnDisplayType = "Label" Then
			NewPrefix = "lbl"
		ElseIf SelectedColumnDisplayType = "HeaderLabel" Then
			NewPrefix = "lblHead"
		ElseIf SelectedColumnDisplayType = "RequiredFieldLabel" Then
			NewPrefix = "lblRequired"
		End If

		Return (NewPrefix)
	End Function
	''' <summary>
	''' Joins the prefix to the inherited PascalCaseName. For a column named OrderDate,
	''' DateTimePicker gives dtpOrderDate, HeaderLabel gives lblHeadOrderDate and a calendar's
	''' companion CheckBox gives chkOrderDate. Every fragment builds names through here, which keeps
	''' declarations and uses identical.
	''' </summary>
	Public Function DisplayTypeName(ByVal SelectedColumnDisplayType As String) As String
		Dim Prefix As String = DisplayTypePrefix(SelectedColumnDisplayType)

		DisplayTypeName = Prefix & Me.PascalCaseName
	End Function
	''' <summary>
	''' Emits private field declarations two tabs in, one per line, with the header label and
	''' required marker only for visible columns. A MonthCalendar also gets a companion CheckBox
	''' field. MLTextBox is declared as TextBox, its real class. Other kinds use ColumnDisplayType
	''' directly as the class name, which works because those strings match System.Windows.Forms
	''' class names.
	''' </summary>
	Public Function DisplayTypeDefinitionCS() As String
		Dim ReturnString As String = ""
		Dim VarTypePrefix As String = "		private System.Windows.Forms."

		If Visible Then
			ReturnString = ReturnString & VarTypePrefix & "Label " & DisplayTypeName("HeaderLabel") & ";" & System.Environment.NewLine
			If RequiredField Then
				ReturnString = ReturnString & VarTypePrefix & "Label " & DisplayTypeName("RequiredFieldLabel") & ";" & System.Environment.NewLine
			End If
		End If

		If ColumnDisplayType = "MonthCalendar" Then
			ReturnString = ReturnString & VarTypePrefix & "MonthCalendar " & DisplayTypeName(ColumnDisplayType) & ";" & System.Environment.NewLine
			ReturnString = ReturnString & VarTypePrefix & "CheckBox " & DisplayTypeName("CheckBox") & ";" & System.Environment.NewLine
		ElseIf ColumnDisplayType = "MLTextBox" Then
			ReturnString = ReturnString & VarTypePrefix & "TextBox " & DisplayTypeName(ColumnDisplayType) & ";" & System.Environment.NewLine
		Else
			ReturnString = ReturnString & VarTypePrefix & ColumnDisplayType & " " & DisplayTypeName(ColumnDisplayType) & ";" & System.Environment.NewLine
		End If

		DisplayTypeDefinitionCS = ReturnString
	End Function
	''' <summary>
	''' Mirrors DisplayTypeDefinitionCS line for line as this.&lt;name&gt; = new ...(); statements
	''' three tabs in. It must keep the same Visible and RequiredField conditions and the same
	''' MonthCalendar and MLTextBox special cases, or the output would assign a field that was never
	''' declared or leave one declared but unassigned.
	''' </summary>
	Public Function DisplayTypeInstanciateCS() As String
		Dim ReturnString As String = ""
		Dim NewInstanceTab As String = "			"
		Dim NewInstanceTypePrefix As String = "System.Windows.Forms."

		If Visible Then
			ReturnString = ReturnString & NewInstanceTab & "this." & DisplayTypeName("HeaderLabel") & " = new " & NewInstanceTypePrefix & "Label();" & System.Environment.NewLine
			If RequiredField Then
				ReturnString = ReturnString & NewInstanceTab & "this." & DisplayTypeName("RequiredFieldLabel") & " = new " & NewInstanceTypePrefix & "Label();" & System.Environment.NewLine
			End If
		End If

		If ColumnDisplayType = "MonthCalendar" Then
			ReturnString = ReturnString & NewInstanceTab & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & NewInstanceTypePrefix & "MonthCalendar();" & System.Environment.NewLine
			ReturnString = ReturnString & NewInstanceTab & "this." & DisplayTypeName("CheckBox") & " = new " & NewInstanceTypePrefix & "CheckBox();" & System.Environment.NewLine
		ElseIf ColumnDisplayType = "MLTextBox" Then
			ReturnString = ReturnString & NewInstanceTab & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & NewInstanceTypePrefix & "TextBox();" & System.Environment.NewLine
		Else
			ReturnString = ReturnString & NewInstanceTab & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & NewInstanceTypePrefix & ColumnDisplayType & "();" & System.Environment.NewLine
		End If

		DisplayTypeInstanciateCS = ReturnString
	End Function
	''' <summary>
	''' Adds each created control to tbpDetails. MLTextBox needs no special case here because only
	''' the field name is written, and that name already carries the txt prefix.
	''' </summary>
	Public Function DisplayTypeAddtoFormCS() As String
		Dim ReturnString As String = ""
		Dim AddControlToFormPrefix As String = "			this.tbpDetails.Controls.Add(this."

		If Visible Then
			ReturnString = ReturnString & AddControlToFormPrefix & DisplayTypeName("HeaderLabel") & ");" & System.Environment.NewLine
			If RequiredField Then
				ReturnString = ReturnString & AddControlToFormPrefix & DisplayTypeName("RequiredFieldLabel") & ");" & System.Environment.NewLine
			End If
		End If

		If ColumnDisplayType = "MonthCalendar" Then
			ReturnString = ReturnString & AddControlToFormPrefix & DisplayTypeName(ColumnDisplayType) & ");" & System.Environment.NewLine
			ReturnString = ReturnString & AddControlToFormPrefix & DisplayTypeName("CheckBox") & ");" & System.Environment.NewLine

		Else
			ReturnString = ReturnString & AddControlToFormPrefix & DisplayTypeName(ColumnDisplayType) & ");" & System.Environment.NewLine
		End If

		DisplayTypeAddtoFormCS = ReturnString
	End Function
	''' <summary>
	''' Generates statements, four tabs in, that copy the control's current value into the matching
	''' objDataEntity property as a string. Each branch names the control through DisplayTypeName,
	''' matching the declarations.
	''' </summary>
	Public Function ExtractControlValuesCS() As String
		Dim ReturnString As String = ""

		Dim strColumnDisplayType As String = FindCustomParam("ColumnDisplayType")
		Dim lookupTable As String = Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
		Dim lookupColumn As String = Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
		Dim FalseValue As String = Generator.GetXMLElement(strColumnDisplayType, "FalseValue")
		Dim TrueValue As String = Generator.GetXMLElement(strColumnDisplayType, "TrueValue")

		' VB Select Case never falls through: the empty RadioButton case emits nothing, and
		' MLTextBox is handled only by its own branch.
		Select Case ColumnDisplayType

			Case "MonthCalendar"
				' The property is first reset to an empty string, so an unchecked box, the minimum
				' date or any exception inside the try all leave it empty. The calendar is
				' compared with 1 Jan 1753, the same value RenderCalendarCS sets as MinDate. A
				' real date is stored as text in Settings.DateFormat.
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = """";" & System.Environment.NewLine
				ReturnString = ReturnString & "				try" & System.Environment.NewLine
				ReturnString = ReturnString & "				{" & System.Environment.NewLine
				ReturnString = ReturnString & "					if(" & DisplayTypeName("CheckBox") & ".Checked && " & DisplayTypeName(ColumnDisplayType) & ".SelectionStart != DateTime.Parse(""01 Jan 1753 00:00:00.000""))" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						objDataEntity." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".SelectionStart.ToString(Settings.DateFormat);" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
				ReturnString = ReturnString & "				}" & System.Environment.NewLine
				ReturnString = ReturnString & "				catch {}" & System.Environment.NewLine
			Case "DateTimePicker"
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = """";" & System.Environment.NewLine
				ReturnString = ReturnString & "				try" & System.Environment.NewLine
				ReturnString = ReturnString & "				{" & System.Environment.NewLine
				' The picker's own check box, turned on by ShowCheckBox in RenderDateTimePickerCS,
				' plays the part that the companion CheckBox plays for the calendar.
				ReturnString = ReturnString & "					if(" & DisplayTypeName(ColumnDisplayType) & ".Checked && " & DisplayTypeName(ColumnDisplayType) & ".Value != DateTime.MinValue)" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						objDataEntity." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Value.ToString(Settings.DateFormat);" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
				ReturnString = ReturnString & "				}" & System.Environment.NewLine
				ReturnString = ReturnString & "				catch {}" & System.Environment.NewLine
			Case "ComboBox"
				' The selected item is cast to CATListItem and its Value is stored; no selection,
				' or an item with an empty Value, leaves the property empty.
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = """";" & System.Environment.NewLine
				ReturnString = ReturnString & "				if (" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem != null && " & System.Environment.NewLine
				ReturnString = ReturnString & "					((CATListItem)" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem).Value.Length != 0)" & System.Environment.NewLine
				ReturnString = ReturnString & "				{" & System.Environment.NewLine
				ReturnString = ReturnString & "				 	objDataEntity." & PascalCaseName & " = ((CATListItem)" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem).Value;" & System.Environment.NewLine
				ReturnString = ReturnString & "				}" & System.Environment.NewLine
			Case "CheckBox"
				' With both TrueValue and FalseValue configured, the property receives those
				' literal strings, for example Y and N. If either is missing, it receives
				' Checked.ToString(), which is True or False in C#.
				If (TrueValue <> "") And (FalseValue <> "") Then
					ReturnString = ReturnString & "				if (" & DisplayTypeName(ColumnDisplayType) & ".Checked)" & System.Environment.NewLine
					ReturnString = ReturnString & "				{" & System.Environment.NewLine
					ReturnString = ReturnString & "					objDataEntity." & PascalCaseName & " = """ & TrueValue & """;" & System.Environment.NewLine
					ReturnString = ReturnString & "				}" & System.Environment.NewLine
					ReturnString = ReturnString & "				else" & System.Environment.NewLine
					ReturnString = ReturnString & "				{" & System.Environment.NewLine
					ReturnString = ReturnString & "					objDataEntity." & PascalCaseName & " = """ & FalseValue & """;" & System.Environment.NewLine
					ReturnString = ReturnString & "				}" & System.Environment.NewLine
				Else
					ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Checked.ToString();" & System.Environment.NewLine
				End If
			Case "ListBox"
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = """";" & System.Environment.NewLine
				' This branch writes lst directly instead of calling DisplayTypeName, with the
				' same result because ListBox maps to lst. The value comes from the parallel
				' m_arl<Name>ListValue list at SelectedIndex. The guard means an index of -1, or
				' one at or past the list's Count, leaves the property empty.
				ReturnString = ReturnString & "				if (lst" & PascalCaseName & ".SelectedIndex > -1 && lst" & PascalCaseName & ".SelectedIndex < m_arl" & PascalCaseName & "ListValue.Count)" & System.Environment.NewLine
				ReturnString = ReturnString & "				{" & System.Environment.NewLine
				ReturnString = ReturnString & "					objDataEntity." & PascalCaseName & " = m_arl" & PascalCaseName & "ListValue[lst" & PascalCaseName & ".SelectedIndex].ToString();" & System.Environment.NewLine
				ReturnString = ReturnString & "				}" & System.Environment.NewLine
			Case "RadioButton"
			Case "MLTextBox"
				' Text-based kinds, including the read-only Label, copy .Text unchanged.
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & System.Environment.NewLine
			Case "TextBox"
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & System.Environment.NewLine
			Case "Label"
				ReturnString = ReturnString & "				objDataEntity." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & System.Environment.NewLine
			Case Else
				' The message box appears at generation time, not in the generated code, and the
				' column adds nothing to this fragment.
				MessageBox.Show("Invalid ColumnDisplayType: " & ColumnDisplayType)
		End Select

		ExtractControlValuesCS = ReturnString
	End Function
	''' <summary>
	''' Generates code, four tabs in, that returns the control to a blank state. Dates go to today
	''' with the calendar's companion box unchecked, check boxes are unchecked, and text boxes and
	''' labels are emptied. Combo and list boxes are refilled with an empty selection argument.
	''' </summary>
	Public Function InitializeDisplayFieldsCS() As String
		Dim ReturnString As String = ""

		Dim strColumnDisplayType As String = FindCustomParam("ColumnDisplayType")
		Dim lookupConnectionDefault As String = Generator.GetXMLElement(strColumnDisplayType, "LookupConnectionDefault")
		Dim lookupTable As String = Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
		Dim lookupColumn As String = Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
		Dim lookupValue As String = Generator.GetXMLElement(strColumnDisplayType, "LookupValue")
		Dim ParameterColumn As String = Generator.GetXMLElement(strColumnDisplayType, "ParameterColumn")
		Dim ParameterCondition As String = Generator.GetXMLElement(strColumnDisplayType, "ParameterCondition")
		Dim FixedList As String = Generator.GetXMLElement(strColumnDisplayType, "FixedList")
		Dim FixedListItems As String = Generator.GetXMLElement(strColumnDisplayType, "FixedListItems")

		Select Case ColumnDisplayType
			Case "MonthCalendar"
				ReturnString = ReturnString & "				" & DisplayTypeName(ColumnDisplayType) & ".SetDate(DateTime.Today);" & System.Environment.NewLine
				ReturnString = ReturnString & "				" & DisplayTypeName("CheckBox") & ".Checked = false;" & System.Environment.NewLine
			Case "DateTimePicker"
				ReturnString = ReturnString & "				" & DisplayTypeName(ColumnDisplayType) & ".Value = DateTime.Today;" & System.Environment.NewLine
			Case "ComboBox"
				' A fixed list passes FixedListItems as a C# verbatim string with an empty
				' selection. Otherwise the lookup goes through Settings, using the property named
				' by LookupConnectionDefault plus ConnectionString, so Main gives
				' Settings.MainConnectionString. LookupTable, LookupValue and LookupColumn are
				' passed in that order.
				If FixedList = "True" Then
					ReturnString = ReturnString & "				Common.PopulateDropDown(ref " & DisplayTypeName(ColumnDisplayType) & ",@""" & FixedListItems & ""","""");" & System.Environment.NewLine
				Else
					' A filter is added only when both ParameterColumn and ParameterCondition are
					' set. It is the column wrapped in the inherited delimiter characters, then a
					' space, then the condition; with delimiters [ and ], column Active and
					' condition = 1, it reads [Active] = 1.
					If (ParameterColumn <> "") And (ParameterCondition <> "") Then
						ReturnString = ReturnString & "				Common.PopulateDropDown(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & ""","""",""" & Me.ConnectionDelimiterStartChar & "" & ParameterColumn & "" & Me.ConnectionDelimiterEndChar & " " & ParameterCondition & """,true,""<none>"");"
					Else
						ReturnString = ReturnString & "				Common.PopulateDropDown(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & ""","""","""",true,""<none>"");"
					End If
				End If
			Case "CheckBox"
				ReturnString = ReturnString & "				" & DisplayTypeName(ColumnDisplayType) & ".Checked = false;" & System.Environment.NewLine
			Case "ListBox"
				' List boxes follow the same choice between fixed, filtered and unfiltered lists,
				' through Common.PopulateListBox.
				If FixedList = "True" Then
					ReturnString = ReturnString & "				Common.PopulateListBox(ref " & DisplayTypeName(ColumnDisplayType) & ",@""" & FixedListItems & ""","""");" & System.Environment.NewLine
				Else
					If (ParameterColumn <> "") And (ParameterCondition <> "") Then
						ReturnString = ReturnString & "				Common.PopulateListBox(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & ""","""",""" & Me.ConnectionDelimiterStartChar & "" & ParameterColumn & "" & Me.ConnectionDelimiterEndChar & " " & ParameterCondition & """,true,""<none>"");"
					Else
						ReturnString = ReturnString & "				Common.PopulateListBox(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & ""","""","""",true,""<none>"");"
					End If
				End If
			Case "RadioButton"
			Case "MLTextBox"
				ReturnString = ReturnString & "				" & DisplayTypeName(ColumnDisplayType) & ".Text = """";" & System.Environment.NewLine
			Case "TextBox"
				ReturnString = ReturnString & "				" & DisplayTypeName(ColumnDisplayType) & ".Text = """";" & System.Environment.NewLine
			Case "Label"
				ReturnString = ReturnString & "				" & DisplayTypeName(ColumnDisplayType) & ".Text = """";" & System.Environment.NewLine
			Case Else
				MessageBox.Show("Invalid ColumnDisplayType: " & ColumnDisplayType)
		End Select

		InitializeDisplayFieldsCS = ReturnString
	End Function
	''' <summary>
	''' Generates code, five tabs in, that shows an existing objDataEntity in the controls. Dates
	''' are parsed from the property's string form inside a try. A value that fails to parse shows
	''' the current time with the check box cleared, so ExtractControlValuesCS would later store an
	''' empty string for it.
	''' </summary>
	Public Function LoadDisplayFieldsCS() As String
		Dim ReturnString As String = ""

		Dim strColumnDisplayType As String = FindCustomParam("ColumnDisplayType")
		Dim lookupConnectionDefault As String = Generator.GetXMLElement(strColumnDisplayType, "LookupConnectionDefault")
		Dim lookupTable As String = Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
		Dim lookupColumn As String = Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
		Dim lookupValue As String = Generator.GetXMLElement(strColumnDisplayType, "LookupValue")
		Dim parameterColumn As String = Generator.GetXMLElement(strColumnDisplayType, "ParameterColumn")
		Dim parameterCondition As String = Generator.GetXMLElement(strColumnDisplayType, "ParameterCondition")
		Dim fixedList As String = Generator.GetXMLElement(strColumnDisplayType, "FixedList")
		Dim fixedListItems As String = Generator.GetXMLElement(strColumnDisplayType, "FixedListItems")
		Dim FalseValue As String = Generator.GetXMLElement(strColumnDisplayType, "FalseValue")
		Dim TrueValue As String = Generator.GetXMLElement(strColumnDisplayType, "TrueValue")

		Select Case ColumnDisplayType
			Case "MonthCalendar"
				ReturnString = ReturnString & "					try" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".SetDate(DateTime.Parse(objDataEntity." & PascalCaseName & ".ToString()));" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName("CheckBox") & ".Checked = true;" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
				ReturnString = ReturnString & "					catch" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".SetDate(DateTime.Now);" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName("CheckBox") & ".Checked = false;" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
			Case "DateTimePicker"
				ReturnString = ReturnString & "					try" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".Value = DateTime.Parse(objDataEntity." & PascalCaseName & ".ToString());" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".Checked = true;" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
				ReturnString = ReturnString & "					catch" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".Value = DateTime.Now;" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".Checked = false;" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
			' Lookup combos and list boxes pass objDataEntity's value as the selection argument
			' where InitializeDisplayFieldsCS passes an empty string. The fixed-list combo does
			' the same; the fixed-list list box still passes an empty string.
			Case "ComboBox"
				If fixedList = "True" Then
					ReturnString = ReturnString & "					Common.PopulateDropDown(ref " & DisplayTypeName(ColumnDisplayType) & ",@""" & fixedListItems & """,objDataEntity." & PascalCaseName & ");" & System.Environment.NewLine
				Else
					If (parameterColumn <> "") And (parameterCondition <> "") Then
						ReturnString = ReturnString & "					Common.PopulateDropDown(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & """,objDataEntity." & PascalCaseName & ",""" & Me.ConnectionDelimiterStartChar & "" & parameterColumn & "" & Me.ConnectionDelimiterEndChar & " " & parameterCondition & """,true,""<none>"");"
					Else
						ReturnString = ReturnString & "					Common.PopulateDropDown(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & """,objDataEntity." & PascalCaseName & ",""""" _
						 & ",true,""<none>"");"
					End If
				End If
			Case "CheckBox"
				' When TrueValue or FalseValue is missing, the comparison falls back to True, the
				' text that Checked.ToString() produces in ExtractControlValuesCS. Both sides are
				' lower-cased, so with TrueValue Y an entity value of y checks the box and
				' anything else, including N, clears it.
				If (TrueValue = "") Or (FalseValue = "") Then TrueValue = "True"
				ReturnString = ReturnString & "					if (objDataEntity." & PascalCaseName & ".ToString().ToLower() == """ & TrueValue.ToLower & """)" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".Checked = true;" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
				ReturnString = ReturnString & "					else" & System.Environment.NewLine
				ReturnString = ReturnString & "					{" & System.Environment.NewLine
				ReturnString = ReturnString & "						" & DisplayTypeName(ColumnDisplayType) & ".Checked = false;" & System.Environment.NewLine
				ReturnString = ReturnString & "					}" & System.Environment.NewLine
			Case "ListBox"
				If fixedList = "True" Then
					ReturnString = ReturnString & "					Common.PopulateListBox(ref " & DisplayTypeName(ColumnDisplayType) & ",@""" & fixedListItems & ""","""");" & System.Environment.NewLine
				Else
					If (parameterColumn <> "") And (parameterCondition <> "") Then
						ReturnString = ReturnString & "					Common.PopulateListBox(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & """,objDataEntity." & PascalCaseName & ",""" & Me.ConnectionDelimiterStartChar & "" & parameterColumn & "" & Me.ConnectionDelimiterEndChar & " " & parameterCondition & """,true,""<none>"");"
					Else
						ReturnString = ReturnString & "					Common.PopulateListBox(Settings." & lookupConnectionDefault & "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) & ",""" & lookupTable & """,""" & lookupValue & """, """ & lookupColumn & """,objDataEntity." & PascalCaseName & ",""""" _
						 & ",true,""<none>"");"
					End If
				End If
			Case "RadioButton"
			Case "MLTextBox"
				' Text kinds display the property's ToString() directly.
				ReturnString = ReturnString & "					" & DisplayTypeName(ColumnDisplayType) & ".Text = objDataEntity." & PascalCaseName & ".ToString();" & System.Environment.NewLine
			Case "TextBox"
				ReturnString = ReturnString & "					" & DisplayTypeName(ColumnDisplayType) & ".Text = objDataEntity." & PascalCaseName & ".ToString();" & System.Environment.NewLine
			Case "Label"
				ReturnString = ReturnString & "					" & DisplayTypeName(ColumnDisplayType) & ".Text = objDataEntity." & PascalCaseName & ".ToString();" & System.Environment.NewLine
			Case Else
				MessageBox.Show("Invalid ColumnDisplayType: " & ColumnDisplayType)
		End Select

		LoadDisplayFieldsCS = ReturnString
	End Function
	''' <summary>
	''' Emits the designer property blocks for one column and advances the shared counters. Tab
	''' indexes are consumed in order: header label, optional required marker, data control, then a
	''' calendar's companion CheckBox, plus one more per column. Labels write no TabIndex, so text
	''' box columns starting from 0 receive 1, 3, 5 and so on. ControlTop then grows by 24, or by
	''' 164 after a calendar and 139 after a list box.
	''' </summary>
	Public Function RenderControlCS(ByRef ControlTop As Integer, ByRef ControlTabIndex As Integer) As String
		Dim ReturnString As String = ""
		' This local shadows the class constant of the same value, so the per-kind overrides below
		' change only this call's step.
		Dim StandardHeightDelta As Integer = 24
		Dim ColumnLabel As String

		' The description is escaped because RenderLabelCS writes it inside a C# string literal.
		ColumnLabel = Generator.EscapedCS(FindCustomParamWithDefault("Description", ColumnName))

		If Visible Then
			ReturnString = ReturnString & RenderLabelCS(DisplayTypeName("HeaderLabel"), HeaderLabelLeftPosition, ControlTop, HeaderLabelWidth, HeaderLabelHeight, ColumnLabel, ControlTabIndex, True, True, False, "")
			ControlTabIndex = ControlTabIndex + 1
			If RequiredField Then
				' The required marker is a red asterisk on the header row, at the required-field
				' position and size.
				ReturnString = ReturnString & RenderLabelCS(DisplayTypeName("RequiredFieldLabel"), RequiredFieldLeftPosition, ControlTop, RequiredFieldWidth, RequiredFieldHeight, "*", ControlTabIndex, True, True, False, "Red")
				ControlTabIndex = ControlTabIndex + 1
			End If
		End If

		Select Case ColumnDisplayType
			Case "MonthCalendar"
				' The calendar takes the current tab index on the header row at x=99. For a row
				' starting at y=16, its companion CheckBox lands at (2, 36), and the next row
				' starts at 16 + 164 = 180.
				ReturnString = ReturnString & RenderCalendarCS(DisplayTypeName(ColumnDisplayType), CalendarLeftPosition, ControlTop, CalendarLeftWidth, CalendarLeftHeight, "", ControlTabIndex, True, Visible, True)
				ControlTabIndex = ControlTabIndex + 1
				ReturnString = ReturnString & RenderCheckBoxCS(DisplayTypeName("CheckBox"), HeaderLabelLeftPosition, ControlTop + HeaderLabelHeight, HeaderLabelWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
				' 164 is the calendar height of 155 plus 9 px. The companion CheckBox sits below the
				' header label, clear of the calendar, and gets the next tab index.
				StandardHeightDelta = 164
			Case "DateTimePicker"
				ReturnString = ReturnString & RenderDateTimePickerCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
			Case "ComboBox"
				ReturnString = ReturnString & RenderComboBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
			Case "CheckBox"
				ReturnString = ReturnString & RenderCheckBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
			Case "ListBox"
				' The list box receives DataFieldWidth for both width and height, giving a 134 by
				' 134 box at x=99; the 139-pixel step leaves 5 pixels below it.
				ReturnString = ReturnString & RenderListBoxCS(DisplayTypeName(ColumnDisplayType), CalendarLeftPosition, ControlTop, DataFieldWidth, DataFieldWidth, "", ControlTabIndex, True, Visible, True)
				StandardHeightDelta = 139
			' RadioButton, like any unlisted kind, renders no control here but still advances the
			' tab index and moves the next row down 24 pixels.
			Case "RadioButton"
			Case "MLTextBox"
				ReturnString = ReturnString & RenderMLTextBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
			Case "TextBox"
				ReturnString = ReturnString & RenderTextBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
			Case "Label"
				ReturnString = ReturnString & RenderLabelCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True, "")
			Case Else
				' no control render needed.
		End Select
		' This step runs for every column, including hidden ones and kinds that rendered nothing.
		ControlTabIndex = ControlTabIndex + 1


		ControlTop = ControlTop + StandardHeightDelta

		RenderControlCS = ReturnString
	End Function

	''' <summary>
	''' Shows the layout every Render helper shares: a // banner naming the control, then
	''' this.&lt;name&gt;.&lt;Property&gt; lines at DesignerCodeIndent. Enabled = false is written
	''' only when disabled and Visible = false only when hidden, and all helpers except
	''' RenderLabelCS hook up a change handler on request. The calendar writes no Size or Text, so
	''' it keeps its default size. MinDate is fixed at 1 Jan 1753, the value ExtractControlValuesCS
	''' treats as no date.
	''' </summary>
	Private Function RenderCalendarCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".MinDate = DateTime.Parse(""01 Jan 1753 00:00:00.000"");" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			' Handler names such as Calendar_DateChanged are shared by every control of one kind,
			' so the generated form needs one method per kind rather than one per column.
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".DateChanged += new System.Windows.Forms.DateRangeEventHandler(this.Calendar_DateChanged);" & System.Environment.NewLine
		End If

		RenderCalendarCS = StringToReturn
	End Function
	''' <summary>
	''' Used both for CheckBox columns and for a calendar's companion box; every caller passes empty
	''' text, and CheckStateChanged is routed to CheckBox_CheckedChanged.
	''' </summary>
	Private Function RenderCheckBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".CheckStateChanged += new System.EventHandler(this.CheckBox_CheckedChanged);" & System.Environment.NewLine
		End If

		RenderCheckBoxCS = StringToReturn
	End Function
	''' <summary>
	''' Writes Size from the arguments, which RenderControlCS sets to 134 by 21, plus an empty Text;
	''' the items come from the Common.PopulateDropDown calls emitted by InitializeDisplayFieldsCS
	''' and LoadDisplayFieldsCS.
	''' </summary>
	Private Function RenderComboBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".SelectedIndexChanged += new System.EventHandler(this.ComboBox_SelectedIndexChanged);" & System.Environment.NewLine
		End If

		RenderComboBoxCS = StringToReturn
	End Function
	''' <summary>
	''' Like the calendar, the picker gets no Size or Text. ShowCheckBox = true gives it the check
	''' box whose Checked state the extract and load fragments use to mark a date as set or absent.
	''' </summary>
	Private Function RenderDateTimePickerCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine

		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".ShowCheckBox = true;" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".ValueChanged += new System.EventHandler(this.DateTimePicker_ValueChanged);" & System.Environment.NewLine
		End If

		RenderDateTimePickerCS = StringToReturn
	End Function
	''' <summary>
	''' Labels take an extra ForeColor argument, written as a System.Drawing.Color member name when
	''' non-empty, so Red becomes System.Drawing.Color.Red. No TabIndex is written and
	''' AddChangeEventHandler is ignored, although RenderControlCS still uses up a tab index for
	''' each label.
	''' </summary>
	Private Function RenderLabelCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean, ByVal ControlForecolor As String) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		If ControlForecolor.Length <> 0 Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".ForeColor = System.Drawing.Color." & ControlForecolor & ";" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
		' ControlText goes straight between quotes; callers pass either the escaped header
		' description or a literal such as an asterisk or an empty string.
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If

		RenderLabelCS = StringToReturn
	End Function
	''' <summary>
	''' Sets MultiColumn = true and hooks up ListBox_SelectedIndexChanged; no Text line is written,
	''' so the ControlText argument has no effect.
	''' </summary>
	Private Function RenderListBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".MultiColumn = true;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".SelectedIndexChanged += new System.EventHandler(this.ListBox_SelectedIndexChanged);" & System.Environment.NewLine
		End If

		RenderListBoxCS = StringToReturn
	End Function
	''' <summary>
	''' A single-line box with MaxLength 0 and a TextChanged hook-up to TextBox_TextChanged, the
	''' same handler the multiline variant uses.
	''' </summary>
	Private Function RenderTextBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".MaxLength = 0;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TextChanged += new System.EventHandler(this.TextBox_TextChanged);" & System.Environment.NewLine
		End If

		RenderTextBoxCS = StringToReturn
	End Function
	''' <summary>
	''' Same block as RenderTextBoxCS plus Multiline = true. RenderControlCS gives it the standard
	''' 21-pixel height and 24-pixel row step, so it takes no more vertical space than a single-line
	''' box.
	''' </summary>
	Private Function RenderMLTextBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer _
	, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String _
	, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean _
	, ByVal AddChangeEventHandler As Boolean) As String


		Dim StringToReturn As String = ""
		Dim ControlCreationTypePrefix As String = "System.Windows.Forms."

		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "//" & System.Environment.NewLine

		If ControlEnabled = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
		End If
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".MaxLength = 0;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Multiline = true;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
		StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine
		If ControlVisble = False Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
		End If
		If AddChangeEventHandler = True Then
			StringToReturn = StringToReturn & DesignerCodeIndent & "this." & ControlName & ".TextChanged += new System.EventHandler(this.TextBox_TextChanged);" & System.Environment.NewLine
		End If

		RenderMLTextBoxCS = StringToReturn
	End Function

End Class
#End If
End Class
