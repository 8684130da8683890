' Writes the C# code-behind for an ASP.NET page that shows one self-referencing table as a tree
' and edits one row at a time. Output goes line by line through the SchemaGenerator it is handed.
' Settings are gathered first from table custom parameters, generator parameters such as
' UseDBMetaData and the namespaces, and the snippet strings handed to ProcessDisplayColumns. The
' page's code is then written section by section. The emitted page keeps its mode in EntityId and
' rebuilds the tree on every request in LoadTreeItems. It switches between add and edit through
' the hidden _txtAddMode text that InitializeRecord and PopulateRecord set. Each flag computed up
' front gates every pair of sections that refer to each other: HasIdentityColumn decides both
' UpdateDatabase's return type and how cmdUpdate_Click tests it, and AddDeleteButton gates both
' the delete handler wiring and its method.
Imports PelnoBex
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.BaseServices
Imports System.IO
Imports System.Collections

Partial Public Class Template
    ''' <summary>
    ''' Writes the whole file in a single pass, in the order the C# must read, with each Write or
    ''' WriteLine landing right after the previous one. A block opened under one If must therefore
    ''' be closed on every path, as with the TreeIconColumn else block, which two separate tests of
    ''' the same condition open and close.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' Both tests are evaluated, since Or does not short-circuit, and either one aborts. A
        ' table with no primary key columns, or one flagged as not updatable, raises
        ' GenerateAbortException before anything is written. This matters because the emitted
        ' PopulateRecord, DeleteRecord and update path all load and save rows by key.
        If Generator.Table.PKColumns.Count = 0 Or Generator.Table.IsUpdatable = False Then
            Throw New GenerateAbortException("This template can only be run against Tables with Primary Keys")
        End If

        Dim FileName As Object = Generator.Table.PascalCaseName & "TreeEdit.aspx"
        ' Falls back to the raw table name when no Description parameter exists and is escaped
        ' once here. The same escaped text is reused for the menu entry and the tab caption
        ' emitted in Page_Load.
        Dim Desc As String = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
        Dim Roles As ArrayList

        ' Boolean Settings
        Dim CheckConcurrency As Boolean
        ' Defaults to True. This flag gates the delete confirmation, its rollover pair, the Click
        ' wiring in InitializeComponent, cmdDelete_Click, the hide in InitializeRecord and the
        ' DeleteRecord method, so they appear or vanish together.
        Dim AddDeleteButton As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("EditDeleteButton", True)
        Dim AddPrintButton As Boolean
        Dim UseDBMetaData As Boolean
        ' EditUseTree is a single custom parameter holding XML. The element lookups below read the
        ' child, parent, display, second display, sequence and icon column names out of it.
        Dim EditUseTree As String = Generator.Table.FindCustomParam("EditUseTree")
        Dim EntityName As String
        ' Only the PascalCased form of the child column is kept. It is the query string key the
        ' emitted page reads on its first request and writes in the cmdAddNode redirect with =0,
        ' and it is the column name passed to PopulateLabel.
        Dim TreeChildColumn As String = Generator.PascalCaseName(Generator.GetXMLElement(EditUseTree, "TreeChildColumn"))
        ' The parent column is kept in two forms. The raw name goes to ProcessDisplayColumns. The
        ' PascalCase form is written as the column name inside the WHERE clauses of both
        ' LoadTreeItems methods and HasChildren, and it is what cmdUpdate_Click compares with each
        ' column's PascalCaseName.
        Dim TreeParentColumn As String = Generator.GetXMLElement(EditUseTree, "TreeParentColumn")
        Dim TreeParentColumnPascalCase As String = Generator.PascalCaseName(Generator.GetXMLElement(EditUseTree, "TreeParentColumn"))
        Dim TreeDisplayColumn As String = Generator.GetXMLElement(EditUseTree, "TreeDisplayColumn")
        Dim TreeDisplayColumn2 As String = Generator.GetXMLElement(EditUseTree, "TreeDisplayColumn2")
        Dim TreeSequenceColumn As String = Generator.GetXMLElement(EditUseTree, "TreeSequenceColumn")
        Dim TreeIconColumn As String = Generator.GetXMLElement(EditUseTree, "TreeIconColumn")
        Dim UseLINQToSQL As Boolean

        ' Each optional column is resolved only when configured, so an empty value stays empty.
        ' The later tests on TreeDisplayColumn2, TreeSequenceColumn and TreeIconColumn then leave
        ' out the code that would read it. TreeDisplayColumn gets the same guard but is written
        ' unconditionally into both tree loaders as the node text source.
        If TreeDisplayColumn <> "" Then
            TreeDisplayColumn = GetResolvedPascalCaseName(Generator, Generator.Table, TreeDisplayColumn)
        End If
        If TreeDisplayColumn2 <> "" Then
            TreeDisplayColumn2 = GetResolvedPascalCaseName(Generator, Generator.Table, TreeDisplayColumn2)
        End If
        If TreeSequenceColumn <> "" Then
            TreeSequenceColumn = GetResolvedPascalCaseName(Generator, Generator.Table, TreeSequenceColumn)
        End If
        If TreeIconColumn <> "" Then
            TreeIconColumn = GetResolvedPascalCaseName(Generator, Generator.Table, TreeIconColumn)
        End If

        ' Registers a menu entry whose URL is the user pages directory plus the page file name.
        ' For example, UserPagesDir Pages and table Department give Pages/DepartmentTreeEdit.aspx,
        ' which matches the class name and redirect targets emitted below.
        AddMenuRecord(Generator, "Maintain " + Desc, Generator.Parameters("UserPagesDir") + "/" + Generator.Table.PascalCaseName + "TreeEdit.aspx")

        ' Optional Settings
        Dim Author As String = Generator.Parameters("UserName") + "                    "
        ' Padding with twenty spaces and then keeping the first twenty characters fixes the width
        ' of the By column in the emitted change log. A user name of admin becomes admin followed
        ' by fifteen spaces, and a longer name is cut to twenty characters. An empty name still
        ' yields twenty spaces, so Substring never runs past the end.
        Author = Author.Substring(0, 20)
        Dim TableSchema As String

        ' get parameters from DB
        TableSchema = Generator.Parameters("ADONETDatabaseClient")
        ' UseDBMetaData moves several page settings from values fixed at generation time to values
        ' read at run time from a CATMetaData object. It adds the PageMetaData field, the
        ' ApplyMetaData method and its call. It also changes where the role strings and the
        ' concurrency switch come from.
        UseDBMetaData = Generator.ParametersBooleanWithDefault("UseDBMetaData", False)

        ' Defaults to True. Without metadata, it alone decides whether PopulateRecord stores the
        ' loaded object's hash code in view state. With metadata, the store is always emitted but
        ' wrapped in a run-time CheckConcurrency test.
        CheckConcurrency = Generator.Table.FindCustomParamBooleanWithDefault("CheckConcurrency", True)

        Roles = GetSecurityRolesArray(Generator.Table, "EditRoles")

        AddPrintButton = Generator.Table.FindCustomParamBooleanWithDefault("EditPrintButton", True)

        ' Metadata mode forces both buttons on, whatever the table's EditDeleteButton and
        ' EditPrintButton parameters say. The emitted ApplyMetaData sets cmdDelete and cmdPrint
        ' visibility from metadata attributes at run time. It then always finds the delete
        ' handler, DeleteRecord and the print wiring behind those controls.
        If UseDBMetaData Then
            AddDeleteButton = True
            AddPrintButton = True
        End If


        ' Get Entity Name
        EntityName = Generator.Table.PascalCaseName + "Entity"
        UseLINQToSQL = False
        ' Under LINQ To SQL the entity type is the bare PascalCase table name; otherwise Entity is
        ' appended. It is qualified next: NameSpace App, DLNamespace Data and table Department
        ' give App.Data.DepartmentEntity, or App.Data.Department under LINQ To SQL.
        If Generator.ParametersWithDefault("LayerArchitecture", "") = "LINQ To SQL" Then
            EntityName = Generator.Table.PascalCaseName
            UseLINQToSQL = True
        End If


        ' The fully qualified name is written wherever the page declares an entity. That covers
        ' the new object in cmdUpdate_Click, the UpdateDatabase parameter, the loaded objects in
        ' DeleteRecord and PopulateRecord, and the loop variables in both tree loaders.
        EntityName = Generator.Parameters("NameSpace") + "." + Generator.Parameters("DLNamespace") + "." + EntityName

        'Start Generation Here
        '***********************************************************************************************
        ' Adding Code Here to Generate the CS File for the WebForm
        '***********************************************************************************************

        Generator.WriteLine("// ===============================================================================")
        ' The header is plain // comments. The class line joins the PascalCase table name with
        ' TreeEdit, the same suffix used for the menu URL, the class declaration and every
        ' Response.Redirect target.
        Generator.Write("// Class Name:   ") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("TreeEdit")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ") : Generator.Write(Generator.Parameters("SystemDescription")) : Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  WebForm to load and edit data within a tree for a specific row in the")
        Generator.Write("//               ") : Generator.Write(Generator.Table.TableName) : Generator.WriteLine(" database table.")
        Generator.WriteLine("// ===============================================================================")

        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        ' The change log row gives the generation day in dd-MMM-yyyy form, then ten spaces, then
        ' the fixed-width Author. This lines the name up under the By heading written just above.
        Generator.Write("// ") : Generator.Write(Today.ToString("dd-MMM-yyyy")) : Generator.Write("          ") : Generator.Write(Author) : Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")




        Dim IncludeStateEngine As Boolean = False
        ' A single column with EditAddToStateEngine set turns IncludeStateEngine on.
        ' UpdateDatabase and PopulateRecord then push each flagged column's value into the session
        ' state engine, and PopulateRecord gains the RunStandardStateEngineSet override point.
        For Each col As ADOColumn In Generator.Table.Columns
            Dim EditAddToStateEngine As Boolean = col.FindCustomParamBooleanWithDefault("EditAddToStateEngine", False)
            If EditAddToStateEngine = True Then
                IncludeStateEngine = True
            End If
        Next

        ' Setup a Cascading Item Listing
        Dim oCascadeItems As New CascadeItems(Generator, Generator.Table)

        ' This test is separate from IncludeStateEngine. It only decides whether InitializeRecord
        ' begins by declaring an objStateEngine local, ahead of the InitRecord snippet written
        ' into that method.
        Dim StateEngine As Boolean = ListRequiresStateEngine(Generator, Generator.Table)

        ' Most of these strings are written out verbatim later, so whatever ProcessDisplayColumns
        ' leaves in them becomes emitted C#. PopulateFromControl goes inside ApplyMetaData,
        ' PKFields into cmdUpdate_Click, UpdateAddValue and UpdateEditValue into the two
        ' UpdateDatabase branches, InitRecord into InitializeRecord, PopulateSQL into
        ' PopulateRecord, and UpdateSuccessCode after a successful save.
        Dim EditSelectColumns As String = ""
        Dim PopulateSQL As String = ""
        Dim PKFields As String = ""
        Dim UpdateAddValue As String = ""
        Dim UpdateEditValue As String = ""
        Dim UpdateSuccessCode As String = ""
        Dim InitRecord As String = ""
        Dim ScreenCheckers As String = ""
        Dim PopulateFromControl As String = ""

        ' Runs before any class code is written, so every snippet is settled well before the
        ' method bodies that contain it are reached. The raw parent column name is its last
        ' argument.
        ProcessDisplayColumns(Generator, Generator.Table, UseDBMetaData, "EditSelect", EditSelectColumns, PopulateFromControl, PKFields, UpdateAddValue, UpdateEditValue, InitRecord, PopulateSQL, ScreenCheckers, UpdateSuccessCode, TreeParentColumn)

        'build namespace declaration
        Generator.WriteLine("")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Data;")
        ' Enterprise Library Data supplies the Database and DatabaseFactory types that the emitted
        ' HasChildren uses for its count query.
        Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.Data;")
        Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.Data.Sql;")
        Generator.WriteLine("using System.Data.Common;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.SessionState;")
        Generator.WriteLine("using System.Web.Security;")
        Generator.WriteLine("using System.Web.UI;")
        Generator.WriteLine("using System.Web.UI.WebControls;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
        Generator.WriteLine("using System.Reflection;")
        ' These two usings let the page name the business class unqualified in DeleteRecord,
        ' PopulateRecord and the tree loaders. UpdateDatabase writes the business class fully
        ' qualified instead.
        Generator.Write("using ") : Generator.Write(Generator.Parameters("Namespace")) : Generator.Write(".") : Generator.Write(Generator.Parameters("BLNamespace")) : Generator.WriteLine(";")
        Generator.Write("using ") : Generator.Write(Generator.Parameters("Namespace")) : Generator.Write(".") : Generator.Write(Generator.Parameters("DLNamespace")) : Generator.WriteLine(";")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("using Cyralor.Framework.Web;")

        Generator.WriteLine("")
        ' The page class sits directly in the root Namespace parameter, while the usings above
        ' bring in its business and data sub-namespaces.
        Generator.Write("namespace ") : Generator.Write(Generator.Parameters("Namespace")) : Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	/// Define a class to be used for the WebForm")
        Generator.WriteLine("	/// </summary>")
        ' The controls the class uses, such as tvwEdit, cmdUpdate, NewParentId, OldParentId,
        ' NodeIndex and the txtOriginalValue boxes, are not declared anywhere in this emitted
        ' text. They must come from the page's other partial part, so the names here have to match
        ' it.
        Generator.Write("	public partial class ") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("TreeEdit : System.Web.UI.Page")
        Generator.WriteLine("	{")
        Generator.WriteLine("		#region Control and page-level declarations")
        Generator.WriteLine("		// define a variable to hold the current id")
        ' EntityId carries the page mode as well as a key. -2 means no key was passed
        ' (startup, pick an item). 0 means add a new item. -1 is the value used for the root
        ' node. Any other value is the row being edited. It is assigned only inside the
        ' first-request block and kept in view state across postbacks.
        Generator.WriteLine("		private int EntityId { get { object o = ViewState[""EntityId""]; return o == null ? 0 : (int)o; } set { ViewState[""EntityId""] = value; } }")
        ' mPageMode is an ordinary field, not view state, so it starts false on every request and
        ' is set again from PU in each Page_Load. It picks Cancel or Close in SetupForm and
        ' chooses the redirect after a successful update.
        Generator.WriteLine("		private bool mPageMode = false;")

        'Generate the Page.LoadMeta Code
        If UseDBMetaData Then
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Page level CatMetaData object")
            Generator.WriteLine("		/// </summary>")
            ' The metadata object is keyed by the table's full name, escaped for a C# string
            ' literal, and is created with each page instance. ApplyMetaData, both role checks and
            ' PopulateRecord's concurrency test read from it.
            Generator.Write("		private CATMetaData PageMetaData = new CATMetaData(""") : Generator.Write(Generator.EscapedCS(Generator.Table.FullTableName)) : Generator.WriteLine(""");")
        End If

        'EditAddButtonText - Add button text not stored in DBMD
        Generator.Write("		private string EditAddButtonText = """) : Generator.Write(Generator.Table.FindCustomParamWithDefault("EditAddButtonText", "Add")) : Generator.WriteLine(""";")
        Generator.WriteLine("		#endregion Control and page-level declarations")
        Generator.WriteLine("		")
        Generator.WriteLine("		#region Page setup code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Page load event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        ' Page_Load's order matters. Roles are checked first. EntityId is settled on the first
        ' request before LoadTreeItems, because the tree is built differently per mode. The delete
        ' checks follow the rebuild because they search the new nodes. SetupForm runs last, so
        ' mPageMode has already been read.
        Generator.WriteLine("		protected void Page_Load(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// Check the User has Valid Roles for this Page")
        ' Response.Redirect with only a URL ends the current response, so a user failing the role
        ' test never reaches the code below. CheckUserRoles returns true when no roles are
        ' configured at all.
        Generator.WriteLine("			bool UserHasValidRole = CheckUserRoles(""EditRoles"");")
        Generator.WriteLine("			if (!UserHasValidRole)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				Response.Redirect(""~/NotAuthorized.aspx"");")
        Generator.WriteLine("			}")
        Generator.WriteLine("			// Check the User is logged on if the page is secured")
        ' A page counts as secured when the first entry of its role string is TRUE. It then also
        ' needs a Membership user who exists and is marked online; anyone else goes to
        ' NotAuthorized.aspx.
        Generator.WriteLine("			bool IsPageSecured = CheckIsPageSecured(""EditRoles"");")
        Generator.WriteLine("			if (IsPageSecured)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				MembershipUser CurrentUser = Membership.GetUser();")
        Generator.WriteLine("				if (CurrentUser == null || !CurrentUser.IsOnline)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					Response.Redirect(""~/NotAuthorized.aspx"");")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			lblSystemError.Text = """";")

        Generator.WriteLine("			// handle popup mode")
        ' PU=1 turns popup mode on and any other non-empty value turns it off. With PU absent or
        ' empty, mPageMode keeps its false default.
        Generator.WriteLine("			if (Request[""PU""] != null && Request[""PU""].Length != 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				mPageMode = (Request[""PU""] == ""1"");")
        Generator.WriteLine("			}")


        Generator.Write("			PageGroupTabs1.TabText = ""Maintain ") : Generator.Write(Desc) : Generator.WriteLine(""";")
        Generator.WriteLine("")
        ' All three node styles take the same NavBodyColor setting, so selected, hovered and plain
        ' nodes share one background.
        Generator.WriteLine("			tvwEdit.SelectedNodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine("			tvwEdit.HoverNodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine("			tvwEdit.NodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine("")

        ' Keys from the query string are read only on the first request. On postbacks EntityId
        ' comes back from view state, so the mode chosen when the page opened is kept.
        Generator.WriteLine("			if (!Page.IsPostBack)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Check if any existing key values were passed in")

        Dim SinglePkCol As Boolean = True

        ' The key is the PascalCase child column name, for example
        ' DepartmentTreeEdit.aspx?DepartmentId=5. Its value is URL-decoded and parsed with
        ' int.Parse, so a non-numeric value throws instead of falling back to startup mode.
        Generator.Write("				if (Request[""") : Generator.Write(TreeChildColumn) : Generator.Write("""] != null && Request[""") : Generator.Write(TreeChildColumn) : Generator.WriteLine("""].Length != 0)")

        Generator.WriteLine("				{")
        Generator.Write("					EntityId = int.Parse(StringHandling.DecodeURL(Request[""") : Generator.Write(TreeChildColumn) : Generator.WriteLine("""]));")

        ' *** LOAD DATA IF KEY DATA WAS PASSED INTO THE SCREEN ***
        Generator.WriteLine("					if (EntityId == 0)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						InitializeRecord();")
        Generator.WriteLine("					}")
        Generator.WriteLine("					else")
        Generator.WriteLine("					{")
        Generator.WriteLine("						// Load the data for this record")
        ' The text box name is txtOriginalValue followed by the resolved child column name.
        ' cmdDelete_Click reads a box named the same way from each primary key column, so the two
        ' must resolve to the same control.
        Generator.Write("						txtOriginalValue") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeChildColumn)) : Generator.WriteLine(".Text = EntityId.ToString();")
        Generator.Write("						PopulateRecord(txtOriginalValue") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeChildColumn)) : Generator.WriteLine(".Text);")
        Generator.WriteLine("")
        Generator.WriteLine("					}")

        Generator.WriteLine("				}				")

        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        ' With no key the form is hidden and only the tree shows. The value -2 also tells
        ' LoadTreeItems to give every row a treeonclick link and to enable cmdAddNode.
        Generator.WriteLine("					EntityId = -2; // startup mode")
        Generator.WriteLine("					TreeEditForm.Visible=false;")
        Generator.WriteLine("				}")

        Generator.WriteLine("			}")


        Generator.WriteLine("			// load menu items now we have screen mode organised")
        ' The tree is rebuilt on every request, postbacks included, once the mode above is known.
        ' LoadTreeItems builds different links and subtrees for startup and edit modes.
        Generator.WriteLine("			LoadTreeItems();")
        Generator.WriteLine("			")

        ' Applies only in edit mode for an existing row. The Root entry, -1, can never be deleted.
        ' A row is also protected when FindNodeByNodeData finds a node whose Value is its id and
        ' that node has children; for example, editing id 5 whose node holds two children hides
        ' cmdDelete.
        Generator.WriteLine("			if (EntityId != -2 && EntityId != 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// check to see if we should display the delete button")
        Generator.WriteLine("				if (EntityId == -1) // Root node")
        Generator.WriteLine("				{")
        Generator.WriteLine("					cmdDelete.Visible=false;")
        Generator.WriteLine("				}")
        Generator.WriteLine("")
        Generator.WriteLine("				TreeNode tn = FindNodeByNodeData(tvwEdit.Nodes, EntityId);")
        Generator.WriteLine("				if (tn != null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					if (tn.ChildNodes.Count > 0)")
        Generator.WriteLine("				  {")
        Generator.WriteLine("					  cmdDelete.Visible=false;")
        Generator.WriteLine("				  }")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")

        ' ApplyMetaData runs after the visibility decisions above and sets cmdDelete.Visible and
        ' cmdPrint.Visible from metadata attributes. In metadata mode those attributes therefore
        ' win over the root and has-children checks.
        If Generator.ParametersBooleanWithDefault("UseDBMetaData", False) = True Then
            Generator.WriteLine("				")
            Generator.WriteLine("				ApplyMetaData();")
        End If

        ' The referrer is stored in a hidden box on each request. When the browser sends none,
        ' PATH_INFO, the page's own path, is stored instead, so the box is never left empty.
        Generator.WriteLine("			if(Request.ServerVariables[""HTTP_REFERER""] != null && Request.ServerVariables[""HTTP_REFERER""].ToString().Length != 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				_txtReferrerURL.Text = Request.ServerVariables[""HTTP_REFERER""].ToString();")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				_txtReferrerURL.Text = Request.ServerVariables[""PATH_INFO""].ToString();")
        Generator.WriteLine("			}")
        Generator.WriteLine("			")

        ' The print button is wired only when _txtPrintViewURL holds a URL; an empty value hides
        ' the button instead.
        If AddPrintButton Then
            Generator.WriteLine("")
            Generator.WriteLine("			// Setup Print View Button")
            Generator.WriteLine("			if (_txtPrintViewURL.Text.Length != 0)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				cmdPrint.Attributes.Add(""onclick"", ""return ShowPrintFrame('"" + _txtPrintViewURL.Text + ""');"");")
            Generator.WriteLine("			}")
            Generator.WriteLine("			else")
            Generator.WriteLine("			{")
            Generator.WriteLine("				cmdPrint.Visible = false;")
            Generator.WriteLine("			}")
        End If

        If AddDeleteButton Then
            ' onclick returns the confirm dialog's result, so choosing Cancel in the browser stops
            ' the postback and cmdDelete_Click never runs.
            Generator.WriteLine("			cmdDelete.Attributes[""onclick""] = ""return confirm('Do you really want to delete the record?');"";")
        End If

        Generator.WriteLine("			// add rollover effects to buttons")
        ' Each command button gets a pair of handlers switching between the rollover colour and
        ' the normal tab font colour. The delete and print pairs follow the same flags as those
        ' buttons' other code.
        Generator.WriteLine("			cmdAddNode.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine("			cmdAddNode.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine("			cmdUpdate.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine("			cmdUpdate.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine("			cmdCancel.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine("			cmdCancel.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        If AddDeleteButton Then
            Generator.WriteLine("			cmdDelete.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
            Generator.WriteLine("			cmdDelete.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        End If
        Generator.WriteLine("			cmdClose.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine("			cmdClose.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        If AddPrintButton Then
            Generator.WriteLine("			cmdPrint.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
            Generator.WriteLine("			cmdPrint.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        End If

        '***START / PRECODE FOR CASCADING ITEMS
        For Each col As ADOColumn In Generator.Table.Columns
            ' ColumnDisplayType is another XML custom parameter, this time per column; only its
            ' ControlType element is read here.
            Dim ColumnDisplayType As String = col.FindCustomParam("ColumnDisplayType")
            Dim ColDescription As String = Generator.EscapedCS(col.FindCustomParamWithDefault("Description", col.ColumnName))
            Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
            Dim ControlPrefix As String = ""
            ' Each Popup or TreePopup column that other columns cascade from gets a block in
            ' Page_Load that runs when the control reports Action LoadData. The control name is
            ' the prefix plus the PascalCase column, so a Popup on DepartmentId becomes
            ' lkbDepartmentId.
            If ControlType = "Popup" Or ControlType = "TreePopup" Then
                If oCascadeItems.IsCascadeFromColumn(col.ColumnName) Then
                    Generator.Write("			// handle postback from the ") : Generator.Write(col.PascalCaseName) : Generator.WriteLine(" control")
                    If ControlType = "Popup" Then ControlPrefix = "lkb"
                    If ControlType = "TreePopup" Then ControlPrefix = "tpb"
                    Generator.Write("			if (") : Generator.Write(ControlPrefix) : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".Action == ""LoadData"")")
                    Generator.WriteLine("			{")
                    ' Action is cleared first, so the cascade block runs once per LoadData
                    ' postback and not again on later ones. CascadeColumnValue stays "0" when the
                    ' control has no selected id. The wire-up code from CascadeItems follows with
                    ' that variable in scope.
                    Generator.Write("				") : Generator.Write(ControlPrefix) : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".Action = """";")
                    Generator.WriteLine("				string CascadeColumnValue = ""0"";")
                    Generator.Write("				if (") : Generator.Write(ControlPrefix) : Generator.Write(col.PascalCaseName) : Generator.Write(".IDField != null && ") : Generator.Write(ControlPrefix) : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".IDField.Length != 0)")
                    Generator.WriteLine("				{")
                    Generator.Write("					CascadeColumnValue = ") : Generator.Write(ControlPrefix) : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".IDField.ToString();")
                    Generator.WriteLine("				}")
                    Generator.Write(oCascadeItems.CascadeWireUpCode(col.ColumnName))
                    Generator.WriteLine("")
                    Generator.WriteLine("			}")
                End If
            End If
        Next
        '***END / PRECODE FOR CASCADING ITEMS

        ' *** SETTING UP SECURITY ROLES ***
        Generator.WriteLine("								")
        Generator.WriteLine("			")

        ' The caption follows EntityId's modes. 0 is add, where a parent is picked, and -2 is
        ' startup, where an item is picked. Anything else, Root's -1 included, is edit.
        Generator.WriteLine("			if (EntityId == 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				TreeViewCaption.Text = ""Choose a new parent item:"";")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else if (EntityId == -2)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				TreeViewCaption.Text = ""Click on an item to edit / re-parent it:"";")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				TreeViewCaption.Text = ""Choose new parent item if you wish to re-parent this item:"";")
        If TreeSequenceColumn <> "" Then
            Generator.WriteLine("				TreeViewCaption.Text += ""<br>Note - the current sequence numbers are shown in brackets."";")
        End If
        Generator.WriteLine("				")
        Generator.WriteLine("			}			")
        Generator.WriteLine("			")
        ' SetupForm is the last step of Page_Load, so its Cancel and Close visibility overrides
        ' anything set earlier in the request.
        Generator.WriteLine("			SetupForm();")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// SetupForm handles popup mode for screen")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		protected void SetupForm()")
        Generator.WriteLine("		{")
        ' Each CodePreservationRegion call in this method carries a name used only once, at the
        ' start and end of emitted method bodies and at a few other fixed points.
        Generator.Write(Generator.CodePreservationRegion("SetupFormStart"))
        Generator.WriteLine("")
        ' Popup mode shows Close and hides Cancel, and normal mode does the reverse, so exactly
        ' one of the two is visible.
        Generator.WriteLine("			cmdCancel.Visible = !mPageMode;")
        Generator.WriteLine("			cmdClose.Visible = mPageMode;")
        Generator.Write(Generator.CodePreservationRegion("SetupFormEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("		}")

        Generator.WriteLine("		#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine("		#region User Role Checking")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Checks if the page is secured.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""AttributeName"">The Attribute Name.</param>")
        Generator.WriteLine("		/// <returns></returns>")
        ' The role string is pipe separated with a secure flag first, for example
        ' TRUE|Admin|Editor. An empty string returns false. Only a first entry of TRUE, in any
        ' letter case, returns true, so FALSE|Admin and Admin|Editor both return false.
        Generator.WriteLine("		private bool CheckIsPageSecured(string AttributeName)")
        Generator.WriteLine("		{")
        Generator.Write(Generator.CodePreservationRegion("CheckIsPageSecuredStart"))
        Generator.WriteLine("")
        Generator.WriteLine("			bool SecureThisPage = false;")
        ' With metadata, the roles are looked up at run time by the attribute name Page_Load
        ' passes, EditRoles. Otherwise the table's EditRoles parameter is written in as a string
        ' literal, so changing it needs the page regenerated.
        If UseDBMetaData = True Then
            Generator.WriteLine("			string SecurityRoles = PageMetaData.GetObjectAttribute(AttributeName, """");")
        Else
            Generator.Write("			string SecurityRoles = """) : Generator.Write(Generator.Table.FindCustomParamWithDefault("EditRoles", "")) : Generator.WriteLine(""";")
        End If
        Generator.WriteLine("			if (SecurityRoles.Length == 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				return false;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			char[] charSeparators = { '|' };")
        Generator.WriteLine("			string[] SelectedRolesArray = SecurityRoles.Split(charSeparators, System.StringSplitOptions.RemoveEmptyEntries);")
        Generator.WriteLine("			if (SelectedRolesArray.Length > 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (SelectedRolesArray[0].ToUpper() == ""TRUE"")")
        Generator.WriteLine("				{")
        Generator.WriteLine("					SecureThisPage = true;")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.Write(Generator.CodePreservationRegion("CheckIsPageSecuredEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			return SecureThisPage;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Checks the user roles.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""AttributeName"">The Attribute Name.</param>")
        Generator.WriteLine("		/// <returns></returns>")
        ' An empty role string lets every user in. Anything else goes to CheckUserRoleArray, and
        ' the roles come from the same source as in CheckIsPageSecured.
        Generator.WriteLine("		private bool CheckUserRoles(string AttributeName)")
        Generator.WriteLine("		{")
        Generator.Write(Generator.CodePreservationRegion("CheckUserRolesStart"))
        Generator.WriteLine("")
        If UseDBMetaData = True Then
            Generator.WriteLine("			string SecurityRoles = PageMetaData.GetObjectAttribute(AttributeName, """");")
        Else
            Generator.Write("			string SecurityRoles = """) : Generator.Write(Generator.Table.FindCustomParamWithDefault("EditRoles", "")) : Generator.WriteLine(""";")
        End If
        Generator.WriteLine("			if (SecurityRoles.Length == 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				return true;")
        Generator.WriteLine("			}")
        Generator.Write(Generator.CodePreservationRegion("CheckUserRolesEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			return CheckUserRoleArray(SecurityRoles);")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Checks the user role array.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""SecurityRoles"">The security roles.</param>")
        Generator.WriteLine("		/// <returns></returns>")
        ' The first entry is the secure flag and the rest are role names. For TRUE|Admin|Editor, a
        ' user in Editor passes and one in neither role fails. For FALSE|Admin, or a string that
        ' splits to no entries such as a lone pipe, every user passes. TRUE alone leaves no role
        ' to match, so no user passes.
        Generator.WriteLine("		private bool CheckUserRoleArray(string SecurityRoles)")
        Generator.WriteLine("		{")
        Generator.Write(Generator.CodePreservationRegion("CheckUserRoleArrayStart"))
        Generator.WriteLine("")
        Generator.WriteLine("			bool UserHasValidRole = false;")
        Generator.WriteLine("			bool SecureThisPage = false;")
        Generator.WriteLine("			char[] charSeparators = { '|' };")
        Generator.WriteLine("			string[] SelectedRolesArray = SecurityRoles.Split(charSeparators, System.StringSplitOptions.RemoveEmptyEntries);")
        Generator.WriteLine("			if (SelectedRolesArray.Length > 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (SelectedRolesArray[0].ToUpper() == ""TRUE"")")
        Generator.WriteLine("				{")
        Generator.WriteLine("					SecureThisPage = true;")
        Generator.WriteLine("				}")
        Generator.WriteLine("				if (SelectedRolesArray.Length > 1)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					for (int i = 1; i < SelectedRolesArray.Length; i++)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						if (User.IsInRole(SelectedRolesArray[i]))")
        Generator.WriteLine("						{")
        Generator.WriteLine("							UserHasValidRole = true;")
        Generator.WriteLine("						}")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				UserHasValidRole = true;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			if (!SecureThisPage)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				UserHasValidRole = true;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			return UserHasValidRole;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion")

        ' Emitted under the same UseDBMetaData parameter, with the same False default, that adds
        ' PageMetaData and the ApplyMetaData call, so all three appear together.
        If Generator.ParametersBooleanWithDefault("UseDBMetaData", False) Then
            Generator.WriteLine("		#region Metadata setup code")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Sets up label descriptions for this screen")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		protected void ApplyMetaData()")
            Generator.WriteLine("		{")
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            Generator.Write(Generator.CodePreservationRegion("ApplyMetaDataStart"))
            Generator.WriteLine("")
            ' Each attribute read passes the control's current value as its default, so an
            ' attribute missing from the metadata leaves the existing caption or style in place.
            Generator.WriteLine("				PageGroupTabs1.TabText = PageMetaData.GetObjectAttribute(""Description"", PageGroupTabs1.TabText);")
            Generator.WriteLine("				string EditSelect = """";")
            Generator.WriteLine("				bool MandatoryField = false;")

            ' The snippet text is searched for the names it uses, so these locals are declared
            ' only when the PopulateFromControl code written below refers to them. EditSelect and
            ' MandatoryField are declared in every case.
            If PopulateFromControl.IndexOf("RangeValidationMessage") <> -1 Then
                Generator.WriteLine("				string RangeLowerValue = """";")
                Generator.WriteLine("				string RangeUpperValue = """";")
                Generator.WriteLine("				string RangeValidationMessage = """";")
            End If
            If PopulateFromControl.IndexOf("RegexValidationMessage") <> -1 Then
                Generator.WriteLine("				string RegexPattern = """";")
                Generator.WriteLine("				string RegexValidationMessage = """";")
            End If

            Generator.WriteLine("				cmdUpdate.Text = PageMetaData.GetObjectAttribute(""EditUpdateButtonText"", cmdUpdate.Text);")
            ' Keeps the EditAddButtonText custom parameter (default "Add") when the metadata has none.
            Generator.WriteLine("				EditAddButtonText = PageMetaData.GetObjectAttribute(""EditAddButtonText"", EditAddButtonText);")
            ' InitializeRecord sets _txtAddMode to true and PopulateRecord sets it to false, and
            ' on the first request both run before ApplyMetaData. In add mode the update button
            ' therefore ends with the add caption rather than the metadata update text.
            Generator.WriteLine("				if (_txtAddMode.Text == ""true"") cmdUpdate.Text = EditAddButtonText;")
            Generator.WriteLine("				cmdUpdate.CssClass = PageMetaData.GetObjectAttribute(""EditUpdateButtonStyle"", cmdUpdate.CssClass);")
            Generator.WriteLine("				cmdDelete.Visible = PageMetaData.GetObjectAttributeBoolean(""EditDeleteButton"", true);")
            Generator.WriteLine("				cmdDelete.Text = PageMetaData.GetObjectAttribute(""EditDeleteButtonText"", cmdDelete.Text);")
            Generator.WriteLine("				cmdDelete.CssClass = PageMetaData.GetObjectAttribute(""EditDeleteButtonStyle"", cmdDelete.CssClass);")
            Generator.WriteLine("				cmdCancel.Text = PageMetaData.GetObjectAttribute(""EditCancelButtonText"", cmdCancel.Text);")
            Generator.WriteLine("				cmdCancel.CssClass = PageMetaData.GetObjectAttribute(""EditCancelButtonStyle"", cmdCancel.CssClass);")

            Generator.WriteLine("				cmdClose.Value = PageMetaData.GetObjectAttribute(""EditCloseButtonText"", cmdClose.Value);")
            Generator.WriteLine("				cmdPrint.Visible = PageMetaData.GetObjectAttributeBoolean(""EditPrintButton"", true);")
            Generator.WriteLine("				cmdPrint.Value = PageMetaData.GetObjectAttribute(""EditPrintButtonText"", cmdPrint.Value);")

            Generator.Write(PopulateFromControl)
            Generator.WriteLine("")
            Generator.WriteLine("")
            Generator.Write(Generator.CodePreservationRegion("ApplyMetaDataEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("			}")
            ' A metadata failure is appended to lblSystemError with a line break. The page then
            ' carries on with whatever settings were applied before the exception.
            Generator.WriteLine("			catch (Exception ex)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				lblSystemError.Text += ex.Message + ""<br>"";")
            Generator.WriteLine("			}")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion Metadata setup code")
        End If

        Generator.WriteLine("")
        Generator.Write(Generator.CodePreservationRegion("AdditionalUserCode"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Web Form Designer generated code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// OnInit Event Handler for the Page")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        ' InitializeComponent runs before base.OnInit, so the Click handlers and the Load handler
        ' are attached before the page raises those events. Page_Load is attached only there,
        ' through this.Load.
        Generator.WriteLine("		protected override void OnInit(EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("			base.OnInit(e);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required method for Designer support")
        Generator.WriteLine("		/// </summary>    ")
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{")
        Generator.Write(Generator.CodePreservationRegion("BeforeInitializeComponent"))
        Generator.WriteLine("")
        Generator.WriteLine("			this.cmdAddNode.Click += new System.EventHandler(this.cmdAddNode_Click);")
        Generator.WriteLine("			this.cmdUpdate.Click += new System.EventHandler(this.cmdUpdate_Click);")
        ' Wired only when the delete button exists, because cmdDelete_Click is emitted under the
        ' same flag.
        If AddDeleteButton Then Generator.WriteLine("			this.cmdDelete.Click += new System.EventHandler(this.cmdDelete_Click);")
        Generator.WriteLine("			this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);")
        Generator.WriteLine("			this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Web Form Designer generated code")

        Generator.WriteLine("")
        Generator.WriteLine("		#region Command button events")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Adds a new node record")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender""></param>")
        Generator.WriteLine("		/// <param name=""e""></param>")
        ' Adding a node reloads the page with the child key set to 0. The first-request block
        ' turns that into add mode through InitializeRecord.
        Generator.WriteLine("		private void cmdAddNode_Click(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.Write("			Response.Redirect(""") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write("TreeEdit.aspx?") : Generator.Write(TreeChildColumn) : Generator.WriteLine("=0"");")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Click Event Handler for the Update Button")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender""></param>")
        Generator.WriteLine("		/// <param name=""e""></param>")
        ' Builds a fresh entity and lets the PKFields snippet fill its key values. It then sets
        ' the parent from the hidden NewParentId and OldParentId fields and saves through
        ' UpdateDatabase. It redirects only on success; on failure the page stays, showing the
        ' message UpdateDatabase put in lblSystemError.
        Generator.WriteLine("		public void cmdUpdate_Click (object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// Validate all of the WebForm's controls")
        Generator.WriteLine("			if(Page.IsValid)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Get the hidden key values:")
        Generator.Write("				") : Generator.Write(EntityName) : Generator.Write(" obj = new ") : Generator.Write(EntityName) : Generator.WriteLine("();")
        Generator.Write(PKFields)
        Generator.WriteLine("")

        For Each col As ADOColumn In Generator.Table.Columns
            ' set new parent ID
            If TreeParentColumnPascalCase = col.PascalCaseName Then
                ' NewParentId decides the parent. "-1", the Root entry, converts
                ' DBNull.Value.ToString(), an empty string, through the column's conversion
                ' function. Any other non-empty id, such as "12", is converted as given. Empty
                ' means no new parent was chosen, so the OldParentId saved by PopulateRecord keeps
                ' the current one.
                Generator.WriteLine("				if (NewParentId.Value != null && NewParentId.Value.Length != 0)")
                Generator.WriteLine("				{")
                Generator.WriteLine("					if (NewParentId.Value == ""-1"")")
                Generator.WriteLine("					{")
                Generator.Write("						obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeParentColumnPascalCase)) : Generator.Write(" = ") : Generator.Write(ConvertToFunction(col.CLRNullableVariableType)) : Generator.WriteLine("(System.DBNull.Value.ToString());")
                Generator.WriteLine("					}						")
                Generator.WriteLine("					else")
                Generator.WriteLine("					{									")
                Generator.Write("						obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeParentColumnPascalCase)) : Generator.Write(" = ") : Generator.Write(ConvertToFunction(col.CLRNullableVariableType)) : Generator.WriteLine("(NewParentId.Value);")
                Generator.WriteLine("					}")
                Generator.WriteLine("				}")
                Generator.WriteLine("				else")
                Generator.WriteLine("				{")
                Generator.Write("					obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeParentColumnPascalCase)) : Generator.Write(" = ") : Generator.Write(ConvertToFunction(col.CLRNullableVariableType)) : Generator.WriteLine("(OldParentId.Value);")
                Generator.WriteLine("				}")
            End If
        Next

        Generator.WriteLine("				// Update the record:")

        ' NewID is declared only when UpdateDatabase returns a string, which is the
        ' identity-column case.
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("				string NewID;")
        End If

        Generator.WriteLine("				")
        Generator.WriteLine("				if(Page.IsValid)")
        Generator.WriteLine("				{")

        ' The success test follows UpdateDatabase's return type. Identity tables succeed when the
        ' returned id text is non-empty; other tables succeed when it returns true.
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("				")
            Generator.WriteLine("					NewID = UpdateDatabase(obj);")
            Generator.WriteLine("					if (NewID.Length != 0)")
        Else
            Generator.WriteLine("					if(UpdateDatabase(obj))")
        End If

        Generator.WriteLine("					{")
        ' UpdateSuccessCode runs only after a successful save and before the redirect below.
        Generator.Write(UpdateSuccessCode)
        Generator.WriteLine("")
        Generator.Write(Generator.CodePreservationRegion("cmdUpdate_ClickAfterUpdateDatabase"))
        Generator.WriteLine("")
        Generator.WriteLine("					// If the operation was successful, return the user to the refering URL")
        Generator.WriteLine("					// check mode of operation")
        ' Normal mode reloads the page with no key, which returns it to startup mode. Popup mode
        ' redirects with NewID set to the saved row's id: the identity value for identity tables,
        ' otherwise the entity's child column value.
        Generator.WriteLine("					if (!mPageMode)")
        Generator.WriteLine("					{")
        Generator.Write(Generator.CodePreservationRegion("cmdUpdate_ClickNormalPageModeStart"))
        Generator.WriteLine("")
        Generator.WriteLine("						// normal mode")
        Generator.WriteLine("						// If the operation was successful, return the user to the refering URL")
        Generator.Write("						Response.Redirect(""") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("TreeEdit.aspx"");")
        Generator.WriteLine("					}")
        Generator.WriteLine("					else")
        Generator.WriteLine("					{")
        Generator.WriteLine("					 // popup mode")
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("										")
            Generator.Write("							string newPath = StringHandling.FormatStringForQueryString(""") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("TreeEdit.aspx"", ""NewID="" + NewID);")
        Else
            Generator.Write("							string newPath = StringHandling.FormatStringForQueryString(""") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write("TreeEdit.aspx"", ""NewID="" + obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeChildColumn)) : Generator.WriteLine(".ToString());")
        End If
        Generator.WriteLine("							Response.Redirect(newPath);")
        Generator.WriteLine("						}")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}				")
        Generator.WriteLine("			}				")
        Generator.Write(Generator.CodePreservationRegion("cmdUpdate_ClickEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("		}")

        If AddDeleteButton Then

            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Click Event Handler for the Delete Button")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender""></param>")
            Generator.WriteLine("		/// <param name=""e""></param>")
            ' Passes one original-key box per primary key column, in PKColumns order with comma
            ' separators; keys A and B give DeleteRecord(txtOriginalValueA.Text,
            ' txtOriginalValueB.Text). Only a true result redirects, so a failed delete leaves its
            ' message on the page.
            Generator.WriteLine("		public void cmdDelete_Click (object sender, System.EventArgs e)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("cmdDelete_ClickStart"))
            Generator.WriteLine("")
            Dim FirstPK As Boolean = True
            Generator.Write("			if(DeleteRecord(")
            For Each col As ADOColumn In Generator.Table.PKColumns
                If FirstPK Then
                    Generator.Write("txtOriginalValue")
                    Generator.Write(col.PascalCaseName)
                    Generator.Write(".Text")
                Else
                    Generator.Write(", ")
                    Generator.Write("txtOriginalValue")
                    Generator.Write(col.PascalCaseName)
                    Generator.Write(".Text")
                End If
                FirstPK = False
            Next
            Generator.WriteLine("))")
            Generator.WriteLine("			{")
            Generator.WriteLine("				// If the operation was successful return the user to the refering page")

            Generator.Write("				Response.Redirect(""") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("TreeEdit.aspx"");")
            Generator.WriteLine("			}")
            Generator.Write(Generator.CodePreservationRegion("cmdDelete_ClickEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("		}")

        End If

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Cancel button click event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender""></param>")
        Generator.WriteLine("		/// <param name=""e""></param>")
        ' Cancel reloads the page with no key, returning it to startup mode with the form hidden.
        Generator.WriteLine("		private void cmdCancel_Click(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.Write(Generator.CodePreservationRegion("cmdCancel_ClickStart"))
        Generator.WriteLine("")
        Generator.Write("			Response.Redirect(""") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("TreeEdit.aspx"");")
        Generator.Write(Generator.CodePreservationRegion("cmdCancel_ClickEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("		}")


        Generator.Write(Generator.CodePreservationRegion("AdditionalButtonEvents"))
        Generator.WriteLine("")
        Generator.WriteLine("		")
        Generator.WriteLine("		#endregion Command button events")
        Generator.WriteLine("		")
        Generator.WriteLine("		#region Form initialisation code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Sets the controls on the form to default values")
        Generator.WriteLine("		/// </summary>")
        ' Called for id 0 in Page_Load and from PopulateRecord when no row was found. Either way
        ' the form ends in add mode, with the add caption and, when the button exists, no delete
        ' button.
        Generator.WriteLine("		protected void InitializeRecord()")
        Generator.WriteLine("		{")
        Generator.Write(Generator.CodePreservationRegion("InitializeRecordStart"))
        Generator.WriteLine("")
        If StateEngine Then
            Generator.WriteLine("			// Get the State Engine Object")
            Generator.WriteLine("			StateEngine objStateEngine = Settings.SessionStateEngine;")
        End If

        Generator.WriteLine("			// Set the add mode to true")
        Generator.WriteLine("			_txtAddMode.Text = ""true"";")
        If AddDeleteButton Then
            Generator.WriteLine("			// Hide the delete button")
            Generator.WriteLine("			cmdDelete.Visible = false;")
        End If
        Generator.WriteLine("			cmdUpdate.Text = EditAddButtonText;")

        Generator.Write(InitRecord)
        Generator.WriteLine("")
        For Each col As ADOColumn In Generator.Table.Columns
            Dim ColumnDisplayType As String = col.FindCustomParam("ColumnDisplayType")
            Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
            If ControlType = "DropDown" Then

            End If
        Next
        Generator.WriteLine("	")
        Generator.Write(Generator.CodePreservationRegion("InitializeRecordEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Form initialisation code")
        Generator.WriteLine("		")
        Generator.WriteLine("		#region Form update code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Update the record from the WebForm's controls")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""obj"">Entity object to update</param>")
        Generator.WriteLine("		/// <returns>true if the update was successful, false otherwise</returns>")

        Dim FirstCol As Boolean = True

        ' The signature depends on the identity column. With one, the method returns the id text,
        ' which is empty on failure; without one, it returns a bool. The test in cmdUpdate_Click
        ' was emitted to match.
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("				")
            Generator.Write("		protected string UpdateDatabase(") : Generator.Write(EntityName) : Generator.WriteLine(" obj)")
        Else
            Generator.Write("		protected bool UpdateDatabase(") : Generator.Write(EntityName) : Generator.WriteLine(" obj)")
        End If

        Generator.WriteLine("		")
        Generator.WriteLine("		{")
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("				")
            Generator.WriteLine("			string NewID="""";")
        End If
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("UpdateDatabaseStart"))
        Generator.WriteLine("")
        Generator.WriteLine("				// Determine whether we are adding a new record or updating an existing one:")
        ' The hidden add-mode flag, not the key, picks AddNew or Update. Its text box value is
        ' posted back with the form, so the choice made on the first request survives.
        Generator.WriteLine("				if (_txtAddMode.Text == ""true"")")
        Generator.WriteLine("				{")
        Generator.Write(UpdateAddValue)
        Generator.WriteLine("")
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("								")
            ' After AddNew, obj's auto-increment property is read into NewID. The same read
            ' follows Update in the edit branch, so editing an existing row also returns a
            ' non-empty id and counts as success.
            Generator.Write("					") : Generator.Write(Generator.Parameters("Namespace")) : Generator.Write(".") : Generator.Write(Generator.Parameters("BLNamespace")) : Generator.Write(".") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("Business.AddNew(""ConnectionString"", obj);")
            For Each col As ADOColumn In Generator.Table.Columns
                If col.IsAutoIncrement Then
                    Generator.Write("					NewID = obj.") : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".ToString();")
                End If
            Next
        Else
            Generator.Write("					") : Generator.Write(Generator.Parameters("Namespace")) : Generator.Write(".") : Generator.Write(Generator.Parameters("BLNamespace")) : Generator.Write(".") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("Business.AddNew(""ConnectionString"", obj);")
        End If
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.Write(UpdateEditValue)
        Generator.WriteLine("")
        Generator.Write("					") : Generator.Write(Generator.Parameters("Namespace")) : Generator.Write(".") : Generator.Write(Generator.Parameters("BLNamespace")) : Generator.Write(".") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("Business.Update(""ConnectionString"", obj);")
        For Each col As ADOColumn In Generator.Table.Columns
            If col.IsAutoIncrement Then
                Generator.Write("					NewID = obj.") : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".ToString();")
            End If
        Next

        Generator.WriteLine("				}")
        ' Each key joins connection name, schema, table and column, for example
        ' Main.dbo.Department.DepartmentId, and the flagged column's value is stored as text. The
        ' engine is read from Settings.SessionStateEngine and written back to it after the adds.
        If IncludeStateEngine Then
            Generator.WriteLine("				// Set the State Engine Values")
            Generator.WriteLine("				StateEngine objStateEngine = Settings.SessionStateEngine;")
            For Each col As ADOColumn In Generator.Table.Columns
                Dim EditAddToStateEngine As Boolean = col.FindCustomParamBooleanWithDefault("EditAddToStateEngine", False)

                If EditAddToStateEngine Then
                    Generator.Write("				objStateEngine.AddItem(""") : Generator.Write(Generator.Table.ConnectionName) : Generator.Write(".") : Generator.Write(Generator.Table.Schema) : Generator.Write(".") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write(".") : Generator.Write(col.PascalCaseName) : Generator.Write(""", obj.") : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".ToString());")
                End If
            Next
            Generator.WriteLine("				Settings.SessionStateEngine = objStateEngine;")
        End If
        ' Non-identity tables return true inside the try, so an exception skips it and the
        ' matching catch returns false instead.
        If Not Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("												")
            Generator.WriteLine("				return true;")
        End If

        Generator.WriteLine("		")
        Generator.WriteLine("			}")
        ' The validation catch must come before the general one, because C# rejects a general
        ' catch placed ahead of a more specific type. It shows the formatted message and then
        ' lists each collected error when the collection is not empty.
        Generator.WriteLine("			catch(CATValidationException ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Display the error on the form:")
        Generator.WriteLine("				lblSystemError.Text = WebFormUtils.FormatException(ex);")
        Generator.WriteLine("				if (ex.ErrorCollection != null && ex.ErrorCollection.Count != 0)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					Validation.DisplayErrors(ex.ErrorCollection, ref lblSystemError);")
        Generator.WriteLine("				}			")
        If Not Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("				return false;")
        End If
        Generator.WriteLine("			}")
        Generator.WriteLine("			catch(Exception ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Display the error on the form:")
        Generator.WriteLine("				lblSystemError.Text = WebFormUtils.FormatException(ex);")
        If Not Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("				return false;")
        End If
        Generator.WriteLine("			}")
        ' Identity tables return NewID after the try, and it is still empty if AddNew or Update
        ' threw.
        If Generator.Table.HasIdentityColumn Then
            Generator.WriteLine("												")
            Generator.WriteLine("			return NewID;")
        End If
        Generator.WriteLine("			")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")

        ' DeleteRecord loads the row by its key strings and passes the loaded object to Delete.
        ' Any exception is shown on the form and turns into false.
        If AddDeleteButton Then
            Generator.WriteLine("				/// <summary>")
            Generator.WriteLine("				/// Delete the database record identified by the key values")
            Generator.WriteLine("				/// </summary>")
            For Each col As ADOColumn In Generator.Table.PKColumns
                Generator.Write("				/// <param name=""") : Generator.Write(col.PascalCaseName) : Generator.Write(""">Value for the ") : Generator.Write(col.ColumnName) : Generator.WriteLine(" column</param>")
            Next
            Generator.WriteLine("				/// <returns>true if the delete was successful, false otherwise</returns>")
            FirstCol = True
            ' The parameter list walks PKColumns just as cmdDelete_Click's call does, so arguments
            ' and parameters line up column for column.
            Generator.Write("				protected bool DeleteRecord(")
            For Each col As ADOColumn In Generator.Table.PKColumns
                If FirstCol Then
                    Generator.Write("string ") : Generator.Write(col.PascalCaseName)
                Else
                    Generator.Write(", string ") : Generator.Write(col.PascalCaseName)
                End If
                FirstCol = False
            Next
            Generator.WriteLine(")")

            Generator.WriteLine("				{")
            Generator.WriteLine("					// Attempt to delete the record")
            Generator.WriteLine("					try")
            Generator.WriteLine("					{")
            Generator.Write(Generator.CodePreservationRegion("DeleteRecordStart"))
            Generator.WriteLine("")
            Generator.Write("						") : Generator.Write(EntityName) : Generator.Write(" obj = ") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write("Business.Load(""ConnectionString""")
            For Each col As ADOColumn In Generator.Table.PKColumns
                Generator.Write(", ") : Generator.Write(col.PascalCaseName)
            Next
            Generator.WriteLine(");")
            Generator.Write("						") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("Business.Delete(""ConnectionString"", obj);")
            Generator.Write(Generator.CodePreservationRegion("DeleteRecordEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("						return true;")
            Generator.WriteLine("					}")
            Generator.WriteLine("					catch(Exception ex)")
            Generator.WriteLine("					{")
            Generator.WriteLine("						// Display the error on the form:")
            Generator.WriteLine("						lblSystemError.Text = WebFormUtils.FormatException(ex);")
            Generator.WriteLine("						return false;")
            Generator.WriteLine("					}")
            Generator.WriteLine("				}")
        End If

        Generator.WriteLine("		#endregion Form update code")
        Generator.WriteLine("		")
        Generator.WriteLine("		#region Record population code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads the data for a specific record into the WebForm UI controls")
        Generator.WriteLine("		/// </summary>")
        For Each col As ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""") : Generator.Write(col.PascalCaseName) : Generator.Write(""">A value of the primary key ") : Generator.Write(col.ColumnName) : Generator.WriteLine(" in the table</param>")
        Next
        FirstCol = True
        ' PopulateRecord takes one string per primary key column, in PKColumns order, and switches
        ' the form to edit mode before it loads anything.
        Generator.Write("		protected void PopulateRecord(")
        For Each col As ADOColumn In Generator.Table.PKColumns
            If FirstCol Then
                Generator.Write("string ") : Generator.Write(col.PascalCaseName)
            Else
                Generator.Write(", string ") : Generator.Write(col.PascalCaseName)
            End If
            FirstCol = False
        Next
        Generator.WriteLine(")")
        Generator.WriteLine("		{")

        Generator.Write(Generator.CodePreservationRegion("PopulateRecordStart"))
        Generator.WriteLine("")
        Generator.WriteLine("			// Set the add mode to false (edit):")
        Generator.WriteLine("			_txtAddMode.Text = ""false"";")
        Generator.WriteLine("")
        Generator.WriteLine("			// Build the SQL string based on the keys for this record")
        Generator.WriteLine("			// Get the record through the Business Layer Class:")
        Generator.Write("			") : Generator.Write(EntityName) : Generator.Write(" obj = ") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write("Business.Load(""ConnectionString"", ")
        ' The separator is written before each key after the first and once more before the
        ' trailing false. Keys A and B give Load("ConnectionString", A, B, false);.
        Dim prevPKName As String = ""
        For Each col As ADOColumn In Generator.Table.PKColumns
            Generator.Write(prevPKName) : Generator.Write(col.PascalCaseName)
            prevPKName = ", "
        Next
        Generator.Write(prevPKName)
        Generator.WriteLine("false);")
        Generator.WriteLine("")
        Generator.WriteLine("			if(obj != null)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// The record was successfully loaded")
        ' There are three cases. Metadata on wraps the hash store in a run-time test of the
        ' CheckConcurrency attribute, which defaults to false. Metadata off with CheckConcurrency
        ' on stores the hash every time. Both off stores nothing.
        If CheckConcurrency Or UseDBMetaData Then
            If UseDBMetaData Then
                Generator.WriteLine("				if (PageMetaData.GetObjectAttributeBoolean(""CheckConcurrency"", false))")
                Generator.WriteLine("				{")
            End If
            Generator.WriteLine("				// store original values as a hashcode, into viewstate so that concurrency can be checked on update")
            Generator.WriteLine("				ViewState[""OriginalHashCode""] = obj.GetHashCode();")
            If UseDBMetaData Then
                Generator.WriteLine("				}")
            End If
        End If
        ' objStateEngine is declared here whether or not any column feeds the state engine.
        Generator.WriteLine("				// Set the State Engine Values")
        Generator.WriteLine("				StateEngine objStateEngine = Settings.SessionStateEngine;")

        If IncludeStateEngine Then
            ' RunStandardStateEngineSet starts true. Code in the override region can set it false
            ' to skip the per-column AddItem calls. The additional region after them still runs
            ' before the engine is written back.
            Generator.WriteLine("				bool RunStandardStateEngineSet = true;")
            Generator.Write(Generator.CodePreservationRegion("PopulateRunStandardStateEngineSetOverride"))
            Generator.WriteLine("")
            Generator.WriteLine("				if (RunStandardStateEngineSet)")
            Generator.WriteLine("				{")
            For Each col As ADOColumn In Generator.Table.Columns
                Dim EditAddToStateEngine As Boolean = col.FindCustomParamBooleanWithDefault("EditAddToStateEngine", False)

                If EditAddToStateEngine Then
                    Generator.Write("					objStateEngine.AddItem(""") : Generator.Write(Generator.Table.ConnectionName) : Generator.Write(".") : Generator.Write(Generator.Table.Schema) : Generator.Write(".") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write(".") : Generator.Write(col.PascalCaseName) : Generator.Write(""", obj.") : Generator.Write(col.PascalCaseName) : Generator.WriteLine(".ToString());")
                End If
            Next
            Generator.WriteLine("				}")

            Generator.Write(Generator.CodePreservationRegion("PopulateAdditionalStateEngineSet"))
            Generator.WriteLine("")

            Generator.WriteLine("				Settings.SessionStateEngine = objStateEngine;")
        End If

        ' When the parent value's text is non-empty, PopulateLabel fills ParentName from the
        ' table, the display column, the child column and that value. The label text is then
        ' HTML-encoded. An empty parent means the row sits under Root. OldParentName keeps
        ' whichever text was chosen.
        Generator.Write("				if (obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeParentColumnPascalCase)) : Generator.WriteLine(".ToString().Length != 0)")
        Generator.WriteLine("				{")
        Generator.Write("					UISupport.PopulateLabel(""ConnectionString"", ParentName, """) : Generator.Write(Generator.EscapedCS(Generator.Table.FullTableName)) : Generator.Write(""", """) : Generator.Write(TreeDisplayColumn) : Generator.Write(""", """) : Generator.Write(TreeChildColumn) : Generator.Write(""", obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeParentColumnPascalCase)) : Generator.WriteLine(".ToString(), """", -1);")
        Generator.WriteLine("					ParentName.Text = HttpUtility.HtmlEncode(ParentName.Text);")
        Generator.WriteLine("					OldParentName.Value = ParentName.Text;")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// parent is root node")
        Generator.WriteLine("					ParentName.Text = ""Root"";")
        Generator.WriteLine("					OldParentName.Value = ""Root"";")
        Generator.WriteLine("				}")

        ' OldParentId keeps the current parent as text, which is empty for a row under Root.
        ' cmdUpdate_Click falls back to it when no new parent is picked. A Root child then stays
        ' under Root, because its empty text is the same text the -1 branch converts.
        Generator.Write("				OldParentId.Value = obj.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeParentColumnPascalCase)) : Generator.WriteLine(".ToString();")

        Dim SelectedCode As String = ""

        Generator.WriteLine("				// Load the data in the object into the form's controls")
        ' PopulateSQL copies obj into the form controls and runs only when a row was found.
        Generator.Write(PopulateSQL)
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// The record was not found. Add a new record")
        Generator.WriteLine("				InitializeRecord();")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        ' Rebuilds the whole tree from the database on each call. Expanded node paths are
        ' collected first and the node list is cleared. A Root node is then built with the
        ' top-level rows under it, and the saved paths are expanded again on the new nodes.
        Generator.WriteLine("		private void LoadTreeItems()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// Get a list of expanded nodes")
        Generator.WriteLine("			ArrayList arlExpanded = new ArrayList();")
        Generator.WriteLine("			string CurrentEntityId = """";")
        Generator.WriteLine("")
        Generator.WriteLine("			// get selected index from hidden value")
        Generator.WriteLine("			string strSel = NodeIndex.Value;")
        Generator.WriteLine("")
        ' Expanded top-level nodes are recorded by ValuePath here, their expanded descendants
        ' in GetExpandedChildren.
        Generator.WriteLine("			foreach (TreeNode tn in tvwEdit.Nodes)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (tn.Expanded == true)					")
        Generator.WriteLine("				{")
        Generator.WriteLine("					arlExpanded.Add(tn.ValuePath);")
        Generator.WriteLine("					GetExpandedChildren(tn, arlExpanded);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			tvwEdit.Nodes.Clear();")
        Generator.WriteLine("")
        ' In startup mode Root has the value -1 and no link. In edit mode its link calls
        ' reParent('Root',-1), and -1 is the NewParentId value cmdUpdate_Click treats as Root.
        Generator.WriteLine("			TreeNode RootNode = new TreeNode();")
        Generator.WriteLine("			if (EntityId == -2) // startup mode")
        Generator.WriteLine("			{")
        Generator.WriteLine("				RootNode.Text = ""Root"";")
        Generator.WriteLine("				RootNode.Value = ""-1"";				")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{				")
        Generator.WriteLine("				RootNode.Text = ""Root"";")
        Generator.WriteLine("				RootNode.NavigateUrl = ""javascript:reParent('"" + MakeTreeviewText(""Root',-1"") + "");"";")
        Generator.WriteLine("			}")
        Generator.WriteLine("			RootNode.ImageUrl= Settings.GetImageDirForUserControl() + ""/treeview/dir32.gif"";")
        Generator.WriteLine("			//Populate departments tree:")
        ' Top-level rows come from LoadAll with a where text of the PascalCase parent column
        ' followed by IS NULL, for example " ParentId IS NULL".
        Generator.Write("			ArrayList arr = ") : Generator.Write(Generator.Table.PascalCaseName) : Generator.Write("Business.LoadAll(""ConnectionString"", "" ") : Generator.Write(TreeParentColumnPascalCase) : Generator.WriteLine(" IS NULL"");")
        Generator.Write("			foreach (") : Generator.Write(EntityName) : Generator.WriteLine(" arrInfo in arr)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				TreeNode nNew = new TreeNode();")
        Generator.Write("				CurrentEntityId = arrInfo.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeChildColumn)) : Generator.WriteLine(".ToString();")
        Generator.Write("				string DisplayColumn = arrInfo.") : Generator.Write(TreeDisplayColumn) : Generator.WriteLine(".ToString();")
        If TreeDisplayColumn2 <> "" Then
            Generator.Write("				DisplayColumn += "" "" + arrInfo.") : Generator.Write(TreeDisplayColumn2) : Generator.WriteLine(".ToString();")
        End If
        ' In startup mode each node gets its id as Value and a treeonclick link, and children are
        ' loaded only when HasChildren finds some.
        Generator.WriteLine("				if (EntityId == -2) // startup mode")
        Generator.WriteLine("				{											")
        Generator.WriteLine("					nNew.Value = CurrentEntityId;")
        Generator.WriteLine("					nNew.Text = HttpUtility.HtmlEncode(DisplayColumn);")
        Generator.WriteLine("					nNew.NavigateUrl = ""javascript:treeonclick("" + CurrentEntityId + "");"";")
        Generator.WriteLine("					if (HasChildren(CurrentEntityId))")
        Generator.WriteLine("					{")
        Generator.WriteLine("						LoadTreeItems(nNew, CurrentEntityId);")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// check to see if the current item is underneath the chosen item,")
        Generator.WriteLine("					// or if it is the current item")
        ' In edit mode every row except the one being edited becomes a reParent target with its
        ' subtree loaded. The edited row gets a currentNode link and its subtree is not loaded, so
        ' neither it nor any descendant can be chosen as its new parent.
        Generator.WriteLine("					if (EntityId != int.Parse(CurrentEntityId))")
        Generator.WriteLine("					{	")
        If TreeSequenceColumn <> "" Then
            Generator.WriteLine("						nNew.Text = HttpUtility.HtmlEncode(DisplayColumn);")
            ' The display text is HTML-encoded, escaped by EncodeForScript, and then passed
            ' through MakeTreeviewText together with the quote, comma and id. Head Office with id
            ' 7 becomes reParent('Head_Office',7).
            Generator.WriteLine("            nNew.NavigateUrl = ""javascript:reParent('"" + MakeTreeviewText(EncodeForScript(HttpUtility.HtmlEncode(DisplayColumn)) + ""',"" + CurrentEntityId) + "");"";")
        Else
            Generator.WriteLine("						nNew.Text = HttpUtility.HtmlEncode(DisplayColumn);")
            Generator.WriteLine("            nNew.NavigateUrl = ""javascript:reParent('"" + MakeTreeviewText(EncodeForScript(HttpUtility.HtmlEncode(DisplayColumn)) + ""',"" + CurrentEntityId) + "");"";")
        End If
        Generator.Write("						LoadTreeItems(nNew, arrInfo.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeChildColumn)) : Generator.WriteLine(".ToString());")
        Generator.WriteLine("					}")
        Generator.WriteLine("					else")
        Generator.WriteLine("					{	")
        If TreeSequenceColumn <> "" Then
            Generator.WriteLine("            nNew.Text = ""<a href='javascript:currentNode();' style='text-decoration:none;'>"" + HttpUtility.HtmlEncode(DisplayColumn) + ""</a>"";")
        Else
            Generator.WriteLine("            nNew.Text = ""<a href='javascript:currentNode();' style='text-decoration:none;'>"" + HttpUtility.HtmlEncode(DisplayColumn) + ""</a>"";")
        End If
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        ' With an icon column, a non-empty value names an image file under the user control image
        ' directory. The default file32.gif line is then emitted inside the else block opened here
        ' and closed by the second test below.
        If TreeIconColumn <> "" Then
            Generator.Write("				if (arrInfo.") : Generator.Write(TreeIconColumn) : Generator.WriteLine(".ToString().Length != 0)")
            Generator.WriteLine("				{")
            Generator.Write("					nNew.ImageUrl= Settings.GetImageDirForUserControl() + ""/"" + arrInfo.") : Generator.Write(TreeIconColumn) : Generator.WriteLine(".ToString();	")
            Generator.WriteLine("				}")
            Generator.WriteLine("				else")
            Generator.WriteLine("				{")
        End If
        Generator.WriteLine("					nNew.ImageUrl= Settings.GetImageDirForUserControl() + ""/treeview/file32.gif"";	")
        If TreeIconColumn <> "" Then
            Generator.WriteLine("				}")
        End If
        Generator.WriteLine("				")
        Generator.WriteLine("				RootNode.ChildNodes.Add(nNew);					")
        Generator.WriteLine("			}")
        ' Root is expanded on every rebuild, so the top-level rows are always visible.
        Generator.WriteLine("			RootNode.Expanded = true;")
        Generator.WriteLine("")
        Generator.WriteLine("			// add additional entry for adding new node")
        Generator.WriteLine("			if (EntityId == -2) // startup mode")
        Generator.WriteLine("			{")
        Generator.WriteLine("				cmdAddNode.Enabled = true;")
        Generator.WriteLine("			}")
        Generator.WriteLine("")
        Generator.WriteLine("			tvwEdit.Nodes.Add(RootNode);")
        Generator.WriteLine("					")
        ' Expansion is restored by matching ValuePath, which joins node values from Root downward.
        ' In startup mode values are ids, so an expanded row 7 under top-level row 3 is saved as
        ' -1/3/7 and found again after the rebuild.
        Generator.WriteLine("			foreach (TreeNode tnNew in tvwEdit.Nodes)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (arlExpanded.Contains(tnNew.ValuePath))")
        Generator.WriteLine("				{")
        Generator.WriteLine("					tnNew.Expanded = true;")
        Generator.WriteLine("					ExpandChildren(tnNew, arlExpanded);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        ' Loads the direct children of ParentID under node n, using a where text such as "
        ' ParentId = 3". Both modes recurse only into rows HasChildren reports, and edit mode also
        ' skips the subtree of the row being edited.
        Generator.WriteLine("		private void LoadTreeItems(TreeNode n, string ParentID)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			string CurrentEntityId = """";")
        Generator.WriteLine("			string WhereClause;")
        Generator.Write("			WhereClause = "" ") : Generator.Write(TreeParentColumnPascalCase) : Generator.WriteLine(" = "" + ParentID;")
        Generator.Write("			ArrayList arr = ") : Generator.Write(Generator.Table.PascalCaseName) : Generator.WriteLine("Business.LoadAll(""ConnectionString"", WhereClause);")
        Generator.Write("			foreach (") : Generator.Write(EntityName) : Generator.WriteLine(" arrInfo in arr)")
        Generator.WriteLine("			{")
        Generator.Write("				CurrentEntityId = arrInfo.") : Generator.Write(GetResolvedPascalCaseName(Generator, Generator.Table, TreeChildColumn)) : Generator.WriteLine(".ToString();")
        Generator.Write("				string DisplayColumn = arrInfo.") : Generator.Write(TreeDisplayColumn) : Generator.WriteLine(".ToString();")
        If TreeDisplayColumn2 <> "" Then
            Generator.Write("				DisplayColumn += "" "" + arrInfo.") : Generator.Write(TreeDisplayColumn2) : Generator.WriteLine(".ToString();")
        End If
        Generator.WriteLine("				TreeNode nNew = new TreeNode();")
        Generator.WriteLine("				if (EntityId == -2) // startup mode")
        Generator.WriteLine("				{						")
        Generator.WriteLine("					nNew.Value = CurrentEntityId;")
        Generator.WriteLine("					nNew.Text = HttpUtility.HtmlEncode(DisplayColumn);")
        Generator.WriteLine("					nNew.NavigateUrl = ""javascript:treeonclick("" + CurrentEntityId + "");"";")
        Generator.WriteLine("					if (HasChildren(CurrentEntityId))")
        Generator.WriteLine("					{")
        Generator.WriteLine("						LoadTreeItems(nNew, CurrentEntityId);")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// edit mode")
        Generator.WriteLine("					// check to see if the current item is underneath the chosen item,")
        Generator.WriteLine("					// or if it is the current item")
        Generator.WriteLine("					if (EntityId != int.Parse(CurrentEntityId))")
        Generator.WriteLine("					{")
        If TreeSequenceColumn <> "" Then
            Generator.WriteLine("						nNew.Text = HttpUtility.HtmlEncode(DisplayColumn);")
            Generator.WriteLine("						nNew.NavigateUrl = ""javascript:reParent('"" + MakeTreeviewText(EncodeForScript(HttpUtility.HtmlEncode(DisplayColumn)) + ""',"" + CurrentEntityId) + "");"";")
        Else
            Generator.WriteLine("						nNew.Text = HttpUtility.HtmlEncode(DisplayColumn);")
            Generator.WriteLine("						nNew.NavigateUrl = ""javascript:reParent('"" + MakeTreeviewText(EncodeForScript(HttpUtility.HtmlEncode(DisplayColumn)) + ""',"" + CurrentEntityId) + "");"";")
        End If
        Generator.WriteLine("						if (HasChildren(CurrentEntityId))")
        Generator.WriteLine("						{")
        Generator.WriteLine("							LoadTreeItems(nNew, CurrentEntityId);")
        Generator.WriteLine("						}")
        Generator.WriteLine("					}")
        Generator.WriteLine("					else")
        Generator.WriteLine("					{	")
        If TreeSequenceColumn <> "" Then
            Generator.WriteLine("					")
            Generator.WriteLine("            nNew.Text = ""<a href='javascript:currentNode();' style='text-decoration:none;'>"" + HttpUtility.HtmlEncode(DisplayColumn) + ""</a>"";")
        Else
            Generator.WriteLine("            nNew.Text = ""<a href='javascript:currentNode();' style='text-decoration:none;'>"" + HttpUtility.HtmlEncode(DisplayColumn) + ""</a>"";")
        End If
        Generator.WriteLine("						")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}					")
        If TreeIconColumn <> "" Then
            Generator.Write("				if (arrInfo.") : Generator.Write(TreeIconColumn) : Generator.WriteLine(".ToString().Length != 0)")
            Generator.WriteLine("				{")
            Generator.Write("					nNew.ImageUrl= Settings.GetImageDirForUserControl() + ""/"" + arrInfo.") : Generator.Write(TreeIconColumn) : Generator.WriteLine(".ToString();	")
            Generator.WriteLine("				}")
            Generator.WriteLine("				else")
            Generator.WriteLine("				{")
        End If
        Generator.WriteLine("					nNew.ImageUrl= Settings.GetImageDirForUserControl() + ""/treeview/file32.gif"";	")
        If TreeIconColumn <> "" Then
            Generator.WriteLine("				}")
        End If
        Generator.WriteLine("				n.ChildNodes.Add(nNew);")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        ' Turns spaces into underscores and a few HTML tags into @ markers, with closing tags
        ' getting a double @. For example, A <b>B</b> gives A_@bB@@b. Text already passed through
        ' EncodeForScript has its angle brackets escaped, so only its spaces change here.
        Generator.WriteLine("		private string MakeTreeviewText(string NodeText)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			string ConvertedText = NodeText;")
        Generator.WriteLine("")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace("" "", ""_"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""<br>"", ""@br"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""</b>"", ""@@b"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""<b>"", ""@b"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""</i>"", ""@@i"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""<i>"", ""@i"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""</u>"", ""@@u"");")
        Generator.WriteLine("			ConvertedText = ConvertedText.Replace(""<u>"", ""@u"");")
        Generator.WriteLine("")
        Generator.WriteLine("			return ConvertedText;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		private static string EncodeForScript(string NodeText)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			System.Text.StringBuilder sb = new System.Text.StringBuilder();")
        Generator.WriteLine("			foreach (char c in NodeText)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (char.IsLetterOrDigit(c) || c == ' ')")
        Generator.WriteLine("				{")
        Generator.WriteLine("					sb.Append(c);")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					sb.Append(""\\u"" + ((int)c).ToString(""x4""));")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			return sb.ToString();")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// HasChildren method")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""ParentID"">The parent id to use to check if child records exist</param>")
        ' Counts the rows whose parent column equals ParentID, using the default Enterprise
        ' Library database. The scalar result is cast to int, and any positive count means the
        ' node gets a subtree.
        Generator.WriteLine("		private bool HasChildren(string ParentID)")
        Generator.WriteLine("		{")
        Generator.Write("			string SQLString = ""SELECT count(*) FROM ") : Generator.Write(Generator.EscapedCS(Generator.Table.FullTableName)) : Generator.Write(" WHERE ") : Generator.Write(TreeParentColumnPascalCase) : Generator.WriteLine(" = "" + ParentID;")
        Generator.WriteLine("			Database db = DatabaseFactory.CreateDatabase();")
        Generator.WriteLine("			int CountRecords = (int)db.ExecuteScalar(CommandType.Text, SQLString);		")
        Generator.WriteLine("			return (CountRecords > 0);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Record population code")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Treeview Functions")
        Generator.WriteLine("")
        ' Walks down only through children whose ValuePath was saved, so an expanded node under a
        ' collapsed one is not reopened.
        Generator.WriteLine("		public static void ExpandChildren(TreeNode tnNew, ArrayList arlExpanded)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			foreach (TreeNode tnChild in tnNew.ChildNodes)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (arlExpanded.Contains(tnChild.ValuePath))")
        Generator.WriteLine("				{")
        Generator.WriteLine("					tnChild.Expanded = true;")
        Generator.WriteLine("					ExpandChildren(tnChild, arlExpanded);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        ' Records the ValuePath of each expanded child and recurses only into expanded ones, so
        ' the saved list holds exactly the paths ExpandChildren will revisit.
        Generator.WriteLine("		private void GetExpandedChildren(TreeNode tnParent, ArrayList arlExpandedNodes)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			foreach (TreeNode tn in tnParent.ChildNodes)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (tn.Expanded == true)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					arlExpandedNodes.Add(tn.ValuePath);")
        Generator.WriteLine("					GetExpandedChildren(tn, arlExpandedNodes);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		private void ExpandFromRoot(string nodeID)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			string[] nodeIDs = nodeID.Split(new char[] {'.'});")
        Generator.WriteLine("			string tmpId = """";")
        Generator.WriteLine("			foreach(string id in nodeIDs)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				tmpId += id;")
        Generator.WriteLine("				tvwEdit.SelectedNode.Expanded = true;")
        Generator.WriteLine("				tmpId += ""."";")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        ' A depth-first search that compares each node's Value with the id's text. It returns the
        ' first match in a node or its descendants, or null when none matches; Selected 5 matches
        ' a node whose Value is "5".
        Generator.WriteLine("		private TreeNode FindNodeByNodeData(TreeNodeCollection nds, int Selected)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			foreach (TreeNode tn in nds)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (tn.Value == Selected.ToString())")
        Generator.WriteLine("				{")
        Generator.WriteLine("					return tn;")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else if (FindNodeByNodeData(tn.ChildNodes, Selected) != null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					return FindNodeByNodeData(tn.ChildNodes, Selected);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			return null;")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Treeview Functions	")
        Generator.WriteLine("	}")
        Generator.WriteLine("}")


    End Sub

End Class
