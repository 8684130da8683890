Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Writes the C# source of frmMain, the generated application's MDI main window, through Generator.
''' The FrameworkException, FrameworkConfiguration and FrameworkUIPresentation parameters are each
''' false when unset. Together they decide which screens, handlers and error reporting are emitted.
''' </summary>
Public Class Template
	''' <summary>
	''' Builds the whole C# file in one pass, in the order the text must appear: usings, namespace,
	''' fields, constructor, Dispose, Main, InitializeComponent, Load, the menu handlers,
	''' AfterSelect, PopulateMenu, the resize handlers and FindNode. The three Framework flags are
	''' read again at each point that depends on them. Generator.Tables is walked nine times, so
	''' every walk must see the same entries in the same order. That shared order keeps field names,
	''' menu Index values, handler names, tree nodes and AfterSelect branches matched to one
	''' another.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
		' The emitted code names framework types by short name, so it relies on these using lines.
		' ArrayList comes from System.Collections, Path from System.IO, and Form, TreeNode,
		' TreeView and MessageBox from System.Windows.Forms.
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
		' The namespace line is built from three writes. The empty WriteLine ends that line, so
		' the opening brace that follows sits on its own line.
		Generator.Write("namespace ")
		' The Namespace parameter is written as-is, so it must be a valid C# namespace name.
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("")
		Generator.WriteLine("{")
		Generator.WriteLine("	/// <summary>")
		Generator.WriteLine("	/// Class to implement the main startup form of the application.")
		Generator.WriteLine("	/// </summary>")
		' When the matching flags are set, the emitted class also names ExceptionManager,
		' UIPManager, CustomController and the form classes by short name. Those types must be
		' reachable from this namespace for the output to compile.
		Generator.WriteLine("	public class frmMain : System.Windows.Forms.Form")
		Generator.WriteLine("	{")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Array list of open windows")
		Generator.WriteLine("		/// </summary>")
		' arlWindows is the shared list of screens shown inside the main window. Every open path
		' in the emitted handlers closes each form in it and then clears it. The direct-form path
		' then adds the one new form, so after such a click the list holds just that form. The
		' UIPManager path leaves it empty.
		Generator.WriteLine("		public ArrayList arlWindows = new ArrayList();")
		Generator.WriteLine("		private System.Windows.Forms.Label lblTitleGraphic;")
		Generator.WriteLine("		private System.Windows.Forms.PictureBox pctHeader;")
		Generator.WriteLine("		private System.Windows.Forms.MainMenu mainMenu1;")
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuFile;")
		' menuScreens is the second top-level menu. Its children are filled in by the AddRange
		' emitted further down in InitializeComponent.
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuScreens;")
		' Each optional screen needs its field, its construction, its place in the Screens
		' AddRange, its Index, its handler and its tree node, all under the same parameter check.
		' If one piece is emitted without the others, the generated C# does not compile or the
		' item goes missing.
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		' This field for the Exception Management menu item exists in the output only while
		' FrameworkException is true.
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuExceptionManagement;")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuConfigurationManagement;")
		End If
		' menuDatabaseListings is always emitted. It is always the last child of Screens and holds
		' the Tables and Views submenus.
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuDatabaseListings;")
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuTables;")
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuViews;")
		Generator.WriteLine("		private System.Windows.Forms.MenuItem menuExit;")
		' intMenuScreenCount counts the optional Screens items written so far and supplies each
		' one's Index. It is set to zero just before those items are written.
		Dim intMenuScreenCount As Integer
		' Every entry in Generator.Tables gets a field here, whatever its TableType. The Tables
		' and Views submenus below only take entries whose TableType is TABLE or VIEW.
		For Each objTable As ADOTable In Generator.Tables
			' The field name is menu followed by PascalCaseName. Each PascalCaseName must
			' therefore be unique within Generator.Tables and must not equal a suffix already used
			' by the fixed fields (File, Screens, ExceptionManagement, ConfigurationManagement,
			' DatabaseListings, Tables, Views, Exit). For example, a table whose PascalCaseName is
			' Tables would give a second menuTables field, and the output would not compile.
			Generator.Write("		private System.Windows.Forms.MenuItem menu")
			Generator.Write(objTable.PascalCaseName)
			Generator.WriteLine(";")
		Next
		' tvwMenu is the navigation tree on the left. label1 is the strip whose width the tree
		' follows.
		Generator.WriteLine("		private System.Windows.Forms.TreeView tvwMenu;")
		Generator.WriteLine("		private System.Windows.Forms.Label label1;")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Required designer variable.")
		Generator.WriteLine("		/// </summary>")
		' components is assigned nothing but null in the emitted code, so Dispose's null check
		' skips it.
		Generator.WriteLine("		private System.ComponentModel.Container components = null;")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// CONSTRUCTOR")
		Generator.WriteLine("		/// </summary>")
		' The constructor's catch does not rethrow, so new frmMain() still returns a form even
		' when InitializeComponent fails part way. Controls set up after the failing statement are
		' then left at their defaults.
		Generator.WriteLine("		public frmMain()")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		Generator.WriteLine("				//")
		Generator.WriteLine("				// Required for Windows Form Designer support")
		Generator.WriteLine("				//")
		Generator.WriteLine("				InitializeComponent();")
		Generator.WriteLine("")
		Generator.WriteLine("			}")
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		' With FrameworkException on, the error is published through ExceptionManager and the user
		' only sees a pointer to it. Otherwise the message is shown directly. The same choice is
		' repeated in every catch block below.
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Else
		Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Clean up any resources being used.")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""disposing"">true if disposing, false otherwise</param>")
		' Dispose follows the standard Form pattern. Components are released only when it is
		' called with disposing true, and base.Dispose runs in both cases so the form's own
		' resources are released.
		Generator.WriteLine("		protected override void Dispose( bool disposing )")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		Generator.WriteLine("				if( disposing )")
		Generator.WriteLine("				{")
		Generator.WriteLine("					if (components != null) ")
		Generator.WriteLine("					{")
		Generator.WriteLine("						components.Dispose();")
		Generator.WriteLine("					}")
		Generator.WriteLine("				}")
		Generator.WriteLine("				base.Dispose( disposing );")
		Generator.WriteLine("			}")
		' Errors while disposing are reported through the same flag-dependent catch as the
		' constructor, rather than leaving Dispose.
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Else
		Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		#region Windows Form Designer generated code")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// The main entry point for the application.")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		[STAThread]")
		' Main is the program entry point. STAThread puts the UI thread in a single-threaded
		' apartment, which Windows Forms needs. Application.Run returns when the main form closes,
		' and the catch only sees exceptions that escape Application.Run.
		Generator.WriteLine("		static void Main() ")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		Generator.WriteLine("				Application.Run(new frmMain());")
		Generator.WriteLine("			}")
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Else
		Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Required method for Designer support - do not modify")
		Generator.WriteLine("		/// the contents of this method with the code editor.")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		private void InitializeComponent()")
		Generator.WriteLine("		{")
		Generator.WriteLine("			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));")
		' Every control is constructed before any of its properties are set. This lets property
		' code later in the method refer to any control, for example adding menuExit to menuFile
		' before menuExit itself is configured.
		Generator.WriteLine("			this.lblTitleGraphic = new System.Windows.Forms.Label();")
		Generator.WriteLine("			this.pctHeader = new System.Windows.Forms.PictureBox();")
		Generator.WriteLine("			this.mainMenu1 = new System.Windows.Forms.MainMenu();")
		Generator.WriteLine("			this.menuFile = new System.Windows.Forms.MenuItem();")
		Generator.WriteLine("			this.menuScreens = new System.Windows.Forms.MenuItem();")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("			this.menuExceptionManagement = new System.Windows.Forms.MenuItem();")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("			this.menuConfigurationManagement = new System.Windows.Forms.MenuItem();")
		End If
		Generator.WriteLine("			this.menuDatabaseListings = new System.Windows.Forms.MenuItem();")
		Generator.WriteLine("			this.menuTables= new System.Windows.Forms.MenuItem();")
		Generator.WriteLine("			this.menuViews= new System.Windows.Forms.MenuItem();")
		Generator.WriteLine("			this.menuExit = new System.Windows.Forms.MenuItem();")
		For Each objTable As ADOTable In Generator.Tables
			' Each table's menu item is constructed here, in the same order as its field and under
			' the same menu plus PascalCaseName name.
			Generator.Write("			this.menu")
			Generator.Write(objTable.PascalCaseName)
			Generator.WriteLine(" = new System.Windows.Forms.MenuItem();")
		Next
		Generator.WriteLine("			this.tvwMenu = new System.Windows.Forms.TreeView();")
		Generator.WriteLine("			this.label1 = new System.Windows.Forms.Label();")
		' SuspendLayout here and ResumeLayout(false) at the end of the method hold back layout
		' while the many properties are set. Passing false resumes without forcing an immediate
		' layout pass.
		Generator.WriteLine("			this.SuspendLayout();")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// pctHeader")
		Generator.WriteLine("			// ")
		' Top, Left and Right anchoring keeps the header's distance to both sides. It widens and
		' narrows with the window while its height stays 50.
		Generator.WriteLine("			this.pctHeader.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) ")
		Generator.WriteLine("				| System.Windows.Forms.AnchorStyles.Right)));")
		' The header image path is
		' LocalDirectory\images\header{WinHeaderStyle}-{WinHeaderColorScheme}-right.gif. With
		' style 2 and scheme Blue, the file name is header2-Blue-right.gif. The verbatim @ string
		' keeps backslashes in LocalDirectory literal. Image.FromFile throws at runtime if the
		' file is missing, and the constructor's catch reports it.
		Generator.Write("			this.pctHeader.Image = System.Drawing.Image.FromFile(Path.Combine(Path.Combine(@""")
		Generator.Write(Generator.Parameters("LocalDirectory"))
		Generator.Write(""", ""images""), ""header")
		Generator.Write(Generator.Parameters("WinHeaderStyle"))
		Generator.Write("-")
		Generator.Write(Generator.Parameters("WinHeaderColorScheme"))
		Generator.WriteLine("-right.gif""));")
		' The header picture starts at x = 520, where the 520-wide title label ends. Its Right
		' anchor stretches it with the window's right edge.
		Generator.WriteLine("			this.pctHeader.Location = new System.Drawing.Point(520, 0);")
		Generator.WriteLine("			this.pctHeader.Name = ""pctHeader"";")
		Generator.WriteLine("			this.pctHeader.Size = new System.Drawing.Size(1024, 50);")
		' StretchImage scales the right-hand gif to the picture box, so the image follows the
		' anchored width.
		Generator.WriteLine("			this.pctHeader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;")
		Generator.WriteLine("			this.pctHeader.TabIndex = 28;")
		' TabStop false keeps the header picture out of the keyboard focus order.
		Generator.WriteLine("			this.pctHeader.TabStop = false;")
		Generator.WriteLine("")
		Generator.WriteLine("			#region Menu Items")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// mainMenu1")
		Generator.WriteLine("			// ")
		' The top bar holds File, then Screens. The Index values 0 and 1 set below must match
		' these positions.
		Generator.WriteLine("			this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
		Generator.WriteLine("										  this.menuFile,")
		Generator.WriteLine("										  this.menuScreens});")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuFile")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			this.menuFile.Index = 0;")
		Generator.WriteLine("			this.menuFile.Text = ""File"";")
		' Exit is the only child of File, so its Index below is 0.
		Generator.WriteLine("			this.menuFile.MenuItems.Add(menuExit);")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuScreens")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			this.menuScreens.Index = 1;")
		' The Screens child list opens here. The optional items are written next, under the same
		' flags that control their fields.
		Generator.WriteLine("			this.menuScreens.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
		' Each optional item carries its own trailing comma, and menuDatabaseListings always
		' closes the list, so every flag combination yields a valid array.
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("										   this.menuExceptionManagement,")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("										   this.menuConfigurationManagement,")
		End If
		Generator.WriteLine("										   this.menuDatabaseListings});")
		' The optional Screens items get Index values in the order they were added to the AddRange
		' above: Exception Management first, Configuration Management next, Database Listings
		' last. With both flags on, that gives 0, 1 and 2. With neither flag, Database Listings is
		' 0.
		intMenuScreenCount = 0
		Generator.WriteLine("")
		Generator.WriteLine("			this.menuScreens.Text = ""Screens"";")
		Generator.WriteLine("			// ")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("			// menuExceptionManagement")
		Generator.WriteLine("			// ")
		' The Index is written from the counter with CStr. Because Exception Management is the
		' first optional item, this is always 0 whenever it is emitted.
		Generator.Write("			this.menuExceptionManagement.Index = ")
		Generator.Write(CStr(intMenuScreenCount))
		Generator.WriteLine(";")
		Generator.WriteLine("			this.menuExceptionManagement.Text = ""Test Exception Management"";")
		' The Click wiring refers to menuExceptionManagement_Click, which is emitted later under
		' the same FrameworkException check.
		Generator.WriteLine("			this.menuExceptionManagement.Click += new System.EventHandler(this.menuExceptionManagement_Click);")
		Generator.WriteLine("			this.menuExceptionManagement.Enabled = true;")
		intMenuScreenCount = intMenuScreenCount + 1
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuConfigurationManagement")
		Generator.WriteLine("			// ")
		' Configuration Management takes the counter as it stands: 1 when Exception Management was
		' written before it, 0 otherwise.
		Generator.Write("			this.menuConfigurationManagement.Index = ")
		Generator.Write(CStr(intMenuScreenCount))
		Generator.WriteLine(";")
		Generator.WriteLine("			this.menuConfigurationManagement.Text = ""Test Configuration Management"";")
		' menuConfigurationManagement_Click is emitted later under the same FrameworkConfiguration
		' check, so this wiring always has a target.
		Generator.WriteLine("			this.menuConfigurationManagement.Click += new System.EventHandler(this.menuConfigurationManagement_Click);")
		Generator.WriteLine("			this.menuConfigurationManagement.Enabled = true;")
		intMenuScreenCount = intMenuScreenCount + 1
		End If
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuDatabaseListings")
		Generator.WriteLine("			// ")
		' Database Listings takes the final counter value. That equals the number of optional
		' items written before it: 0, 1 or 2.
		Generator.Write("			this.menuDatabaseListings.Index = ")
		Generator.Write(CStr(intMenuScreenCount))
		Generator.WriteLine(";")
		' Tables and Views are the two fixed children of Database Listings. They get Index 0 and 1
		' below, in this same order.
		Generator.WriteLine("			this.menuDatabaseListings.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
		Generator.WriteLine("											this.menuTables")
		Generator.WriteLine("											, this.menuViews});")
		Generator.WriteLine("			this.menuDatabaseListings.Text = ""Database Listings"";")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuTables")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			this.menuTables.Index = 0;")
		Generator.WriteLine("			this.menuTables.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
		' strLastLine is empty for the first entry and ", " after it, so the separator leads each
		' later item and no trailing comma is written. With no TABLE entries the array initialiser
		' is empty, which still compiles.
		Dim strLastLine As String = ""
		For Each objTable As ADOTable In Generator.Tables
			If objTable.TableType = "TABLE" Then
				Generator.Write("											")
				Generator.Write(strLastLine)
				Generator.Write("this.menu")
				Generator.Write(objTable.PascalCaseName)
				' Each item goes on its own line. With TABLE entries Customer and Product, this
				' writes this.menuCustomer on one line and , this.menuProduct on the next,
				' followed by the closing line.
				Generator.WriteLine("")
				strLastLine = ", "
			End If
		Next
		Generator.WriteLine("											});")
		Generator.WriteLine("			this.menuTables.Text = ""Tables"";")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuViews")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			this.menuViews.Index = 1;")
		Generator.WriteLine("			this.menuViews.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {")
		' strLastLine is reset so that the first VIEW item again gets no leading separator.
		strLastLine = ""
		For Each objTable As ADOTable In Generator.Tables
			' Only VIEW entries are listed here. Together with the TABLE check above, an entry of
			' any other type is in neither submenu.
			If objTable.TableType = "VIEW" Then
				Generator.Write("											")
				Generator.Write(strLastLine)
				Generator.Write("this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.WriteLine("")
				strLastLine = ", "
			End If
		Next
		Generator.WriteLine("											});")
		Generator.WriteLine("			this.menuViews.Text = ""Views"";")
		' Index restarts at 0 for each submenu and counts only entries of that type. The loop
		' walks Generator.Tables in the same order used to fill the AddRange lists above, so each
		' item's Index equals its position in its submenu.
		Dim intCounter As Integer = 0
		For Each objTable As ADOTable In Generator.Tables
			If objTable.TableType = "TABLE" Then
				' The menu text is the table's Description parameter, or its TableName when none
				' is set. It is passed through EscapedCS because it is written inside a C# string
				' literal. The same expression is repeated for the click handlers, the tree nodes
				' and AfterSelect, and all copies must agree or the tag lookups stop matching.
				Dim strMenuText As String = Generator.EscapedCS(Generator.ParametersWithDefault(objTable.ConnectionName, objTable.Schema, objTable.TableName, "Description", objTable.TableName))
				Generator.WriteLine("			// ")
				Generator.Write("			// menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.WriteLine("")
				Generator.WriteLine("			// ")
				Generator.Write("			this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.Write(".Index = ")
				' Suppose Generator.Tables holds Customer (TABLE), OrderSummary (VIEW) and Product
				' (TABLE), in that order. This loop gives Customer Index 0 and Product Index 1,
				' and the VIEW loop below gives OrderSummary Index 0.
				Generator.Write(CStr(intCounter))
				Generator.WriteLine(";")
				Generator.Write("			this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.Write(".Text = """)
				' The item shows the Description, or the table name when there is none. The same
				' text later becomes the tree node's Text and Tag in PopulateMenu.
				Generator.Write(strMenuText)
				Generator.WriteLine(""";")
				Generator.Write("			this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.Write(".Click += new System.EventHandler(this.menu")
				Generator.Write(objTable.PascalCaseName)
				' The handler name is menu plus PascalCaseName plus Click, with no underscore. It
				' must match the method name written in the handler loop further down.
				Generator.WriteLine("Click);")
				intCounter = intCounter + 1
			End If
		Next
		' intCounter restarts at 0 because the Views submenu has its own Index sequence.
		intCounter = 0
		For Each objTable As ADOTable In Generator.Tables
			If objTable.TableType = "VIEW" Then
				Dim strMenuText As String = Generator.EscapedCS(Generator.ParametersWithDefault(objTable.ConnectionName, objTable.Schema, objTable.TableName, "Description", objTable.TableName))
				Generator.WriteLine("			// ")
				Generator.Write("			// menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.WriteLine("")
				Generator.WriteLine("			// ")
				Generator.Write("			this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.Write(".Index = ")
				Generator.Write(CStr(intCounter))
				Generator.WriteLine(";")
				Generator.Write("			this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.Write(".Text = """)
				Generator.Write(strMenuText)
				Generator.WriteLine(""";")
				Generator.Write("			this.menu")
				Generator.Write(objTable.PascalCaseName)
				Generator.Write(".Click += new System.EventHandler(this.menu")
				Generator.Write(objTable.PascalCaseName)
				' View items follow the same menu, PascalCaseName, Click naming as tables, so the
				' single handler loop below serves both.
				Generator.WriteLine("Click);")
				intCounter = intCounter + 1
			End If
		Next
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// menuExit")
		Generator.WriteLine("			// ")
		' menuExit is the only child of File, so it sits at Index 0. Its handler ends the
		' application.
		Generator.WriteLine("			this.menuExit.Index = 0;")
		Generator.WriteLine("			this.menuExit.Text = ""Exit"";")
		Generator.WriteLine("			this.menuExit.Click += new System.EventHandler(this.menuExit_Click);")
		Generator.WriteLine("")
		Generator.WriteLine("			#endregion")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// lblTitleGraphic")
		Generator.WriteLine("			// ")
		' The font parameters are written straight into the code. WinHeaderFontSize must be a
		' number so that the appended F makes a float literal, for example 14 becomes 14F.
		' WinHeaderFontStyle must be a FontStyle member name.
		Generator.Write("			this.lblTitleGraphic.Font = new System.Drawing.Font(""")
		' The font name is written between quotes without escaping, so it must not contain a
		' double quote or a backslash.
		Generator.Write(Generator.Parameters("WinHeaderFontName"))
		Generator.Write(""", ")
		Generator.Write(Generator.Parameters("WinHeaderFontSize"))
		Generator.Write("F, System.Drawing.FontStyle.")
		Generator.Write(Generator.Parameters("WinHeaderFontStyle"))
		' GraphicsUnit.Point makes the size a point size. The final byte is the GDI character set
		' argument, set to 0.
		Generator.WriteLine(", System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));")
		' The title label uses the -left.gif counterpart of the header image, built from the same
		' directory, style and scheme. With style 3 and scheme Green, for instance, it loads
		' header3-Green-left.gif, and a missing file throws just as for the header.
		Generator.Write("			this.lblTitleGraphic.Image = System.Drawing.Image.FromFile(Path.Combine(Path.Combine(@""")
		Generator.Write(Generator.Parameters("LocalDirectory"))
		Generator.Write(""", ""images""), ""header")
		Generator.Write(Generator.Parameters("WinHeaderStyle"))
		Generator.Write("-")
		Generator.Write(Generator.Parameters("WinHeaderColorScheme"))
		Generator.WriteLine("-left.gif""));")
		Generator.WriteLine("			this.lblTitleGraphic.Location = new System.Drawing.Point(0, 0);")
		Generator.WriteLine("			this.lblTitleGraphic.Name = ""lblTitleGraphic"";")
		Generator.WriteLine("			this.lblTitleGraphic.Size = new System.Drawing.Size(520, 50);")
		Generator.WriteLine("			this.lblTitleGraphic.TabIndex = 29;")
		Generator.Write("			this.lblTitleGraphic.Text = """)
		' The label text is the NameSpace parameter, written without EscapedCS. That value must
		' therefore already be valid inside a C# string literal.
		Generator.Write(Generator.Parameters("NameSpace"))
		Generator.WriteLine(""";")
		' WinHeaderFontColor is emitted as a SystemColors property name, so it must name one of
		' those properties for the generated code to compile.
		Generator.Write("			this.lblTitleGraphic.ForeColor = System.Drawing.SystemColors.")
		Generator.Write(Generator.Parameters("WinHeaderFontColor"))
		Generator.WriteLine(";")
		' The text is drawn vertically centred at the left edge, over the label's left-hand image.
		Generator.WriteLine("			this.lblTitleGraphic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// tvwMenu")
		Generator.WriteLine("			// ")
		' The tree is anchored only to the left. Its Top and Height are set by code in
		' frmMain_Load and frmMain_Resize rather than by anchoring.
		Generator.WriteLine("			this.tvwMenu.Anchor = System.Windows.Forms.AnchorStyles.Left;")
		' An ImageIndex and SelectedImageIndex of -1 mean the nodes show no images.
		Generator.WriteLine("			this.tvwMenu.ImageIndex = -1;")
		' The location 0,72 and the height of 500 are only starting values. frmMain_Load replaces
		' Top and Height before the form is shown.
		Generator.WriteLine("			this.tvwMenu.Location = new System.Drawing.Point(0, 72);")
		Generator.WriteLine("			this.tvwMenu.Name = ""tvwMenu"";")
		Generator.WriteLine("			this.tvwMenu.SelectedImageIndex = -1;")
		Generator.WriteLine("			this.tvwMenu.Size = new System.Drawing.Size(240, 500);")
		Generator.WriteLine("			this.tvwMenu.TabIndex = 31;")
		' AfterSelect is how tree clicks open screens. This wiring must stay paired with the
		' tvwMenu_AfterSelect method emitted later.
		Generator.WriteLine("			this.tvwMenu.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvwMenu_AfterSelect);")
		Generator.WriteLine("")
		Generator.WriteLine("			// ")
		Generator.WriteLine("			// label1")
		Generator.WriteLine("			// ")
		' label1 has no text. Docked left, it spans the full client height at 240 wide, and its
		' Resize event drives the tree's width.
		Generator.WriteLine("			this.label1.BackColor = System.Drawing.Color.Transparent;")
		Generator.WriteLine("			this.label1.Dock = System.Windows.Forms.DockStyle.Left;")
		Generator.WriteLine("			this.label1.Location = new System.Drawing.Point(0, 0);")
		Generator.WriteLine("			this.label1.Name = ""label1"";")
		Generator.WriteLine("			this.label1.Size = new System.Drawing.Size(240, 768);")
		Generator.WriteLine("			this.label1.TabIndex = 35;")
		Generator.WriteLine("			this.label1.Resize += new System.EventHandler(this.label1_Resize);")
		Generator.WriteLine("")
		Generator.WriteLine("			//")
		Generator.WriteLine("			// frmMain")
		Generator.WriteLine("			//")
		' AutoScaleBaseSize of 5 by 13 is the font base size the form scales from.
		Generator.WriteLine("			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);")
		Generator.WriteLine("			this.ClientSize = new System.Drawing.Size(1024, 768);")
		' In Windows Forms the first control added is in front, so the title label starts above
		' the header picture it overlaps. frmMain_Load makes the same order explicit.
		Generator.WriteLine("			this.Controls.Add(this.lblTitleGraphic);")
		Generator.WriteLine("			this.Controls.Add(this.pctHeader);")
		Generator.WriteLine("			this.Controls.Add(this.tvwMenu);")
		Generator.WriteLine("			this.Controls.Add(this.label1);")
		' IsMdiContainer makes this form the host for the screen forms. The handlers attach each
		' one by setting its MdiParent to this.
		Generator.WriteLine("			this.IsMdiContainer = true;")
		Generator.WriteLine("			this.Menu = this.mainMenu1;")
		Generator.WriteLine("			this.Name = ""frmMain"";")
		Generator.WriteLine("			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;")
		Generator.WriteLine("			this.Text = ""Main Form"";")
		' Load and Resize are attached after ClientSize is set above, so that assignment does not
		' run frmMain_Resize during InitializeComponent.
		Generator.WriteLine("			this.Load += new System.EventHandler(this.frmMain_Load);")
		Generator.WriteLine("			this.Resize += new System.EventHandler(this.frmMain_Resize);")
		Generator.WriteLine("			this.ResumeLayout(false);")
		Generator.WriteLine("		}")
		Generator.WriteLine("		#endregion")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Event handler for the form's load event")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">The sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		Generator.WriteLine("		private void frmMain_Load(object sender, System.EventArgs e)")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		Generator.WriteLine("				// Load the installation path")
		' The title label is brought in front of the header picture it overlaps. label1 is sent
		' behind everything and only serves as the left strip behind the tree.
		Generator.WriteLine("				this.lblTitleGraphic.BringToFront();")
		Generator.WriteLine("				this.label1.SendToBack();")
		' The tree is moved to sit under the header and fill the rest of the client height. With
		' the 768-high client area and the 50-high header, it gets Top 50 and Height 718,
		' replacing the designer position of 72.
		Generator.WriteLine("				this.tvwMenu.Top = pctHeader.Height;")
		Generator.WriteLine("				this.tvwMenu.Height = this.ClientRectangle.Height-pctHeader.Height;")
		' PopulateMenu builds the tree after the tree is positioned. FindNode in the click
		' handlers can only find nodes once this has run.
		Generator.WriteLine("				PopulateMenu();")
		If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
		' This assignment follows PopulateMenu, which catches its own errors, so it still runs
		' when building the tree fails. It stores this form in CustomController.fMain.
		Generator.WriteLine("				CustomController.fMain = this;")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Else
		Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("				")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		#region Menu Event Handlers")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Exception manager menu click event handler")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		' This handler exists only with FrameworkException, matching the menu item whose Click it
		' serves.
		Generator.WriteLine("		private void menuExceptionManagement_Click(object sender, System.EventArgs e)")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
		' Each Close has its own empty catch. A form that fails to close then neither stops the
		' loop nor reaches the outer handler.
		Generator.WriteLine("				for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("				{")
		Generator.WriteLine("					try")
		Generator.WriteLine("					{")
		Generator.WriteLine("						((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("					}")
		Generator.WriteLine("					catch {}")
		Generator.WriteLine("				}")
		' The list is cleared after the loop even if some Close calls failed. Those forms are then
		' no longer tracked.
		Generator.WriteLine("				arlWindows.Clear();")
		' In this branch nothing is added to arlWindows, so forms opened by the started task are
		' not tracked by the list.
		Generator.WriteLine("				UIPManager.StartTask(""NavExceptionManagement"");")
		Else
		' The new form is built and given its MDI parent before the old windows are closed.
		' MdiParent must be set before Show for the form to open inside the main window. With no
		' border and Dock Fill, it fills the MDI client area.
		Generator.WriteLine("				frmExceptionManagement frm = new frmExceptionManagement();")
		Generator.WriteLine("				frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
		Generator.WriteLine("				frm.MdiParent = this;")
		Generator.WriteLine("				for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("				{")
		Generator.WriteLine("					try")
		Generator.WriteLine("					{")
		Generator.WriteLine("						((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("					}")
		Generator.WriteLine("					catch {}")
		Generator.WriteLine("				}")
		Generator.WriteLine("				arlWindows.Clear();")
		' The new form is added only after the loop, so the loop never closes it.
		Generator.WriteLine("				arlWindows.Add(frm);")
		Generator.WriteLine("				frm.Show();")
		Generator.WriteLine("				frm.Dock = System.Windows.Forms.DockStyle.Fill;")
		End If
		' Setting SelectedNode raises tvwMenu_AfterSelect whenever the selection changes, and that
		' handler runs the open logic for the same tag. FindNode returns null when no node carries
		' the tag, and the tree is then left alone.
		Generator.WriteLine("				TreeNode tn = FindNode(""Exception Management"", tvwMenu.Nodes);")
		Generator.WriteLine("				if (tn != null)")
		Generator.WriteLine("				{")
		Generator.WriteLine("					tvwMenu.SelectedNode = tn;")
		Generator.WriteLine("					tvwMenu.Select();")
		Generator.WriteLine("				}")
		Generator.WriteLine("			}")
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		' This handler is only emitted when FrameworkException is on, so its catch uses
		' ExceptionManager without a further check.
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		End If
		Generator.WriteLine("		")
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Configuration manager menu click event handler")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		' This handler is emitted only with FrameworkConfiguration, matching its menu item and
		' Click wiring.
		Generator.WriteLine("		private void menuConfigurationManagement_Click(object sender, System.EventArgs e)")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
		Generator.WriteLine("				for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("				{")
		Generator.WriteLine("					try")
		Generator.WriteLine("					{")
		Generator.WriteLine("						((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("					}")
		Generator.WriteLine("					catch {}")
		Generator.WriteLine("				}")
		Generator.WriteLine("				arlWindows.Clear();")
		Generator.WriteLine("				UIPManager.StartTask(""NavConfigurationManagement"");")
		Else
		Generator.WriteLine("				frmConfigurationManagement frm = new frmConfigurationManagement();")
		Generator.WriteLine("				frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
		Generator.WriteLine("				frm.MdiParent = this;")
		Generator.WriteLine("				for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("				{")
		Generator.WriteLine("					try")
		Generator.WriteLine("					{")
		Generator.WriteLine("						((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("					}")
		Generator.WriteLine("					catch {}")
		Generator.WriteLine("				}")
		Generator.WriteLine("				arlWindows.Clear();")
		Generator.WriteLine("				arlWindows.Add(frm);")
		Generator.WriteLine("				frm.Show();")
		Generator.WriteLine("				frm.Dock = System.Windows.Forms.DockStyle.Fill;")
		End If
		' This tag text must equal the Tag set on tnConfigurationManagement in PopulateMenu, or
		' FindNode returns null and the tree selection is left unchanged.
		Generator.WriteLine("				TreeNode tn = FindNode(""Configuration Management"", tvwMenu.Nodes);")
		Generator.WriteLine("				if (tn != null)")
		Generator.WriteLine("				{")
		Generator.WriteLine("					tvwMenu.SelectedNode = tn;")
		Generator.WriteLine("					tvwMenu.Select();")
		Generator.WriteLine("				}")
		Generator.WriteLine("			}")
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		' Unlike the Exception Management handler, this one can exist without FrameworkException,
		' so its catch checks the flag.
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Else
		Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		End If
		' A click handler is written for every entry in Generator.Tables, whatever its TableType.
		For Each objTable As ADOTable In Generator.Tables
			' The menu text is needed here for the FindNode call that selects this entry's tree
			' node after the screen opens.
			Dim strMenuText As String = Generator.EscapedCS(Generator.ParametersWithDefault(objTable.ConnectionName, objTable.Schema, objTable.TableName, "Description", objTable.TableName))
			Generator.WriteLine("		/// <summary>")
			Generator.Write("		/// ")
			' The doc comment names the table by its raw TableName, while the code below uses
			' PascalCaseName and the menu text.
			Generator.Write(objTable.TableName)
			Generator.WriteLine(" Menu click event handler")
			Generator.WriteLine("		/// </summary>")
			Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
			Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
			Generator.Write("		private void menu")
			Generator.Write(objTable.PascalCaseName)
			' The method name is menu plus PascalCaseName plus Click. It matches the Click wiring
			' in InitializeComponent for both TABLE and VIEW items.
			Generator.WriteLine("Click(object sender, System.EventArgs e)")
			Generator.WriteLine("		{")
			Generator.WriteLine("			try")
			Generator.WriteLine("			{")
			' With FrameworkUIPresentation, the open windows are closed and the screen is started
			' as a UIPManager task. Otherwise the list form is created, shown directly and tracked
			' in arlWindows.
			If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
			Generator.WriteLine("				for (int i=0; i<arlWindows.Count; i++)")
			Generator.WriteLine("				{")
			Generator.WriteLine("					try")
			Generator.WriteLine("					{")
			Generator.WriteLine("						((System.Windows.Forms.Form)arlWindows[i]).Close();")
			Generator.WriteLine("					}")
			Generator.WriteLine("					catch {}")
			Generator.WriteLine("				}")
			Generator.WriteLine("				arlWindows.Clear();")
			' The task name is Nav plus PascalCaseName plus List. For a PascalCaseName of Customer
			' this is NavCustomerList, and the form created in the other branch is
			' frmCustomerList.
			Generator.Write("				UIPManager.StartTask(""Nav")
			Generator.Write(objTable.PascalCaseName)
			Generator.WriteLine("List"");")
			Else
			' A handler is written for every entry, so in this branch the generated project needs
			' a form class named frm plus PascalCaseName plus List for each entry in
			' Generator.Tables.
			Generator.Write("				frm")
			Generator.Write(objTable.PascalCaseName)
			Generator.Write("List frm = new frm")
			Generator.Write(objTable.PascalCaseName)
			Generator.WriteLine("List();")
			Generator.WriteLine("				frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
			Generator.WriteLine("				frm.MdiParent = this;")
			Generator.WriteLine("				for (int i=0; i<arlWindows.Count; i++)")
			Generator.WriteLine("				{")
			Generator.WriteLine("					try")
			Generator.WriteLine("					{")
			Generator.WriteLine("						((System.Windows.Forms.Form)arlWindows[i]).Close();")
			Generator.WriteLine("					}")
			Generator.WriteLine("					catch {}")
			Generator.WriteLine("				}")
			Generator.WriteLine("				arlWindows.Clear();")
			Generator.WriteLine("				arlWindows.Add(frm);")
			Generator.WriteLine("				frm.Show();")
			Generator.WriteLine("				frm.Dock = System.Windows.Forms.DockStyle.Fill;")
			End If
			' The FindNode argument is the same escaped menu text that PopulateMenu stores as the
			' node's Tag, so the lookup finds this entry's node.
			Generator.Write("				TreeNode tn = FindNode(""")
			Generator.Write(strMenuText)
			Generator.WriteLine(""", tvwMenu.Nodes);")
			Generator.WriteLine("				if (tn != null)")
			Generator.WriteLine("				{")
			Generator.WriteLine("					tvwMenu.SelectedNode = tn;")
			Generator.WriteLine("					tvwMenu.Select();")
			Generator.WriteLine("				}")
			Generator.WriteLine("			}")
			Generator.WriteLine("			catch (Exception exception)")
			Generator.WriteLine("			{")
			If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
			Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
			Generator.WriteLine("				ExceptionManager.Publish(exception);")
			Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
			Else
			Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
			End If
			Generator.WriteLine("			}")
			Generator.WriteLine("		}")
		Next
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Exit menu click event handler")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		Generator.WriteLine("		private void menuExit_Click(object sender, System.EventArgs e)")
		Generator.WriteLine("		{")
		' Application.Exit closes all forms and ends the message loop, so Application.Run in Main
		' returns.
		Generator.WriteLine("			Application.Exit();")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		#endregion")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Fires after a new tree node is selected")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		Generator.WriteLine("		private void tvwMenu_AfterSelect(object sender, System.Windows.Forms.TreeViewEventArgs e)")
		Generator.WriteLine("		{")
		' The group nodes Screens, Tables and Views are created without a Tag, so selecting them
		' opens nothing.
		Generator.WriteLine("			if (e.Node != null && e.Node.Tag != null)")
		Generator.WriteLine("			{")
		' One if block is written for each entry, of any TableType. Each compares the node's Tag
		' with the same menu text used in PopulateMenu.
		For Each objTable As ADOTable In Generator.Tables
			Dim strMenuText As String = Generator.EscapedCS(Generator.ParametersWithDefault(objTable.ConnectionName, objTable.Schema, objTable.TableName, "Description", objTable.TableName))
			' These are separate ifs, not else-ifs. When two tables share the same Description,
			' every matching block runs in turn.
			Generator.Write("				if (e.Node.Tag.ToString() == """)
			' Both this literal and the Tag literal go through EscapedCS, so after compilation the
			' two runtime strings are the same. The C# == on strings is ordinal, so case must
			' match exactly.
			Generator.Write(strMenuText)
			Generator.WriteLine(""")")
			Generator.WriteLine("				{")
			' The branch choice mirrors the menu click handler for the same entry, so a menu click
			' and a tree selection open the same screen.
			If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
			Generator.WriteLine("					for (int i=0; i<arlWindows.Count; i++)")
			Generator.WriteLine("					{")
			Generator.WriteLine("						try")
			Generator.WriteLine("						{")
			Generator.WriteLine("							((System.Windows.Forms.Form)arlWindows[i]).Close();")
			Generator.WriteLine("						}")
			Generator.WriteLine("						catch {}")
			Generator.WriteLine("					}")
			Generator.WriteLine("					arlWindows.Clear();")
			' The task name is Nav plus PascalCaseName plus List, the same name the menu click
			' handler starts.
			Generator.Write("					UIPManager.StartTask(""Nav")
			Generator.Write(objTable.PascalCaseName)
			Generator.WriteLine("List"");")
			Else
			Generator.Write("					frm")
			Generator.Write(objTable.PascalCaseName)
			Generator.Write("List frm = new frm")
			Generator.Write(objTable.PascalCaseName)
			Generator.WriteLine("List();")
			Generator.WriteLine("					frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
			Generator.WriteLine("					frm.MdiParent = this;")
			Generator.WriteLine("					for (int i=0; i<arlWindows.Count; i++)")
			Generator.WriteLine("					{")
			Generator.WriteLine("						try")
			Generator.WriteLine("						{")
			Generator.WriteLine("							((System.Windows.Forms.Form)arlWindows[i]).Close();")
			Generator.WriteLine("						}")
			Generator.WriteLine("						catch {}")
			Generator.WriteLine("					}")
			Generator.WriteLine("					arlWindows.Clear();")
			Generator.WriteLine("					arlWindows.Add(frm);")
			Generator.WriteLine("					frm.Show();")
			Generator.WriteLine("					frm.Dock = System.Windows.Forms.DockStyle.Fill;")
			End If
			Generator.WriteLine("				}")
		Next
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		' The literal Exception Management must match the Tag set in PopulateMenu. If a table's
		' menu text is also Exception Management, selecting that node runs both blocks.
		Generator.WriteLine("				if (e.Node.Tag.ToString() == ""Exception Management"")")
		Generator.WriteLine("				{")
		If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
		Generator.WriteLine("					for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("					{")
		Generator.WriteLine("						try")
		Generator.WriteLine("						{")
		Generator.WriteLine("							((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("						}")
		Generator.WriteLine("						catch {}")
		Generator.WriteLine("					}")
		Generator.WriteLine("					arlWindows.Clear();")
		Generator.WriteLine("					UIPManager.StartTask(""NavExceptionManagement"");")
		Else
		Generator.WriteLine("					frmExceptionManagement frm = new frmExceptionManagement();")
		Generator.WriteLine("					frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
		Generator.WriteLine("					frm.MdiParent = this;")
		Generator.WriteLine("					for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("					{")
		Generator.WriteLine("						try")
		Generator.WriteLine("						{")
		Generator.WriteLine("							((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("						}")
		Generator.WriteLine("						catch {}")
		Generator.WriteLine("					}")
		Generator.WriteLine("					arlWindows.Clear();")
		Generator.WriteLine("					arlWindows.Add(frm);")
		Generator.WriteLine("					frm.Show();")
		Generator.WriteLine("					frm.Dock = System.Windows.Forms.DockStyle.Fill;")
		End If
		Generator.WriteLine("				}")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		' The literal Configuration Management must match the Tag set in PopulateMenu. A table
		' whose menu text equals it would also match here.
		Generator.WriteLine("				if (e.Node.Tag.ToString() == ""Configuration Management"")")
		Generator.WriteLine("				{")
		If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
		Generator.WriteLine("					for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("					{")
		Generator.WriteLine("						try")
		Generator.WriteLine("						{")
		Generator.WriteLine("							((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("						}")
		Generator.WriteLine("						catch {}")
		Generator.WriteLine("					}")
		Generator.WriteLine("					arlWindows.Clear();")
		Generator.WriteLine("					UIPManager.StartTask(""NavConfigurationManagement"");")
		Else
		Generator.WriteLine("					frmConfigurationManagement frm = new frmConfigurationManagement();")
		Generator.WriteLine("					frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
		Generator.WriteLine("					frm.MdiParent = this;")
		Generator.WriteLine("					for (int i=0; i<arlWindows.Count; i++)")
		Generator.WriteLine("					{")
		Generator.WriteLine("						try")
		Generator.WriteLine("						{")
		Generator.WriteLine("							((System.Windows.Forms.Form)arlWindows[i]).Close();")
		Generator.WriteLine("						}")
		Generator.WriteLine("						catch {}")
		Generator.WriteLine("					}")
		Generator.WriteLine("					arlWindows.Clear();")
		Generator.WriteLine("					arlWindows.Add(frm);")
		Generator.WriteLine("					frm.Show();")
		Generator.WriteLine("					frm.Dock = System.Windows.Forms.DockStyle.Fill;")
		End If
		Generator.WriteLine("				}")
		End If
		' This closes the Tag check. A node without a Tag reaches none of the blocks.
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Populate the tree view")
		Generator.WriteLine("		/// </summary>")
		' PopulateMenu is called from frmMain_Load and adds one root, Screens, to tvwMenu. Calling
		' it again would add a second root.
		Generator.WriteLine("		private void PopulateMenu()")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		' tn is reused for each table node. Each pass assigns a fresh TreeNode, so the nodes
		' already added stay in place.
		Generator.WriteLine("				TreeNode tn, tnMain, tnTables, tnViews;")
		' The Screens, Tables and Views nodes are made with text only. That lack of a Tag is what
		' AfterSelect relies on to ignore them.
		Generator.WriteLine("				tnMain = new TreeNode(""Screens"");")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		' These locals are declared only under their flags. The matching Nodes.Add calls below sit
		' under the same flags, so the emitted code never refers to an undeclared node.
		Generator.WriteLine("				TreeNode tnExceptionManagement = new TreeNode();")
		Generator.WriteLine("				tnExceptionManagement.Text = ""Exception Management"";")
		Generator.WriteLine("				tnExceptionManagement.Tag = ""Exception Management"";")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("				TreeNode tnConfigurationManagement = new TreeNode();")
		Generator.WriteLine("				tnConfigurationManagement.Text = ""Configuration Management"";")
		Generator.WriteLine("				tnConfigurationManagement.Tag = ""Configuration Management"";")
		End If
		Generator.WriteLine("")
		' Views is created before Tables, but their order under Screens comes from the Add calls
		' below, which put Tables first.
		Generator.WriteLine("				tnViews = new TreeNode(""Views"");")
		Generator.WriteLine("				tnTables = new TreeNode(""Tables"");")
		' The tree nodes are written in Generator.Tables order, so each group lists its entries in
		' the same order as the menus.
		For Each objTable As ADOTable In Generator.Tables
			Dim strMenuText As String = Generator.EscapedCS(Generator.ParametersWithDefault(objTable.ConnectionName, objTable.Schema, objTable.TableName, "Description", objTable.TableName))
			' Text and Tag hold the same menu text, and the Tag is what AfterSelect and FindNode
			' compare against. Entries whose TableType is TABLE go under Tables, and every other
			' type goes under Views.
			Generator.WriteLine("				tn = new System.Windows.Forms.TreeNode();")
			Generator.Write("				tn.Text = """)
			Generator.Write(strMenuText)
			Generator.WriteLine(""";")
			Generator.Write("				tn.Tag = """)
			Generator.Write(strMenuText)
			Generator.WriteLine(""";")
			If objTable.TableType = "TABLE" Then
			Generator.WriteLine("				tnTables.Nodes.Add(tn);")
			Else
			' An entry whose TableType is neither TABLE nor VIEW can therefore be reached from the
			' tree's Views group, although it appears in neither menu submenu.
			Generator.WriteLine("				tnViews.Nodes.Add(tn);")
			End If
		Next
		' The tree order matches the Screens menu: Exception Management, Configuration Management,
		' Tables, Views.
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				tnMain.Nodes.Add(tnExceptionManagement);")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
		Generator.WriteLine("				tnMain.Nodes.Add(tnConfigurationManagement);")
		End If
		Generator.WriteLine("				tnMain.Nodes.Add(tnTables);")
		Generator.WriteLine("				tnMain.Nodes.Add(tnViews);")
		Generator.WriteLine("				")
		' The root and both groups are expanded, so every table and view node is visible when the
		' form opens.
		Generator.WriteLine("				tnMain.Expand();")
		Generator.WriteLine("				tnTables.Expand();")
		Generator.WriteLine("				tnViews.Expand();")
		Generator.WriteLine("				")
		' Only the root is added to tvwMenu, and the whole subtree comes with it.
		Generator.WriteLine("				tvwMenu.Nodes.Add(tnMain);")
		Generator.WriteLine("			}")
		Generator.WriteLine("			catch (Exception exception)")
		Generator.WriteLine("			{")
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
		Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
		Generator.WriteLine("				ExceptionManager.Publish(exception);")
		Generator.WriteLine("				MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
		Else
		Generator.WriteLine("				MessageBox.Show(""Exception generated: "" + exception.Message);")
		End If
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		Generator.WriteLine("		")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Event fires when the form is resized")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		' frmMain_Resize runs on every resize of the main form and keeps the tree below the
		' header.
		Generator.WriteLine("		private void frmMain_Resize(object sender, System.EventArgs e)")
		Generator.WriteLine("		{")
		' This is the same layout as in frmMain_Load, reapplied so the tree keeps filling the
		' height below the header.
		Generator.WriteLine("			this.tvwMenu.Top = pctHeader.Height;")
		' For a client height of 600 and the 50-high header, the tree gets Top 50 and Height 550.
		Generator.WriteLine("			this.tvwMenu.Height = this.ClientRectangle.Height - pctHeader.Height;")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Event fires when the label1 is resized")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
		Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
		' label1_Resize runs whenever the docked strip changes size, including the height changes
		' that come from resizing the form.
		Generator.WriteLine("		private void label1_Resize(object sender, System.EventArgs e)")
		Generator.WriteLine("		{")
		' label1 is docked left at 240 wide, so the tree follows its width whenever the docking
		' resizes it.
		Generator.WriteLine("			this.tvwMenu.Width = label1.Width;")
		Generator.WriteLine("		}")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Finds a node in the tree")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""strNodeTag"">Node tag to find</param>")
		Generator.WriteLine("		/// <param name=""nds"">Tree nodes to search</param>")
		Generator.WriteLine("		/// <returns>The tree node found or null if not found</returns>")
		' This is a depth-first search in node order, testing each node before its children. The
		' first node whose Tag text equals strNodeTag wins. An empty collection, or no match
		' anywhere, returns null.
		Generator.WriteLine("		private TreeNode FindNode(string strNodeTag, TreeNodeCollection nds)")
		Generator.WriteLine("		{")
		Generator.WriteLine("			foreach (TreeNode nd in nds)")
		Generator.WriteLine("			{")
		' The null checks let nodes without a Tag, such as Screens, Tables and Views, be passed
		' over and searched into instead.
		Generator.WriteLine("				if (nd != null && nd.Tag != null && nd.Tag.ToString() == strNodeTag)")
		Generator.WriteLine("					return nd;")
		Generator.WriteLine("				else")
		Generator.WriteLine("				{")
		' A node's children are searched before its next sibling. In this tree the depth is at
		' most three: Screens, then a group, then an entry.
		Generator.WriteLine("					TreeNode tn = FindNode(strNodeTag, nd.Nodes);")
		Generator.WriteLine("					if (tn != null)")
		Generator.WriteLine("						return tn;")
		Generator.WriteLine("				}")
		Generator.WriteLine("			}")
		' null is returned only after every node in nds and all their descendants have been
		' checked.
		Generator.WriteLine("			return null;")
		Generator.WriteLine("		}")
		' These are the closing braces for the class and the namespace.
		Generator.WriteLine("	}")
		Generator.WriteLine("}")
	End Sub
End Class
