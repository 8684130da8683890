Imports System.Text
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


''' <summary>
''' Emits, through the SchemaGenerator's Write and WriteLine calls, the C# source of a read-only
''' ASP.NET page class named after the current table with a ListPrint suffix, and registers a menu
''' entry for the matching List page as a side effect. GenerateCode drives the work: it reads
''' generator parameters and table and column custom parameters, calls AddMenuRecord, then writes a
''' header, using directives and either a stub class for stored procedures or a full grid page whose
''' Page_Load, BindGrid, LoadGridData, SetupGridViewState, grid event handlers and role checks are
''' shaped per column. The UseDBMetaData parameter decides throughout whether settings are baked
''' into the output as literals or looked up at run time through a CATMetaData field. Helper
''' functions split schema-qualified names, detect state-engine use and self-referencing
''' relationships, and the nested CascadeItems class collects per-column cascade snippets keyed by
''' their filter column.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Writes the whole output in one forward pass: each Write or WriteLine appends to the
    ''' generator's output, so the order of the calls below is exactly the order of the generated C#
    ''' text. Values that steer the output for the whole page are read up front, while per-column
    ''' decisions are recomputed inside each column loop from that column's custom parameters.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaHandlerADO.SchemaGenerator)


        'custom code to add menu record

        Dim UseWebApp As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        Dim ListAddNew As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("ListAddNew", True)
        Dim ListKeywordSearch As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("ListKeywordSearch", True)

        'get the page url
        Dim PageUrl = Generator.Table.PascalCaseName & "List.aspx"


        ' The table's Description custom parameter, or the raw table name when it is absent, is
        ' XML-escaped once and then reused both as the menu text and as the string literal written
        ' into PageGroupTabs1.TabText.
        Dim EscapedMenuText As String = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))

        ' account for the fact that the header comments has 20 characters for the build# so need to truncate user name if longer than allowed
        Dim UserName As String = Generator.Parameters("UserName") & "                    "
        ' Appending twenty spaces and keeping the first twenty characters always yields exactly
        ' twenty: a name such as jsmith becomes jsmith followed by fourteen spaces, a longer name
        ' is cut at twenty, and a parameter that is Nothing becomes twenty spaces because VB
        ' string concatenation treats Nothing as empty.
        UserName = UserName.Substring(0, 20)


        ' The menu record is added before any C# is written; inside AddMenuRecord, exceptions
        ' raised while finding the parent entry or adding the record are caught, so generation of
        ' the page continues regardless.
        Call AddMenuRecord(Generator, EscapedMenuText, PageUrl)

        ' Constructing CascadeItems scans every column of the table immediately and stores one
        ' entry per column, including columns that produce no cascade code.
        Dim objCascadeItems As New CascadeItems(Generator, Generator.Table)
        ' UseDBMetaData switches the whole template between two modes: when false, column and
        ' table settings such as sort direction, display format and roles are written into the
        ' output as literals; when true, the output declares a CATMetaData field and reads those
        ' settings at run time, and every column is treated as shown in the grid.
        Dim UseDBMetaData As Boolean = Generator.ParametersBooleanWithDefault("UseDBMetaData", False)

        ' An empty value or *first, in any letter case, keeps the first grid column as the default
        ' sort; any other value replaces it verbatim in the static mode.
        Dim ListDefaultSortColumn As String = Generator.Table.FindCustomParamWithDefault("ListDefaultSortColumn", "")

        ' The header block uses fixed-width columns under the Date, Build# and By headings, which
        ' is why UserName was padded or cut to exactly twenty characters; the date written is the
        ' day of generation in dd-MMM-yyyy form.
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("ListPrint")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Displays a grid of all records in the selected table based on any ")
        Generator.WriteLine("//               search criteria specified by the user")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("         ")
        Generator.Write(UserName)
        Generator.WriteLine("Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Data;")
        ' The ADO.NET client parameter completes the namespace, so a value of SqlClient writes
        ' using System.Data.SqlClient; the same parameter later decides the LabelBuilder
        ' ConnectType.
        Generator.Write("using System.Data.")
        Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
        Generator.WriteLine(";")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.SessionState;")
        Generator.WriteLine("using System.Web.Security;")
        Generator.WriteLine("using System.Web.UI;")
        Generator.WriteLine("using System.Web.UI.WebControls;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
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
        Generator.WriteLine("using Cyralor.Framework.Web;")
        Dim RequiresStateEngine As Boolean
        ' Computed before the namespace is opened because it decides, inside Page_Load, whether a
        ' local StateEngine object is taken from Settings.SessionStateEngine.
        RequiresStateEngine = ListRequiresStateEngine(Generator, Generator.Table)
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        ' A table of type PROCEDURE gets only a stub page with an empty constructor and an empty
        ' Page_Load, so none of the grid, metadata or role code below is emitted for it.
        If Generator.Table.TableType = "PROCEDURE" Then
            Generator.WriteLine("	// This code appears because this template is not designed to support generation from stored procedures")
            Generator.WriteLine("	/// <summary>")
            Generator.Write("	/// Class for the ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine(" listing form")
            Generator.WriteLine("	/// </summary>")
            Generator.Write("	public partial class ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("ListPrint : System.Web.UI.Page")
            Generator.WriteLine("	{")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Public constructor")
            Generator.WriteLine("		/// </summary>")
            Generator.Write("		public ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("ListPrint()")
            Generator.WriteLine("		{")
            Generator.WriteLine("")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		#region Page setup code")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Page load event handler")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
            Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
            Generator.WriteLine("		protected void Page_Load(object sender, EventArgs e)")
            Generator.WriteLine("		{")
            Generator.WriteLine("")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion Page setup code")
            Generator.WriteLine("	}")
        Else 'base table
            Generator.WriteLine("	/// <summary>")
            Generator.WriteLine("	/// Initialize the class for WebForm (inherits the System.Web.UI.Page object)")
            Generator.WriteLine("	/// </summary>")
            Generator.Write("	public partial class ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("ListPrint : System.Web.UI.Page")
            Generator.WriteLine("	{")
            Generator.WriteLine("		#region Control and page-level declarations")
            ' These declarations give the generated class typed fields for every control the later
            ' code touches: the two hidden text boxes that carry sort order and filter, the header
            ' literal, error and no-results labels, the grid container and the DataGrid itself.
            If UseWebApp Then
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// _txtSortOrder control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.WebControls.TextBox _txtSortOrder;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// _txtWhereClause control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.WebControls.TextBox _txtWhereClause;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// GridCount control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.HtmlControls.HtmlInputHidden GridCount;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// ShowHideMode control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.HtmlControls.HtmlInputHidden ShowHideMode;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// PageGroupTabs1 control.")
                Generator.WriteLine("        /// </summary>")
                Generator.Write("        protected global::")
                Generator.Write(Generator.Parameters("NameSpace"))
                Generator.WriteLine(".PageGroupTabs PageGroupTabs1;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// litHeader control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.WebControls.Literal litHeader;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// lblSystemError control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label lblSystemError;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// lblNoResults control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label lblNoResults;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// GridContainer control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.HtmlControls.HtmlGenericControl GridContainer;")
                Generator.WriteLine("        ")
                Generator.WriteLine("        /// <summary>")
                Generator.WriteLine("        /// grid control.")
                Generator.WriteLine("        /// </summary>")
                Generator.WriteLine("        protected global::System.Web.UI.WebControls.DataGrid grid;")
            End If 'UseWebApp
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// page level variable to hold dataset")
            Generator.WriteLine("		/// </summary>")
            ' The DataSet lives in a page field, and a page object is created per request, so it
            ' starts null on every request; BindGrid treats null as the signal to call
            ' LoadGridData, which means each paging or sorting postback reloads the data.
            Generator.WriteLine("		private DataSet gridDataSet=null;")
            If UseDBMetaData Then
                Generator.WriteLine("		/// <summary>")
                Generator.WriteLine("		/// Page level CatMetaData object")
                Generator.WriteLine("		/// </summary>")
                ' The metadata object is keyed by the table's full name, escaped for a C# string
                ' literal, and is used later by SetupGridViewState, ApplyMetaData, the role checks
                ' and the display formatting.
                Generator.Write("		private CATMetaData PageMetaData = new CATMetaData(""")
                Generator.Write(Generator.EscapedCS(Generator.Table.FullTableName))
                Generator.WriteLine(""");")
            End If
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// User Has Valid Edit Role flag")
            Generator.WriteLine("		/// </summary>")
            ' Set at the start of Page_Load from CheckUserRoles("EditRoles"); it starts false so
            ' that the page denies until the check has run.
            Generator.WriteLine("		private bool UserHasValidEditRole = false;")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// User Has Valid View Role flag")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		private bool UserHasValidViewRole = false;")
            Generator.WriteLine("		#endregion Control and page-level declarations")
            Generator.WriteLine("")
            Generator.WriteLine("		#region Page setup code")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Page load event handler")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
            Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
            Generator.WriteLine("		protected void Page_Load(object sender, EventArgs e)")
            Generator.WriteLine("		{")
            ' Every CodePreservationRegion call writes a region with a distinct name at a fixed
            ' point in the output, for example PageLoadStart here, so each insertion point in the
            ' generated methods can be told apart.
            Generator.Write(Generator.CodePreservationRegion("PageLoadStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			// Check the User has Valid Roles for this Page")
            ' CheckUserRoles returns true when no roles are configured, when the page is not
            ' marked secured, or when the user is in one of the listed roles; both results are
            ' needed because access is granted if either edit or view rights hold.
            Generator.WriteLine("			UserHasValidEditRole = CheckUserRoles(""EditRoles"");")
            Generator.WriteLine("			UserHasValidViewRole = CheckUserRoles(""ViewRoles"");")
            ' The redirect happens only when both checks fail, so a user with view rights but no
            ' edit rights still sees the listing.
            Generator.WriteLine("			if (!UserHasValidEditRole && !UserHasValidViewRole)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Response.Redirect(""~/NotAuthorized.aspx"");")
            Generator.WriteLine("			}")
            Generator.WriteLine("			// Check the User is logged on if the page is secured")
            Generator.WriteLine("			bool IsEditPageSecured = CheckIsPageSecured(""EditRoles"");")
            Generator.WriteLine("			bool IsViewPageSecured = CheckIsPageSecured(""ViewRoles"");")
            ' The logged-on test applies only when both the EditRoles and ViewRoles strings begin
            ' with TRUE; a membership user that is missing or not online is then sent to
            ' NotAuthorized.aspx.
            Generator.WriteLine("			if (IsEditPageSecured && IsViewPageSecured)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				MembershipUser CurrentUser = Membership.GetUser();")
            Generator.WriteLine("				if (CurrentUser == null || !CurrentUser.IsOnline)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					Response.Redirect(""~/NotAuthorized.aspx"");")
            Generator.WriteLine("				}")
            Generator.WriteLine("			}")
            Generator.Write(Generator.CodePreservationRegion("PageLoadAfterAuthenticate"))
            Generator.WriteLine("")
            ' Clearing the label at the start of each request stops messages from an earlier
            ' request, which a Label keeps in view state, from piling up with new ones appended by
            ' BindGrid and the grid handlers.
            Generator.WriteLine("			lblSystemError.Text = """";")
            ' Only emitted when some column's ListLoadState names a LoadStateFrom source, as
            ' decided by ListRequiresStateEngine.
            If RequiresStateEngine Then
                Generator.WriteLine("			// Get the State Engine Object")
                Generator.WriteLine("			StateEngine objStateEngine = Settings.SessionStateEngine;")
            End If
            ' Everything inside this block runs on the first request only; later requests reach
            ' BindGrid through the paging and sorting handlers instead.
            Generator.WriteLine("			if (!IsPostBack)")
            Generator.WriteLine("			{")
            Generator.Write(Generator.CodePreservationRegion("PageLoadFirstTimeStart"))
            Generator.WriteLine("")
            Generator.WriteLine("				//")
            Generator.WriteLine("				// Will be true on initial page load")
            Generator.WriteLine("				//")
            ' The XML-escaped menu text is written between C# quotes as the initial tab caption,
            ' which ApplyMetaData may overwrite and the h3 header below then copies.
            Generator.Write("				PageGroupTabs1.TabText = """)
            Generator.Write(EscapedMenuText)
            Generator.WriteLine(""";")
            ' The PG query value, when present and non-empty, sets the tab group name; an absent
            ' or empty value leaves the control's default.
            Generator.WriteLine("				if (Request[""PG""] != null && Request[""PG""].ToString().Length != 0)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					PageGroupTabs1.GroupName = Request[""PG""].ToString();")
            Generator.WriteLine("				}")
            ' A WhereClause query value is copied into the hidden _txtWhereClause box on first
            ' load; the text box keeps it across postbacks, and LoadGridData reads it as the
            ' filter every time it loads data.
            Generator.WriteLine("				if (Request[""WhereClause""] != null && Request[""WhereClause""].ToString().Length != 0)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					_txtWhereClause.Text = Request[""WhereClause""].ToString();")
            Generator.WriteLine("				}")
            Generator.WriteLine("				string SortField = """";")
            Generator.WriteLine("				string SortDirection = """";")
            Generator.WriteLine("				if (Request[""SF""] != null && Request[""SF""].ToString().Length != 0)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					SortField = Request[""SF""].ToString();")
            Generator.WriteLine("				}")
            Generator.WriteLine("				if (Request[""SD""] != null && Request[""SD""].ToString().Length != 0)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					SortDirection = Request[""SD""].ToString();")
            Generator.WriteLine("				}")
            Generator.WriteLine("				_txtSortOrder.Text = """";")
            ' SF and SD combine into one sort expression: SF=Name with SD=DESC gives Name DESC,
            ' SF=Name alone gives Name, and SD without SF is ignored, leaving _txtSortOrder empty
            ' so BindGrid falls back to the view-state sort.
            Generator.WriteLine("				if (SortField.Length != 0)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					_txtSortOrder.Text = SortField;")
            Generator.WriteLine("					if (SortDirection.Length != 0)")
            Generator.WriteLine("					{")
            Generator.WriteLine("						_txtSortOrder.Text += "" "" + SortDirection;")
            Generator.WriteLine("					}")
            Generator.WriteLine("				}")
            ' ApplyMetaData runs before the header is built because it may replace
            ' PageGroupTabs1.TabText with the metadata Description, and the h3 header below copies
            ' whatever TabText holds at that point.
            If UseDBMetaData Then
                Generator.Write(Generator.CodePreservationRegion("PageLoadBeforeApplyMetaData"))
                Generator.WriteLine("")
                Generator.WriteLine("				ApplyMetaData();")
                Generator.Write(Generator.CodePreservationRegion("PageLoadAfterApplyMetaData"))
                Generator.WriteLine("")
            End If
            Generator.WriteLine("")
            Generator.WriteLine("				// setup label")
            ' The print page shows the caption as a plain h3 heading and hides the tab control, so
            ' the tab text is only used as a source for the heading.
            Generator.WriteLine("				litHeader.Text = ""<h3>"" + PageGroupTabs1.TabText + ""</h3>"";")
            Generator.WriteLine("				litHeader.Visible = true;")
            Generator.WriteLine("				PageGroupTabs1.Visible = false;")
            Generator.WriteLine("")
            Generator.Write(Generator.CodePreservationRegion("PageLoadBeforeGridViewStateSetup"))
            Generator.WriteLine("")
            Generator.WriteLine("				// set up viewstate for single grid")
            ' SetupGridViewState must run before BindGrid, because BindGrid calls ToString on
            ' ViewState[grid.ID + "SortField"] before its try block and so depends on that key
            ' having been written.
            Generator.WriteLine("				SetupGridViewState(grid);")
            Generator.WriteLine("")
            Generator.Write(Generator.CodePreservationRegion("PageLoadBeforeBindGrid"))
            Generator.WriteLine("")
            Generator.WriteLine("				// bind to grid")
            Generator.WriteLine("				BindGrid();")
            Generator.WriteLine("			}")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion Page setup code				")
            Generator.WriteLine("		")
            Generator.WriteLine("		#region Web Form Designer generated code")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// OnInit Event Handler for the Page")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
            ' InitializeComponent is called before base.OnInit so that the grid and Load handlers
            ' are attached before the page's own initialisation continues.
            Generator.WriteLine("		protected override void OnInit(EventArgs e)")
            Generator.WriteLine("		{")
            Generator.WriteLine("			//")
            Generator.WriteLine("			// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
            Generator.WriteLine("			//")
            Generator.WriteLine("			InitializeComponent();")
            Generator.WriteLine("			base.OnInit(e);")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Required method for Designer support - ")
            Generator.WriteLine("		/// Defines all events that run during execution of the page")
            Generator.WriteLine("		/// </summary>    ")
            Generator.WriteLine("		protected void InitializeComponent()")
            Generator.WriteLine("		{		")
            ' Five grid events and the page Load event are wired here; Page_Load is attached
            ' through this.Load, so it runs through this subscription.
            Generator.WriteLine("			this.grid.PageIndexChanged += new System.Web.UI.WebControls.DataGridPageChangedEventHandler (this.grid_PageIndexChanged);")
            Generator.WriteLine("			this.grid.SortCommand += new System.Web.UI.WebControls.DataGridSortCommandEventHandler (this.grid_SortCommand);")
            Generator.WriteLine("			this.grid.ItemCreated += new System.Web.UI.WebControls.DataGridItemEventHandler(this.grid_ItemCreated);")
            Generator.WriteLine("			this.grid.ItemDataBound += new System.Web.UI.WebControls.DataGridItemEventHandler(this.grid_ItemDataBound);")
            Generator.WriteLine("			this.grid.PreRender += new System.EventHandler(this.grid_PreRender);")
            Generator.WriteLine("			this.Load += new System.EventHandler (this.Page_Load);")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion Web Form Designer generated code")
            Generator.WriteLine("		")
            Generator.WriteLine("		#region Grid related support code")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Binds the data to the grid. If data not present within grid variable then LoadGridData gets invoked")
            Generator.WriteLine("		/// </summary>")
            ' Applies the current sort to the DataSet's default view, binds it to the grid in
            ' pages of fifty rows and switches between the grid and the no-results label; data is
            ' loaded on demand through LoadGridData.
            Generator.WriteLine("		protected void BindGrid() ")
            Generator.WriteLine("		{			")
            Generator.Write(Generator.CodePreservationRegion("BindGridStart"))
            Generator.WriteLine("")
            ' SortField is the column chosen by SetupGridViewState or by a later sort command; an
            ' empty string means no view-state sort is applied.
            Generator.WriteLine("			string SortField = ViewState[grid.ID + ""SortField""].ToString();")
            Generator.WriteLine("")
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            ' On the first call of a request the DataSet is null, so LoadGridData fills it and
            ' BindGrid calls itself once; the second call finds a DataSet and takes the else
            ' branch, and the return stops the outer call from running on.
            Generator.WriteLine("				if (gridDataSet == null)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					LoadGridData();				")
            Generator.WriteLine("					// re-enter this routine")
            Generator.WriteLine("					BindGrid();")
            Generator.WriteLine("					return;")
            Generator.WriteLine("					//routine exits normally at this point")
            Generator.WriteLine("				}")
            Generator.WriteLine("				else")
            Generator.WriteLine("				{")
            Generator.WriteLine("					// apply the sorting if applicable")
            Generator.WriteLine("					if (SortField.Length != 0)")
            Generator.WriteLine("					{")
            ' The direction is looked up under a key built from the grid ID, the field and
            ' SortDirection: with grid ID grid and field Name it reads
            ' ViewState["gridNameSortDirection"], giving for instance Name ASC.
            Generator.WriteLine("						gridDataSet.Tables[0].DefaultView.Sort = SortField + "" "" + ViewState[grid.ID + SortField + ""SortDirection""];")
            Generator.WriteLine("					}")
            Generator.WriteLine("					// Use passed in Sort Field and Direction if available")
            ' A sort passed in the query string, held in _txtSortOrder, is applied after the
            ' view-state sort and so overrides it: City DESC there wins over Name ASC from view
            ' state.
            Generator.WriteLine("					if (_txtSortOrder.Text.Length != 0)")
            Generator.WriteLine("					{")
            Generator.WriteLine("						gridDataSet.Tables[0].DefaultView.Sort = _txtSortOrder.Text;")
            Generator.WriteLine("					}")
            Generator.Write(Generator.CodePreservationRegion("BindGridAfterSort"))
            Generator.WriteLine("")
            Generator.WriteLine("")
            ' With zero rows the grid is not bound at all; only the container is hidden and the
            ' no-results label shown.
            Generator.WriteLine("					if(gridDataSet.Tables[0].Rows.Count != 0)")
            Generator.WriteLine("					{")
            Generator.WriteLine("						// specify the datasource")
            Generator.WriteLine("						grid.DataSource = gridDataSet.Tables[0].DefaultView;")
            Generator.WriteLine("")
            Generator.WriteLine("						// get count so that it can be used within datagrid prerender routine")
            ' The row count is stored as a string in view state under grid ID plus GridCount so
            ' that grid_PreRender can show it through GridUI.DisplayRecordCount.
            Generator.WriteLine("						ViewState[grid.ID + ""GridCount""] = gridDataSet.Tables[0].Rows.Count.ToString();")
            Generator.WriteLine("")
            Generator.WriteLine("						// set grid page size")
            ' Fifty rows per page is set on every bind, so a page index that was valid for a
            ' larger data set may point past the end after data changes.
            Generator.WriteLine("						grid.PageSize = 50;")
            Generator.WriteLine("")
            Generator.WriteLine("						// bind the data")
            ' If binding throws, for example because CurrentPageIndex is past the last page of the
            ' freshly loaded data, the grid is reset to the first page and bound once more; an
            ' error on that second bind reaches the outer catch.
            Generator.WriteLine("						try")
            Generator.WriteLine("						{")
            Generator.WriteLine("							grid.DataBind();")
            Generator.WriteLine("						}")
            Generator.WriteLine("						catch")
            Generator.WriteLine("						{")
            Generator.WriteLine("							// Force Back to the first page")
            Generator.WriteLine("							grid.CurrentPageIndex = 0;")
            Generator.WriteLine("							grid.DataBind();")
            Generator.WriteLine("						}")
            Generator.WriteLine("")
            Generator.WriteLine("						lblNoResults.Visible = false;")
            Generator.WriteLine("						GridContainer.Visible = true;")
            Generator.WriteLine("					}")
            Generator.WriteLine("					else")
            Generator.WriteLine("					{")
            Generator.WriteLine("						// If there is no data to display hide the grid and display the no records label:")
            Generator.WriteLine("						lblNoResults.Visible = true;")
            Generator.WriteLine("						GridContainer.Visible = false;")
            Generator.WriteLine("					}")
            Generator.WriteLine("				}")
            Generator.Write(Generator.CodePreservationRegion("BindGridEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("			}")
            ' Any exception in loading, sorting or binding is appended as its message to
            ' lblSystemError rather than propagated, so the page still renders.
            Generator.WriteLine("			catch (Exception ex)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				lblSystemError.Text += ex.Message.ToString();")
            Generator.WriteLine("			}")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Loads the Display fields from the Database using the specified field name to sort by (OVERLOADED)")
            Generator.WriteLine("		/// </summary>")
            ' Builds the filter text and fills gridDataSet through the table's business class; it
            ' is reached from BindGrid whenever gridDataSet is null.
            Generator.WriteLine("		protected void LoadGridData()")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("LoadGridDataStart"))
            Generator.WriteLine("")
            Generator.WriteLine("")
            Generator.WriteLine("			// Create a WHERE clause:")
            Generator.WriteLine("			System.Text.StringBuilder strWhere = new System.Text.StringBuilder();")
            Generator.WriteLine("			strWhere.Append("""");")
            Generator.WriteLine("")
            ' The filter is the _txtWhereClause text passed on unchanged; whitespace-only text is
            ' treated as no filter and leaves the builder empty.
            Generator.WriteLine("			if(_txtWhereClause.Text.Trim().Length != 0) ")
            Generator.WriteLine("			{")
            Generator.WriteLine("				strWhere.Append(_txtWhereClause.Text);")
            Generator.WriteLine("			}")
            Generator.WriteLine("")
            Generator.Write(Generator.CodePreservationRegion("LoadGridDataAfterWhereClause"))
            Generator.WriteLine("")
            Generator.Write(Generator.CodePreservationRegion("LoadGridDataBeforeDataSetLoad"))
            Generator.WriteLine("")
            Generator.WriteLine("			// Fill a DataSet using the Business Layer:")
            ' The call is written fully qualified from the namespace, business-layer namespace and
            ' table name, for example MyApp.BL.CustomerBusiness.LoadAllDataSet, with the fixed
            ' connection name ConnectionString.
            Generator.Write("			gridDataSet = ")
            Generator.Write(Generator.Parameters("NameSpace"))
            Generator.Write(".")
            Generator.Write(Generator.Parameters("BLNamespace"))
            Generator.Write(".")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.LoadAllDataSet(""ConnectionString"", strWhere.ToString());")
            Generator.Write(Generator.CodePreservationRegion("LoadGridDataEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Sets up all required ViewState key/value pairs")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""gridName"">The grid that requires to setup viewstate on</param>")
            ' Writes the per-column sort-direction keys and the default sort field into view state
            ' for the given grid; BindGrid and GridUI.SortGrid rely on these keys.
            Generator.WriteLine("		protected void SetupGridViewState(System.Web.UI.WebControls.DataGrid gridName)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("SetupGridViewStateStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			// set up direction viewstate for grid columns")
            Dim DefaultSortColumnName As String = ""
            Generator.WriteLine("		")
            ' One line is written per column in schema order; the loop also records the first grid
            ' column as the fallback default sort column.
            For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns
                Dim FKSchemaName As String = Generator.EscapedXML(objColumn.ColumnName)
                Dim FKColumnText As String = Generator.EscapedXML(objColumn.FindCustomParamWithDefault("Description", objColumn.ColumnName))
                Dim ListGrid As Boolean = objColumn.FindCustomParamBooleanWithDefault("ListGrid", True)
                Dim ListDefaultSortDirection As String = objColumn.FindCustomParamWithDefault("ListDefaultSortDirection", "ASC")

                ' In metadata mode every column gets a live direction entry, because whether it is
                ' shown is decided at run time by ApplyMetaData rather than by the ListGrid custom
                ' parameter.
                If UseDBMetaData Then
                    ListGrid = True
                End If
                If ListGrid Then
                    ' The metadata lookup uses the column name as the item key and ASC as the
                    ' default, so a column with no ListDefaultSortDirection attribute sorts
                    ' ascending.
                    If UseDBMetaData Then
                        Generator.Write("			ViewState[gridName.ID + """)
                        Generator.Write(objColumn.ColumnNameEscapedCS)
                        Generator.Write("SortDirection""] = PageMetaData.GetItemAttribute(""ListDefaultSortDirection"", """)
                        Generator.Write(Generator.EscapedCS(objColumn.ColumnName))
                        Generator.WriteLine(""", ""ASC"");")
                    Else
                        ' Static mode bakes the column's ListDefaultSortDirection, ASC when unset,
                        ' into a literal: for column Name it writes ViewState[gridName.ID +
                        ' "NameSortDirection"] = "ASC".
                        Generator.Write("			ViewState[gridName.ID + """)
                        Generator.Write(objColumn.ColumnNameEscapedCS)
                        Generator.Write("SortDirection""] = """)
                        Generator.Write(ListDefaultSortDirection)
                        Generator.WriteLine(""";")
                    End If
                    ' Only the first column that is shown in the grid becomes the fallback; if no
                    ' column is shown and no ListDefaultSortColumn is set, the default sort field
                    ' stays empty and BindGrid applies no view-state sort.
                    If DefaultSortColumnName = "" Then
                        DefaultSortColumnName = objColumn.ColumnNameEscapedCS
                    End If
                Else
                    ' Columns hidden from the grid still get their line, but written as a C#
                    ' comment, so the key is easy to enable if the column is later added to the
                    ' grid.
                    Generator.Write("			//ViewState[gridName.ID + """)
                    Generator.Write(objColumn.ColumnNameEscapedCS)
                    Generator.Write("SortDirection""] = """)
                    Generator.Write(ListDefaultSortDirection)
                    Generator.WriteLine("""; // if you decide to add this column to your grid then you should uncomment this line")
                End If
            Next
            ' The table-level setting replaces the first-column fallback unless it is empty or
            ' *first in any letter case; for example ListDefaultSortColumn=City makes City the
            ' default even when Name is the first grid column.
            If ListDefaultSortColumn.Length <> 0 AndAlso ListDefaultSortColumn.ToLower() <> "*first" Then
                DefaultSortColumnName = ListDefaultSortColumn
            End If
            ' In metadata mode the default is resolved at run time instead: *first and *last,
            ' compared in lower case, are replaced by the first or last column name from the
            ' metadata, and anything else is used as given.
            If UseDBMetaData Then
                Generator.WriteLine("			// get the default sort column from metadata")
                Generator.WriteLine("			string ListDefaultSortColumn = PageMetaData.GetObjectAttribute(""ListDefaultSortColumn"", ""*First"");")
                Generator.WriteLine("			if (ListDefaultSortColumn.ToLower() == ""*first"")")
                Generator.WriteLine("			{")
                Generator.WriteLine("				ListDefaultSortColumn = PageMetaData.GetFirstColumnName();")
                Generator.WriteLine("			}")
                Generator.WriteLine("			if (ListDefaultSortColumn.ToLower() == ""*last"")")
                Generator.WriteLine("			{")
                Generator.WriteLine("				ListDefaultSortColumn = PageMetaData.GetLastColumnName();")
                Generator.WriteLine("			}")
                Generator.WriteLine("			ViewState[gridName.ID + ""SortField""] = ListDefaultSortColumn;")
            Else
                ' Static mode writes the chosen column both in a C# comment and as the SortField
                ' literal.
                Generator.Write("			// make ")
                Generator.Write(DefaultSortColumnName)
                Generator.WriteLine(" the default sort column")
                Generator.Write("			ViewState[gridName.ID + ""SortField""] = """)
                Generator.Write(DefaultSortColumnName)
                Generator.WriteLine(""";")
            End If
            Generator.Write(Generator.CodePreservationRegion("SetupGridViewStateEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion Grid related support code")
            Generator.WriteLine("")
            Generator.WriteLine("		#region Grid event code")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// PageIndexChanged Event Handler for the grid")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender""></param>")
            Generator.WriteLine("		/// <param name=""e""></param>")
            ' Paging only changes CurrentPageIndex and rebinds; since gridDataSet is null on this
            ' postback, BindGrid reloads the data before applying the new page.
            Generator.WriteLine("		protected void grid_PageIndexChanged (object sender, System.Web.UI.WebControls.DataGridPageChangedEventArgs e)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("grid_PageIndexChangedStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			// Set CurrentPageIndex to the page the user clicked:			")
            Generator.WriteLine("			grid.CurrentPageIndex = e.NewPageIndex;")
            Generator.WriteLine("")
            Generator.WriteLine("			// rebind grid")
            Generator.Write(Generator.CodePreservationRegion("grid_PageIndexChangedBeforeBind"))
            Generator.WriteLine("")
            Generator.WriteLine("			BindGrid();")
            Generator.Write(Generator.CodePreservationRegion("grid_PageIndexChangedEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("			")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// SortCommand Event Handler for the grid")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender""></param>")
            Generator.WriteLine("		/// <param name=""e""></param>")
            ' GridUI.SortGrid receives the grid, the page's ViewState bag that holds the keys
            ' written by SetupGridViewState, and the sort event; BindGrid then re-reads SortField
            ' and the matching SortDirection key.
            Generator.WriteLine("		protected void grid_SortCommand (object sender, System.Web.UI.WebControls.DataGridSortCommandEventArgs e)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("grid_SortCommandStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			// sort grid")
            Generator.WriteLine("			GridUI.SortGrid(grid, ViewState, e);")
            Generator.WriteLine("			")
            Generator.WriteLine("			// rebind grid")
            Generator.Write(Generator.CodePreservationRegion("grid_SortCommandBeforeBind"))
            Generator.WriteLine("")
            Generator.WriteLine("			BindGrid();")
            Generator.Write(Generator.CodePreservationRegion("grid_SortCommandEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("			")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Fires when an item in the results grid is created")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""sender"">The sender of the event</param>")
            Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
            ' Runs for every grid item as it is created; header tooltips and the record-count
            ' label are added here, and the count text is filled in later during PreRender.
            Generator.WriteLine("		private void grid_ItemCreated(object sender, System.Web.UI.WebControls.DataGridItemEventArgs e)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("grid_ItemCreatedStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			")
            Generator.WriteLine("			// set sort link tooltips")
            Generator.WriteLine("			GridUI.SetHeaderToolTip(grid, e);")
            Generator.WriteLine("			")
            Generator.WriteLine("			// add record count label to bottom of grid - gets set during prerender event")
            Generator.WriteLine("			GridUI.AddRecordCountLabel(grid, e);			")
            Generator.Write(Generator.CodePreservationRegion("grid_ItemCreatedEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Fires when grid is databound")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""source"">The sender of the event</param>")
            Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
            ' Adjusts the labels of each data row after binding; the body is assembled from
            ' several column loops below, all written inside a single switch case for ordinary and
            ' alternating items.
            Generator.WriteLine("		private void grid_ItemDataBound(object sender, System.Web.UI.WebControls.DataGridItemEventArgs e)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("grid_ItemDataBoundStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			// Get truncate limit from config")
            ' TruncateLimit comes from Settings and is shared by the lookup labels, through
            ' LabelBuilder.MaxLength, and by the text truncation step.
            Generator.WriteLine("			int TruncateLimit = Settings.TruncateLimit;")
            Generator.WriteLine("")
            Generator.WriteLine("			try")
            Generator.WriteLine("			{")
            Generator.WriteLine("				switch (e.Item.ItemType)")
            Generator.WriteLine("				{")
            Generator.WriteLine("					case ListItemType.Item:")
            Generator.WriteLine("					case ListItemType.AlternatingItem:")
            ' The cast to DataRowView holds because BindGrid binds the grid to the table's
            ' DefaultView, whose items are DataRowView objects.
            Generator.WriteLine("						DataRow thisRow = ((DataRowView)e.Item.DataItem).Row;		")

            ' Check to see if any columns will need their contents translated:
            Dim ControlTypeCount As Integer = 0
            ' This first pass only counts columns whose ControlType is DropDown, Popup or
            ' TreePopup, regardless of ListGrid, to decide whether the lookup and formatting block
            ' below is written at all.
            For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns

                Dim ColumnDisplayType As String = objColumn.FindCustomParam("ColumnDisplayType")
                Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                'For custom templates, don't allow the fixed list or decimal numeric text box controls to process their underlying data
                If ControlType = "DropDown" Or ControlType = "Popup" Or ControlType = "TreePopup" Then
                    ' Do not truncate if it is a dropdown, popup or treepopup, assume that it will be an ID that will be 
                    ' translated into another display value
                    ControlTypeCount = ControlTypeCount + 1
                End If
            Next

            Generator.WriteLine("						")
            ' Because both the lookup labels and the display formatting branch sit inside this
            ' check, a table without any DropDown, Popup or TreePopup column gets neither.
            If ControlTypeCount > 0 Then
                Generator.WriteLine("						// handle labels that are linked to foreign tables within current row")
                ' Each column's ColumnDisplayType custom parameter is read as XML, and its
                ' ControlType, lookup table, lookup columns and parameter filter elements decide
                ' what the row code does for that column.
                For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns

                    Dim ColumnDisplayType As String = objColumn.FindCustomParam("ColumnDisplayType")
                    Dim ColumnText As String = Generator.EscapedCS(objColumn.FindCustomParamWithDefault("Description", objColumn.ColumnName))
                    Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                    Dim LookupConnectionDefault As String = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
                    Dim FixedList As String = Generator.GetXMLElement(ColumnDisplayType, "FixedList")
                    Dim LookupTable As String = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
                    Dim LookupColumn As String = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
                    Dim DateControl As String = Generator.GetXMLElement(ColumnDisplayType, "DateControl")
                    Dim LookupValue As String = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")
                    Dim LookupValue2 As String = Generator.GetXMLElement(ColumnDisplayType, "LookupValue2")
                    Dim ParameterColumn As String = Generator.GetXMLElement(ColumnDisplayType, "ParameterColumn")
                    Dim ParameterCondition As String = Generator.GetXMLElement(ColumnDisplayType, "ParameterCondition")
                    Dim ListGrid As Boolean = objColumn.FindCustomParamBooleanWithDefault("ListGrid", True)
                    ' As in SetupGridViewState, metadata mode treats every column as a grid
                    ' column, so code is emitted for all of them.
                    If UseDBMetaData Then
                        ListGrid = True
                    End If

                    Dim DisplayFormat As String = objColumn.FindCustomParam("DisplayFormat")
                    If ListGrid Then


                        ' Lookup-backed columns, except fixed-list dropdowns, get a LabelBuilder
                        ' that replaces the stored key in label lblr plus the column name with
                        ' text read from the lookup table.
                        If (ControlType = "DropDown" And FixedList <> "True") Or ControlType = "Popup" Or ControlType = "TreePopup" Then
                            Generator.WriteLine("						// populate label control from related table							")
                            ' The generated code checks that a control named lblr plus the
                            ' PascalCase column name exists and is a Label before casting, so a
                            ' grid template without that label simply skips the column.
                            Generator.Write("						if (e.Item.FindControl(""lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(""") != null && e.Item.FindControl(""lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine(""") is Label)")
                            Generator.WriteLine("						{")
                            Generator.Write("							System.Web.UI.WebControls.Label lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write("= ((Label) e.Item.FindControl(""lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine("""));")
                            Generator.Write("							// set up ")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine(" labelbuilder")
                            Generator.Write("							LabelBuilder lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine("= new LabelBuilder();")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(".LabelControl = lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine("; ")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(".ConnectionName = """)
                            ' The connection name is the LookupConnectionDefault element followed
                            ' by ConnectionString, so an element value of Main gives
                            ' MainConnectionString and an empty element gives plain
                            ' ConnectionString.
                            Generator.Write(LookupConnectionDefault)
                            Generator.WriteLine("ConnectionString""; ")
                            ' OleDb is chosen only when the ADO.NET client parameter is exactly
                            ' OleDb; every other client value writes SqlClient.
                            If Generator.Parameters("ADONETDatabaseClient") = "OleDb" Then
                                Generator.Write("							lb")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.WriteLine(".ConnectType = ""OleDb""; ")
                            Else
                                Generator.Write("							lb")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.WriteLine(".ConnectType = ""SqlClient""; ")
                            End If
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            ' The square-bracket delimiters are written as fixed values for every
                            ' LabelBuilder.
                            Generator.WriteLine(".DelimiterStartChar = ""[""; ")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine(".DelimiterEndChar = ""]""; ")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(".SchemaName = """)
                            ' The LookupTable element is split at its first period, so dbo.Country
                            ' gives schema dbo and table Country, and an unqualified Country gives
                            ' an empty schema.
                            Generator.Write(GetSchemaName(LookupTable))
                            Generator.WriteLine(""";  ")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(".TableName = """)
                            Generator.Write(GetTableName(LookupTable))
                            Generator.WriteLine(""";  ")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            ' The first display column is always added; a second is added only
                            ' when LookupValue2 is non-empty, for example LookupValue Name and
                            ' LookupValue2 Code give two text columns.
                            Generator.Write(".TextColumns.Add(""")
                            Generator.Write(LookupValue)
                            Generator.WriteLine(""");")
                            If LookupValue2 <> "" Then
                                Generator.Write("							lb")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write(".TextColumns.Add(""")
                                Generator.Write(LookupValue2)
                                Generator.WriteLine(""");")
                            End If
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(".ValueColumn = """)
                            Generator.Write(LookupColumn)
                            Generator.WriteLine("""; ")
                            ' A single-quote delimiter is set for non-numeric columns and for date
                            ' picker columns, so the looked-up key value is written quoted;
                            ' numeric keys are left unquoted.
                            If Not objColumn.IsNumeric Or objColumn.DefaultControlType = "DatePicker" Then
                                Generator.Write("							lb")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.WriteLine(".SelectedValueDelimiter = ""'"";")
                            End If
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            ' The selected value is the row's raw value for this column as a
                            ' string, which LabelBuilder matches against ValueColumn in the lookup
                            ' table.
                            Generator.Write(".SelectedValue = thisRow[""")
                            Generator.Write(objColumn.ColumnNameEscapedCS)
                            Generator.WriteLine("""].ToString();")
                            ' With ParameterColumn Active and ParameterCondition = 1 the filter
                            ' literal becomes Active = 1; without a ParameterColumn no filter is
                            ' written.
                            If ParameterColumn <> "" Then
                                Generator.Write("							lb")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write(".Filter = """)
                                Generator.Write(ParameterColumn)
                                Generator.Write(" ")
                                Generator.Write(ParameterCondition)
                                Generator.WriteLine("""; ")
                            End If
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine(".MaxLength = TruncateLimit; ")
                            Generator.Write("							lb")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine(".Populate();				")
                            Generator.WriteLine("						}														")
                        ElseIf DisplayFormat <> "N/A" And DisplayFormat <> "" Or UseDBMetaData Then
                            Generator.WriteLine("							// format values appropriately")
                            Generator.Write("							if (e.Item.FindControl(""lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(""") != null && e.Item.FindControl(""lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine(""") is Label)")
                            Generator.WriteLine("							{")
                            Generator.Write("								System.Web.UI.WebControls.Label lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.Write(" = ((Label) e.Item.FindControl(""lblr")
                            Generator.Write(objColumn.PascalCaseName)
                            Generator.WriteLine("""));")
                            ' In metadata mode the format string is read at run time from the
                            ' DisplayFormat item attribute, keyed by the PascalCase column name,
                            ' with the schema's DisplayFormat as the default.
                            If UseDBMetaData Then
                                ' For date picker columns a DBNull value becomes empty text, and
                                ' only non-null values are cast to DateTime before formatting, so
                                ' the cast is never applied to DBNull.
                                If objColumn.DefaultControlType = "DatePicker" Then
                                    Generator.Write("								if (thisRow[""")
                                    Generator.Write(objColumn.ColumnNameEscapedCS)
                                    Generator.WriteLine("""] == DBNull.Value)")
                                    Generator.WriteLine("								{")
                                    Generator.Write("									lblr")
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.WriteLine(".Text = """";")
                                    Generator.WriteLine("								}")
                                    Generator.WriteLine("								else")
                                    Generator.WriteLine("								{")
                                    Generator.Write("									lblr")
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.Write(".Text = StringHandling.FormatString(PageMetaData.GetItemAttribute(""DisplayFormat"", """)
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.Write(""",""")
                                    Generator.Write(DisplayFormat)
                                    Generator.Write("""), (DateTime)thisRow[""")
                                    Generator.Write(objColumn.ColumnNameEscapedCS)
                                    Generator.WriteLine("""]);")
                                    Generator.WriteLine("								}")
                                Else
                                    Generator.Write("								lblr")
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.Write(".Text = StringHandling.FormatString(PageMetaData.GetItemAttribute(""DisplayFormat"", """)
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.Write(""",""")
                                    Generator.Write(DisplayFormat)
                                    Generator.Write("""), thisRow[""")
                                    Generator.Write(objColumn.ColumnNameEscapedCS)
                                    Generator.WriteLine("""].ToString());")
                                End If
                            Else
                                If objColumn.DefaultControlType = "DatePicker" Then
                                    Generator.Write("								if (thisRow[""")
                                    Generator.Write(objColumn.ColumnNameEscapedCS)
                                    Generator.WriteLine("""] == DBNull.Value)")
                                    Generator.WriteLine("								{")
                                    Generator.Write("									lblr")
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.WriteLine(".Text = """";")
                                    Generator.WriteLine("								}")
                                    Generator.WriteLine("								else")
                                    Generator.WriteLine("								{")
                                    Generator.Write("									lblr")
                                    Generator.Write(objColumn.PascalCaseName)
                                    ' Static mode writes the schema's DisplayFormat as a literal
                                    ' format string passed to StringHandling.FormatString with the
                                    ' DateTime value.
                                    Generator.Write(".Text = StringHandling.FormatString(""")
                                    Generator.Write(DisplayFormat)
                                    Generator.Write(""", (DateTime)thisRow[""")
                                    Generator.Write(objColumn.ColumnNameEscapedCS)
                                    Generator.WriteLine("""]);")
                                    Generator.WriteLine("								}")
                                Else
                                    Generator.Write("								lblr")
                                    Generator.Write(objColumn.PascalCaseName)
                                    Generator.Write(".Text = StringHandling.FormatString(""")
                                    Generator.Write(DisplayFormat)
                                    Generator.Write(""", thisRow[""")
                                    Generator.Write(objColumn.ColumnNameEscapedCS)
                                    Generator.WriteLine("""].ToString());")
                                End If
                            End If
                            Generator.WriteLine("							}							")
                        End If
                    End If
                Next
            End If

            ' A second pass writes truncation code for text-like grid columns; it runs
            ' independently of the lookup count, so it applies even to tables with no lookup
            ' columns.
            For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns

                Dim ColumnDisplayType As String = objColumn.FindCustomParam("ColumnDisplayType")
                Dim ColumnText As String = Generator.EscapedCS(objColumn.FindCustomParamWithDefault("Description", objColumn.ColumnName))
                Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                Dim LookupConnectionDefault As String = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
                Dim LookupTable As String = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
                Dim LookupColumn As String = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
                Dim DateControl As String = Generator.GetXMLElement(ColumnDisplayType, "DateControl")
                Dim LookupValue As String = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")

                Dim ListGrid As Boolean = objColumn.FindCustomParamBooleanWithDefault("ListGrid", True)

                If UseDBMetaData Then
                    ListGrid = True
                End If

                'For custom templates, don't allow the fixed list or decimal numeric text box controls to process their underlying data
                If ListGrid Then
                    ' The data type is upper-cased and searched for TEXT or CHAR at a position
                    ' after the first character, so a type such as nvarchar, with CHAR at index 4,
                    ' qualifies; DropDown and Popup columns are excluded here.
                    If ((objColumn.DataType.ToUpper.IndexOf("TEXT") > 0) Or (objColumn.DataType.ToUpper.IndexOf("CHAR") > 0)) And (ControlType <> "DropDown") And (ControlType <> "Popup") Then
                        Generator.WriteLine("							// truncate field if too long")
                        Generator.Write("							if (thisRow[""")
                        Generator.Write(objColumn.ColumnNameEscapedCS)
                        ' Truncation runs only when the row value is longer than TruncateLimit;
                        ' shorter values keep whatever the label already shows.
                        Generator.WriteLine("""].ToString().Length > TruncateLimit)")
                        Generator.WriteLine("							{")
                        Generator.Write("								if (e.Item.FindControl(""lblr")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.Write(""") != null && e.Item.FindControl(""lblr")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.WriteLine(""") is Label)")
                        Generator.WriteLine("								{")
                        Generator.Write("									Label lbl")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.Write("= (Label)e.Item.FindControl(""lblr")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.WriteLine(""");")
                        ' UISupport.TruncateLabel is given the label, the full row value and the
                        ' limit.
                        Generator.Write("									UISupport.TruncateLabel(lbl")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.Write(", thisRow[""")
                        Generator.Write(objColumn.ColumnNameEscapedCS)
                        Generator.WriteLine("""].ToString(), TruncateLimit);")
                        Generator.WriteLine("								}")
                        Generator.WriteLine("							}												")
                    End If
                End If
            Next

            ' A third pass handles columns whose data type is exactly image, writing code that
            ' builds a query for that column's value and points an HtmlImage at a display page.
            For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns

                Dim ColumnDisplayType As String = objColumn.FindCustomParam("ColumnDisplayType")
                Dim ColumnText As String = Generator.EscapedCS(objColumn.FindCustomParamWithDefault("Description", objColumn.ColumnName))
                Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                Dim LookupConnectionDefault As String = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
                Dim LookupTable As String = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
                Dim LookupColumn As String = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
                Dim DateControl As String = Generator.GetXMLElement(ColumnDisplayType, "DateControl")
                Dim LookupValue As String = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")
                Dim ListGrid As Boolean = objColumn.FindCustomParamBooleanWithDefault("ListGrid", True)
                If UseDBMetaData Then
                    ListGrid = True
                End If
                If ListGrid Then
                    If objColumn.DataType = "image" Then
                        Generator.WriteLine("							// Display the Image")
                        Generator.Write("							string img")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.Write("SQL = ""Select ")
                        Generator.Write(objColumn.SqlEncodedColumnNameEscapedCS)
                        Generator.Write(" From ")
                        Generator.Write(Generator.Table.SqlEncodedFullTableNameEscapedCS)
                        Generator.WriteLine(""";")
                        ' The first condition is prefixed with WHERE and every later one with AND;
                        ' a table with no primary key columns gets a query with no WHERE clause at
                        ' all.
                        Dim WhereClause As String = ""
                        WhereClause = " WHERE "
                        For Each objPKColumn As SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
                            ' Checkbox keys are compared with the value passed through
                            ' StringHandling.EncodeSqlBoolean and quoted.
                            If objPKColumn.DefaultControlType = "checkbox" Then
                                Generator.Write("							img")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write("SQL += """)
                                Generator.Write(WhereClause)
                                Generator.Write(objPKColumn.SqlEncodedColumnNameEscapedCS)
                                Generator.Write(" = '"" + StringHandling.EncodeSqlBoolean(thisRow[""")
                                Generator.Write(objPKColumn.ColumnNameEscapedCS)
                                Generator.WriteLine("""].ToString()) + ""'"";")
                            ElseIf objPKColumn.DefaultControlType = "DatePicker" Then
                                Generator.Write("							img")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write("SQL += """)
                                Generator.Write(WhereClause)
                                Generator.Write(objPKColumn.SqlEncodedColumnNameEscapedCS)
                                ' A date key becomes a range over the whole day: the lower bound
                                ' is the row's date through MakeSqlServerDate, and the upper bound
                                ' is the date alone through MakeSqlServerDateOnly followed by
                                ' 23:59:59.999.
                                Generator.Write(" >= '"" + StringHandling.MakeSqlServerDate(thisRow[""")
                                Generator.Write(objPKColumn.ColumnNameEscapedCS)
                                Generator.WriteLine("""].ToString()) + ""'"";")
                                ' WhereClause is switched to AND before the upper bound, because
                                ' the date range writes two conditions for one key column.
                                WhereClause = " AND "
                                Generator.Write("							img")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write("SQL += """)
                                Generator.Write(WhereClause)
                                Generator.Write(objPKColumn.SqlEncodedColumnNameEscapedCS)
                                Generator.Write(" <= '"" + StringHandling.MakeSqlServerDateOnly(thisRow[""")
                                Generator.Write(objPKColumn.ColumnNameEscapedCS)
                                Generator.WriteLine("""].ToString()) + "" 23:59:59.999'"";")
                            ElseIf objPKColumn.IsNumeric Then
                                Generator.Write("							img")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write("SQL += """)
                                Generator.Write(WhereClause)
                                Generator.Write(objPKColumn.SqlEncodedColumnNameEscapedCS)
                                Generator.Write(" = "" + thisRow[""")
                                Generator.Write(objPKColumn.ColumnNameEscapedCS)
                                Generator.WriteLine("""].ToString();")
                            Else
                                Generator.Write("							img")
                                Generator.Write(objColumn.PascalCaseName)
                                Generator.Write("SQL += """)
                                Generator.Write(WhereClause)
                                Generator.Write(objPKColumn.SqlEncodedColumnNameEscapedCS)
                                Generator.Write(" = '"" + StringHandling.EncodeSql(thisRow[""")
                                Generator.Write(objPKColumn.ColumnNameEscapedCS)
                                Generator.WriteLine("""].ToString()) + ""'"";")
                            End If
                            ' After each key column the prefix becomes AND, so a composite key
                            ' such as OrderId and LineNo joins both conditions.
                            WhereClause = " AND "
                        Next
                        ' The generated code expects an HtmlImage named img plus the PascalCase
                        ' column name in the item; the query text is URL-encoded into the Command
                        ' parameter of CatDisplayImage.aspx.
                        Generator.Write("							HtmlImage img")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.Write("= (HtmlImage)e.Item.FindControl(""img")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.WriteLine(""");")
                        Generator.Write("							img")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.Write(".Src = ""../_inc/CatDisplayImage.aspx?Command="" + StringHandling.EncodeUrl(img")
                        Generator.Write(objColumn.PascalCaseName)
                        Generator.WriteLine("SQL);")
                    End If
                End If
            Next
            ' A single break closes the Item and AlternatingItem case after all column code, so
            ' header, footer and pager items skip the row processing entirely.
            Generator.WriteLine("				break;					")
            Generator.WriteLine("				}")
            Generator.Write(Generator.CodePreservationRegion("grid_ItemDataBoundEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("			}")
            ' Errors for a row are appended to lblSystemError with a newline, and binding
            ' continues with the following rows.
            Generator.WriteLine("			catch (Exception ex)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				lblSystemError.Text += ex.Message.ToString() + Environment.NewLine;")
            Generator.WriteLine("			}")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// fires before grid is rendered")
            Generator.WriteLine("		/// </summary>")
            ' Runs before the grid renders, after any binding in the request, and passes the grid,
            ' view state and event arguments to GridUI.DisplayRecordCount, which has the GridCount
            ' key written by BindGrid available.
            Generator.WriteLine("		private void grid_PreRender(object sender, System.EventArgs e)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("grid_PreRenderStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			// display record count within grid's pager row")
            Generator.WriteLine("			GridUI.DisplayRecordCount(grid, ViewState, e);")
            Generator.Write(Generator.CodePreservationRegion("grid_PreRenderEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("		}")
            Generator.WriteLine("		#endregion Grid event code")
            Generator.WriteLine("")
            Generator.WriteLine("		#region User Role Checking")
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Checks if the page is secured.")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		/// <param name=""AttributeName"">The Attribute Name.</param>")
            Generator.WriteLine("		/// <returns></returns>")
            ' Returns true only when the role string for the given attribute is non-empty and its
            ' first pipe-separated entry is TRUE in any letter case.
            Generator.WriteLine("		private bool CheckIsPageSecured(string AttributeName)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("CheckIsPageSecuredStart"))
            Generator.WriteLine("")
            Generator.WriteLine("			bool SecureThisPage = false;")
            ' In metadata mode roles come from the object's EditRoles or ViewRoles attribute;
            ' otherwise the table's custom parameter values are baked in as literals and any other
            ' attribute name yields an empty string.
            If UseDBMetaData Then
                Generator.WriteLine("			string SecurityRoles = PageMetaData.GetObjectAttribute(AttributeName, """");")
            Else
                Generator.WriteLine("			string SecurityRoles = """";")
                Generator.WriteLine("			if (AttributeName == ""EditRoles"")")
                Generator.WriteLine("			{")
                Generator.Write("				SecurityRoles = """)
                Generator.Write(Generator.Table.FindCustomParamWithDefault("EditRoles", ""))
                Generator.WriteLine(""";")
                Generator.WriteLine("			}")
                Generator.WriteLine("			if (AttributeName == ""ViewRoles"")")
                Generator.WriteLine("			{")
                Generator.Write("				SecurityRoles = """)
                Generator.Write(Generator.Table.FindCustomParamWithDefault("ViewRoles", ""))
                Generator.WriteLine(""";")
                Generator.WriteLine("			}")
            End If
            ' No roles configured means the page is not secured for this attribute.
            Generator.WriteLine("			if (SecurityRoles.Length == 0)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				return false;")
            Generator.WriteLine("			}")
            Generator.WriteLine("			char[] charSeparators = { '|' };")
            ' Empty entries are dropped by the split, so TRUE||Admin gives the entries TRUE and
            ' Admin.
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
            ' Returns true when no role string is configured; otherwise the decision is passed to
            ' CheckUserRoleArray.
            Generator.WriteLine("		private bool CheckUserRoles(string AttributeName)")
            Generator.WriteLine("		{")
            Generator.Write(Generator.CodePreservationRegion("CheckUserRolesStart"))
            Generator.WriteLine("")
            If UseDBMetaData Then
                Generator.WriteLine("			string SecurityRoles = PageMetaData.GetObjectAttribute(AttributeName, """");")
            Else
                Generator.WriteLine("			string SecurityRoles = """";")
                Generator.WriteLine("			if (AttributeName == ""EditRoles"")")
                Generator.WriteLine("			{")
                Generator.Write("				SecurityRoles = """)
                Generator.Write(Generator.Table.FindCustomParamWithDefault("EditRoles", ""))
                Generator.WriteLine(""";")
                Generator.WriteLine("			}")
                Generator.WriteLine("			if (AttributeName == ""ViewRoles"")")
                Generator.WriteLine("			{")
                Generator.Write("				SecurityRoles = """)
                Generator.Write(Generator.Table.FindCustomParamWithDefault("ViewRoles", ""))
                Generator.WriteLine(""";")
                Generator.WriteLine("			}")
            End If
            ' An empty role string grants access, the opposite default to CheckIsPageSecured, so
            ' an unconfigured page is open and not marked secured.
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
            ' Reads the role string as a TRUE/FALSE flag followed by role names: True|Admin|Clerk
            ' requires membership of Admin or Clerk, False|Admin grants everyone, and a string
            ' with no entries after splitting also grants access.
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
            ' The loop starts at index 1 because index 0 holds the secured flag, not a role name;
            ' any single match sets the result, and later entries are still checked.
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
            ' An unsecured page overrides the role test, so the roles listed after a non-TRUE flag
            ' are never enforced.
            Generator.WriteLine("			if (!SecureThisPage)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				UserHasValidRole = true;")
            Generator.WriteLine("			}")
            Generator.Write(Generator.CodePreservationRegion("CheckUserRoleArrayEnd"))
            Generator.WriteLine("")
            Generator.WriteLine("			return UserHasValidRole;")
            Generator.WriteLine("		}")
            Generator.WriteLine("")
            Generator.WriteLine("		#endregion")
            ' ApplyMetaData is written only in metadata mode, matching the single call to it
            ' emitted in Page_Load.
            If UseDBMetaData Then
                Generator.WriteLine("		#region Metadata support code")
                Generator.WriteLine("		/// <summary>")
                Generator.WriteLine("		/// Sets up label descriptions for this screen")
                Generator.WriteLine("		/// </summary>")
                Generator.WriteLine("		protected void ApplyMetaData()")
                Generator.WriteLine("		{")
                Generator.WriteLine("			try")
                Generator.WriteLine("			{")
                Generator.Write(Generator.CodePreservationRegion("ApplyMetaDataStart"))
                Generator.WriteLine("")
                Generator.WriteLine("				bool ListGrid = true;				")
                ' The tab caption is replaced by the metadata Description when one exists, keeping
                ' the current caption as the default.
                Generator.WriteLine("				PageGroupTabs1.TabText = PageMetaData.GetObjectAttribute(""Description"", PageGroupTabs1.TabText);")
                For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns
                    Dim ColumnDisplayType As String = objColumn.FindCustomParam("ColumnDisplayType")
                    Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                    Dim DateControl As String = Generator.GetXMLElement(ColumnDisplayType, "DateControl")

                    Dim strPrefix As String

                    ' The prefix is chosen from the date control, then ControlType, then the
                    ' column's default control type and data type; here it only decides whether
                    ' the column is written at all, since just the empty prefix is tested below.
                    If (objColumn.DefaultControlType = "DatePicker") Then
                        If DateControl = "Calendar" Then
                            strPrefix = "cal"
                        ElseIf DateControl = "DatePicker" Then
                            strPrefix = "dtb"
                        ElseIf DateControl = "TimePicker" Then
                            strPrefix = "tmp"
                        Else
                            strPrefix = "txt"
                        End If
                    ElseIf ControlType = "DropDown" Then
                        strPrefix = "cbo"
                    ElseIf ControlType = "Popup" Then
                        strPrefix = "lkb"
                    ElseIf ControlType = "TreePopup" Then
                        strPrefix = "tpb"
                    ElseIf ControlType = "CheckBox" Then
                        strPrefix = "chk"
                    ElseIf ControlType = "ListBox" Then
                        strPrefix = "lst"
                    ElseIf ControlType = "RadioButton" Then
                        strPrefix = "opt"
                    ElseIf ControlType = "TextBox" Then
                        strPrefix = "txt"
                    ElseIf objColumn.DefaultControlType = "checkbox" Then
                        strPrefix = "cbo"
                    ElseIf objColumn.DefaultControlType = "DatePicker" Then
                        strPrefix = "dtb"
                    ElseIf objColumn.DefaultControlType = "text" Then
                        strPrefix = "txt"
                    ElseIf objColumn.DefaultControlType = "textarea" Then
                        strPrefix = "txt"
                    ElseIf objColumn.DataType = "image" Then
                        strPrefix = "img"
                    ElseIf objColumn.DefaultControlType = "none" Then
                        ' Only a column whose default control type is none, and that matched no
                        ' earlier branch, gets the empty prefix and is left out of ApplyMetaData.
                        strPrefix = ""
                    Else
                        strPrefix = "txt"
                    End If

                    ' For each kept column the generated code finds the first grid column whose
                    ' SortExpression equals the column name, replaces its header with the
                    ' ListDescription attribute, hides it when the ListGrid attribute is false,
                    ' and stops searching.
                    If strPrefix <> "" Then
                        Generator.Write("				ListGrid = PageMetaData.GetItemAttributeBoolean(""ListGrid"", """)
                        Generator.Write(Generator.EscapedCS(objColumn.ColumnName))
                        Generator.WriteLine(""", true);")
                        Generator.WriteLine("				foreach (DataGridColumn col in grid.Columns)")
                        Generator.WriteLine("				{")
                        Generator.Write("					if (col.SortExpression == """)
                        Generator.Write(objColumn.ColumnNameEscapedCS)
                        Generator.WriteLine(""")")
                        Generator.WriteLine("					{")
                        Generator.Write("						col.HeaderText = PageMetaData.GetItemAttribute(""ListDescription"", """)
                        Generator.Write(Generator.EscapedCS(objColumn.ColumnName))
                        Generator.WriteLine(""", col.HeaderText);")
                        Generator.WriteLine("						if (!ListGrid)")
                        Generator.WriteLine("						{")
                        Generator.WriteLine("							col.Visible = false;")
                        Generator.WriteLine("						}")
                        Generator.WriteLine("						break;")
                        Generator.WriteLine("					}")
                        Generator.WriteLine("				}")
                    End If
                Next
                Generator.Write(Generator.CodePreservationRegion("ApplyMetaDataEnd"))
                Generator.WriteLine("")
                Generator.WriteLine("			}")
                Generator.WriteLine("			catch (Exception ex)")
                Generator.WriteLine("			{")
                Generator.WriteLine("				lblSystemError.Text += ex.Message + ""<br>"";")
                Generator.WriteLine("			}")
                Generator.WriteLine("		}")
                Generator.WriteLine("		#endregion Metadata support code")
            End If
            Generator.WriteLine("		")
            ' The controller property is written only for web application output and casts the
            ' page's Controller to CustomController.
            If UseWebApp Then
                Generator.WriteLine("		#region UIPManager Plumbing")
                Generator.WriteLine("		private CustomController myController")
                Generator.WriteLine("		{")
                Generator.WriteLine("			get{ return (CustomController)this.Controller; }")
                Generator.WriteLine("		}		")
                Generator.WriteLine("		#endregion UIPManager Plumbing")
            End If
            Generator.WriteLine("	}")
        End If 'base table
        Generator.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Returns true when at least one column's ListLoadState custom parameter has a non-empty
    ''' LoadStateFrom element; a table whose columns set none returns false.
    ''' </summary>
    Function ListRequiresStateEngine(ByRef Generator As SchemaHandlerADO.SchemaGenerator, _
                                 ByRef SelectedTable As SchemaHandlerADO.ADOTable) As Boolean
        Dim boolRequiresEngine As Boolean = False
        For Each objColumn As SchemaHandlerADO.ADOColumn In SelectedTable.Columns
            Dim ListLoadState As String = objColumn.FindCustomParam("ListLoadState")
            Dim LoadStateFrom As String = Generator.GetXMLElement(ListLoadState, "LoadStateFrom")
            If LoadStateFrom <> "" Then
                boolRequiresEngine = True
            End If
        Next
        ListRequiresStateEngine = boolRequiresEngine
    End Function

    ''' <summary>
    ''' Collects the parent filters from the columns' ListLoadState settings, then looks up the
    ''' parent menu entry and adds a menu record for the page under it.
    ''' </summary>
    Public Sub AddMenuRecord(ByRef Generator As SchemaHandlerADO.SchemaGenerator, ByVal Description As String, ByVal PageName As String)
        Dim MenuParent As String = ""
        Dim ListLoadState As String = ""
        Dim StateSourceTable As String = ""
        Dim StateSourceColumn As String = ""
        Dim EnableMenuFilter As String
        'compile the Parent numbers for all source tables
        For Each objColumn As SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            ' Each column's ListLoadState XML supplies the source table and column and the
            ' EnableMenuFilter flag; variables are reassigned on every pass, so no value carries
            ' over between columns.
            ListLoadState = objColumn.FindCustomParam("ListLoadState")
            StateSourceTable = Generator.GetXMLElement(ListLoadState, "StateSourceTable")
            StateSourceColumn = Generator.GetXMLElement(ListLoadState, "StateSourceColumn")
            EnableMenuFilter = Generator.GetXMLElement(ListLoadState, "EnableMenuFilter")
            ' Only the exact text True enables the filter, and a source that IsTableSelfReferenced
            ' reports as self-referenced is skipped.
            If EnableMenuFilter = "True" Then
                If IsTableSelfReferenced(Generator, StateSourceTable, StateSourceColumn) = False Then
                    MenuParent = MenuParent & StateSourceTable & "." & StateSourceColumn & ","
                End If
            End If
        Next
        ' Each entry was appended with a trailing comma, so the last character is removed:
        ' dbo.Region.RegionId, plus dbo.Country.CountryId, becomes
        ' dbo.Region.RegionId,dbo.Country.CountryId, and an empty string is left as it is.
        If MenuParent.Length > 1 Then
            MenuParent = MenuParent.Substring(0, MenuParent.Length - 1)
        End If

        ' find the parent menu based on page name
        Dim MenuId As String
        Dim MenuParentEntity As SchemaHandlerADO.EntityDomain
        ' Any exception from the entity lookup or from Generator.AddMenuRecord is caught and
        ' ignored, so a failure here never stops generation of the page code.
        Try
            ' Page names containing catmenu or catuser in any letter case take MENU entity 103 as
            ' the parent; all other pages take MENU entity 101.
            If PageName.ToLower.IndexOf("catmenu") <> -1 Or PageName.ToLower.IndexOf("catuser") <> -1 Or PageName.ToLower.IndexOf("catusergroup") <> -1 Then
                ' find menu record to use as the parent when hosted in the admin section
                MenuParentEntity = Generator.GlobalEntities.GetEntity("MENU", 103)
            Else
                ' find menu record to use as the parent when hosted in the administration section
                MenuParentEntity = Generator.GlobalEntities.GetEntity("MENU", 101)
            End If
            ' When the parent entity cannot be found no menu record is added, without any error.
            If Not MenuParentEntity Is Nothing Then
                MenuId = MenuParentEntity.GetAttribute("MenuId")
                ' The record is written with the parent's MenuId, the escaped description, a fixed
                ' icon path, the table's connection name, the namespace parameter, a True flag,
                ' the page path under admin/ and the comma-separated parent filter list.
                Generator.AddMenuRecord(MenuId, Description, "treeview\File32.gif", Generator.Table.ConnectionName, Generator.Parameters("NameSpace"), True, "admin/" & PageName, MenuParent)
            End If
        Catch
            ' table does not yet exist
        End Try
    End Sub

    ''' <summary>
    ''' Scans the current table's child relationships for one whose FK schema and table, joined with
    ''' a period, equal TableName exactly, and whose first relationship column has ColumnName as its
    ''' PK column.
    ''' </summary>
    Function IsTableSelfReferenced(ByRef Generator As SchemaHandlerADO.SchemaGenerator, ByVal TableName As String, ByVal ColumnName As String) As Boolean
        ' see if created record will appear on a parent to child relationship (if so then exclude from menucreationcontrol callback)
        Dim SelfReferenced As Boolean = False

        'see if the current table has a relationship to the source table
        For Each objRelationship As SchemaHandlerADO.ADORelationship In Generator.Table.ChildRelationships
            ' The comparison is a plain, case-sensitive string match, so dbo.Region matches only a
            ' relationship whose FKSchema is dbo and FKTableName is Region.
            If objRelationship.FKSchema & "." & objRelationship.FKTableName = TableName Then
                'test for same relationship
                Dim thisRelationshipColumn As SchemaHandlerADO.ADORelationshipColumn = objRelationship.RelationshipColumns(0)
                ' Only the first column of the relationship is compared, so for a composite key a
                ' match on its first PK column is enough to report the table as self-referenced.
                If thisRelationshipColumn.PKColumnName = ColumnName Then
                    SelfReferenced = True
                End If
            End If
        Next

        ' make return value = to don't ignore table
        IsTableSelfReferenced = SelfReferenced
    End Function

    ''' <summary>
    ''' Returns the text before the first period: dbo.Country gives dbo, a.b.c gives a, and a name
    ''' without a period gives an empty string.
    ''' </summary>
    Function GetSchemaName(ByVal TableName As String) As String
        Dim SchemaName As String = String.Empty
        Dim periodLoc As Integer = TableName.IndexOf(".")
        If (periodLoc <> -1) Then
            SchemaName = TableName.Substring(0, periodLoc)
        End If
        GetSchemaName = SchemaName
    End Function

    ''' <summary>
    ''' Returns the text after the first period: dbo.Country gives Country, a.b.c gives b.c, and a
    ''' name without a period is returned unchanged.
    ''' </summary>
    Function GetTableName(ByVal TableName As String) As String
        Dim returnValue As String = TableName
        Dim periodLoc As Integer = TableName.IndexOf(".")
        If (periodLoc <> -1) Then
            returnValue = TableName.Substring(periodLoc + 1)
        End If
        GetTableName = returnValue
    End Function

    ''' <summary>
    ''' Builds, in its constructor, one CascadeItem per column holding the column that filters it,
    ''' the column itself and a C# snippet; the query functions then search this list by column name
    ''' without regard to case.
    ''' </summary>
    Public Class CascadeItems
        ''' <summary>
        ''' Items are kept in column order, and every column adds one, so GetCount equals the number
        ''' of columns of the table passed to the constructor.
        ''' </summary>
        Private CascadeItemsArray As New ArrayList
        Public Sub New(ByRef Generator As SchemaHandlerADO.SchemaGenerator, ByVal objTable As SchemaHandlerADO.ADOTable)
            Dim FilterColumn As String
            Dim PopupLookupColumn As String
            Dim CascadeToColumn As String
            Dim CascadeCode As String
            Dim ControlType As String
            Dim LookupConnectionDefault As String
            Dim LookupTable As String
            Dim LookupColumn As String
            Dim LookupValue As String
            Dim LookupValue2 As String
            Dim FixedList As String
            Dim FixedListItems As String
            Dim ParameterCondition As String
            Dim ParameterColumn As String
            Dim CommandCode As String
            Dim ListLoadState As String
            Dim LoadStateFrom As String
            Dim IsLoadStateFromQueryString As Boolean
            Dim IsLoadStateFromStateEngine As Boolean
            Dim StateSourceConnection As String
            Dim StateSourceTable As String
            Dim StateSourceColumn As String
            Dim PopupTreeParentColumn As String
            Dim PopupTreeChildColumn As String
            ' Each pass reassigns all the working variables from the current column, and
            ' CascadeCode and CommandCode are reset to empty before any snippet is built.
            For Each objColumn As SchemaHandlerADO.ADOColumn In objTable.Columns

                ' A column with no ColumnDisplayType gets an empty string here, and the elements
                ' read from it below then drive no cascade code for that column.
                Dim ColumnDisplayType As String = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
                'collate important attributes
                ControlType = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                LookupConnectionDefault = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
                LookupTable = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
                LookupColumn = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
                LookupValue = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")
                LookupValue2 = Generator.GetXMLElement(ColumnDisplayType, "LookupValue2")
                ' For dropdowns the two display columns are joined with a comma, so Name and Code
                ' become Name,Code in the PopulateDropDown call; popups instead add each display
                ' field separately.
                If ControlType = "DropDown" And LookupValue2 <> "" Then
                    LookupValue = LookupValue & "," & LookupValue2
                End If
                ParameterColumn = Generator.GetXMLElement(ColumnDisplayType, "ParameterColumn")
                ParameterCondition = Generator.GetXMLElement(ColumnDisplayType, "ParameterCondition")
                FixedList = Generator.GetXMLElement(ColumnDisplayType, "FixedList")
                FixedListItems = Generator.GetXMLElement(ColumnDisplayType, "FixedListItems")
                'collate the item for which the contol is cacading 'to'
                FilterColumn = Generator.GetXMLElement(ColumnDisplayType, "CascadeColumn")

                ' The column being processed is always the cascade target; the source column comes
                ' from its CascadeColumn element.
                CascadeToColumn = objColumn.ColumnName

                ListLoadState = objColumn.FindCustomParam("ListLoadState")
                LoadStateFrom = Generator.GetXMLElement(ListLoadState, "LoadStateFrom")
                ' Only the exact values QueryString and StateEngine select a load source; any
                ' other value leaves both flags false.
                IsLoadStateFromQueryString = (LoadStateFrom = "QueryString")
                IsLoadStateFromStateEngine = (LoadStateFrom = "StateEngine")
                StateSourceConnection = Generator.GetXMLElement(ListLoadState, "StateSourceConnection")
                StateSourceTable = Generator.GetXMLElement(ListLoadState, "StateSourceTable")

                StateSourceColumn = Generator.GetXMLElement(ListLoadState, "StateSourceColumn")

                PopupTreeParentColumn = Generator.GetXMLElement(ColumnDisplayType, "PopupTreeParentColumn")
                PopupTreeChildColumn = Generator.GetXMLElement(ColumnDisplayType, "PopupTreeChildColumn")

                CascadeCode = ""
                CommandCode = ""
                'get the label text so that it can be used for textcolumn
                If ControlType = "DropDown" And FixedList <> "True" And FilterColumn <> "" Then
                    ' A non-fixed dropdown that names a CascadeColumn gets code that keeps the
                    ' current selection and repopulates the list from the lookup table, filtered
                    ' by the cascading value.
                    CascadeCode = "			// Cascade the changes to the cbo" & objColumn.PascalCaseName & " ComboBox" & Environment.NewLine
                    CascadeCode += "			string ColumnValue = """";" & Environment.NewLine
                    CascadeCode += "			if (cbo" & objColumn.PascalCaseName & ".SelectedItem != null && cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)" & Environment.NewLine
                    CascadeCode += "			{" & Environment.NewLine
                    CascadeCode += "				ColumnValue = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString();" & Environment.NewLine
                    CascadeCode += "			}" & Environment.NewLine
                    CascadeCode += "			UISupport.PopulateDropDown(""" & LookupConnectionDefault & "ConnectionString"", cbo" & objColumn.PascalCaseName & ".Items,""" & LookupTable & """,""" & LookupValue & """,""" & LookupColumn & """,ColumnValue,"
                    ' A ParameterColumn is placed in front of the cascade filter: ParameterColumn
                    ' Active, condition = 1 and CascadeColumn CountryId give Active = 1 And
                    ' CountryId as the filtered expression.
                    If ParameterColumn <> "" Then
                        FilterColumn = ParameterColumn & " " & ParameterCondition & " And " & FilterColumn
                    End If
                    ' The filter becomes a C# string expression: for a non-numeric column the
                    ' result is "CountryId = '" + StringHandling.EncodeSql(CascadeColumnValue) +
                    ' "'", and for a numeric one the value is converted to a decimal and formatted
                    ' with the invariant culture.
                    CommandCode += FilterColumn & " = "
                    If objColumn.IsNumeric = False Then
                        CommandCode += "'"
                    End If
                    ' commandcode string contains '
                    CommandCode = """" & CommandCode & """"
                    If objColumn.IsNumeric Then
                        CommandCode += " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        CommandCode += " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If
                    CascadeCode += CommandCode
                    If objColumn.AllowDBNull Then
                        CascadeCode += ",true,""<none>"");"
                    Else
                        CascadeCode += ",false,"""");"
                    End If
                ElseIf ControlType = "Popup" Then
                    ' A popup gets code that sets its caption from the matching lblLabel control
                    ' and its lookup table, display fields and key field from the
                    ' ColumnDisplayType elements.
                    CascadeCode += "				// set up " & objColumn.PascalCaseName & " lookup" & Environment.NewLine
                    CascadeCode += "				lkb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text;" & Environment.NewLine
                    CascadeCode += "				lkb" & objColumn.PascalCaseName & ".TableName = """ & LookupTable & """;" & Environment.NewLine
                    CascadeCode += "				lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue & """);" & Environment.NewLine
                    If LookupValue2 <> "" Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue2 & """);" & Environment.NewLine
                    End If
                    CascadeCode += "				lkb" & objColumn.PascalCaseName & ".KeyField = """ & LookupColumn & """;" & Environment.NewLine
                    If IsLoadStateFromQueryString = True Then
                        CascadeCode += "				// Load the lkb" & objColumn.PascalCaseName & " From The URL QueryString" & Environment.NewLine
                        CascadeCode += "				if(Request["""" + objColumn.PascalCaseName + """"] != null)" & Environment.NewLine
                        CascadeCode += "				{" & Environment.NewLine
                        CascadeCode += "					lkb" & objColumn.PascalCaseName & ".SelectedItem = Request["" + objColumn.PascalCaseName + ""].ToString();" & Environment.NewLine
                        CascadeCode += "				}" & Environment.NewLine
                    ElseIf IsLoadStateFromStateEngine = True Then
                        CascadeCode += "				// Load the lkb" & objColumn.PascalCaseName & " From The Session State Engine" & Environment.NewLine
                        ' The state-engine key is the source connection, table and column joined
                        ' with periods, for example Main.dbo.Region.RegionId.
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine[""" & StateSourceConnection & "." & StateSourceTable & "." & StateSourceColumn & """];" & Environment.NewLine
                    Else
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".SelectedItem = """";" & Environment.NewLine
                    End If
                    ' This is checked while the list is still being built, so only items already
                    ' added for earlier columns can match; a column that filters a later column
                    ' does not get AutoPostBack from this test.
                    If IsCascadeFromColumn(objColumn.ColumnName) Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".AutoPostBack = true;"
                    End If
                    ' Optional popup settings are added only when their element is set:
                    ' PopupAddButton True, a non-nullable column, PopupShowIDColumn False,
                    ' DistinctValues True and a non-empty PopupGridPageSize, which is written as
                    ' given.
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupAddButton") = "True" Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".ShowAddButton = ""1"";" & Environment.NewLine
                    End If
                    If objColumn.AllowDBNull = False Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".RequiredField = true;" & Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupShowIDColumn") = "False" Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".ShowIDColumn = false;" & Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "DistinctValues") = "True" Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".Distinct = true;" & Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupGridPageSize") <> "" Then
                        CascadeCode += "				lkb" & objColumn.PascalCaseName & ".PageSize = " & Generator.GetXMLElement(ColumnDisplayType, "PopupGridPageSize") & ";" & Environment.NewLine
                    End If
                    CascadeCode += "				if (CascadeColumnValue.Length != 00"")" & Environment.NewLine
                    CascadeCode += "				{" & Environment.NewLine
                    CascadeCode += "					lkb" & objColumn.PascalCaseName & ".Filter = """ & FilterColumn & "="""
                    If objColumn.IsNumeric = False Then
                        CommandCode += "'"
                    End If
                    If objColumn.IsNumeric Then
                        CommandCode += " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        CommandCode += " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If
                    CascadeCode += CommandCode & ";" & Environment.NewLine
                    CascadeCode += "				}" & Environment.NewLine
                    CascadeCode += "				else" & Environment.NewLine
                    CascadeCode += "				{" & Environment.NewLine
                    CascadeCode += "					lkb" & objColumn.PascalCaseName & ".Filter = """";" & Environment.NewLine
                    CascadeCode += "				}" & Environment.NewLine
                ElseIf ControlType = "TreePopup" Then
                    ' A tree popup gets the same setup as a popup, plus the parent and child
                    ' columns that define its tree.
                    CascadeCode += "				// set up " & objColumn.PascalCaseName & " treepopup" & Environment.NewLine
                    CascadeCode += "				tpb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text;" & Environment.NewLine
                    CascadeCode += "				tpb" & objColumn.PascalCaseName & ".TableName = """ & LookupTable & """;" & Environment.NewLine
                    CascadeCode += "				tpb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue & """);" & Environment.NewLine
                    If LookupValue2 <> "" Then
                        CascadeCode += "				tpb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue2 & """);" & Environment.NewLine
                    End If
                    CascadeCode += "				tpb" & objColumn.PascalCaseName & ".KeyField = """ & LookupColumn & """;" & Environment.NewLine
                    If IsLoadStateFromQueryString = True Then
                        CascadeCode += "				// Load the tpb" & objColumn.PascalCaseName & " From The URL QueryString" & Environment.NewLine
                        CascadeCode += "				if(Request["""" + objColumn.PascalCaseName + """"] != null)" & Environment.NewLine
                        CascadeCode += "				{" & Environment.NewLine
                        CascadeCode += "					tpb" & objColumn.PascalCaseName & ".SelectedItem = Request["""" + objColumn.PascalCaseName + """"].ToString();" & Environment.NewLine
                        CascadeCode += "				}" & Environment.NewLine
                    ElseIf IsLoadStateFromStateEngine = True Then
                        CascadeCode += "				// Load the tpb" & objColumn.PascalCaseName & " From The Session State Engine" & Environment.NewLine
                        CascadeCode += "				tpb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine[""" & StateSourceConnection & "." & StateSourceTable & "." & StateSourceColumn & """];" & Environment.NewLine
                    Else
                        CascadeCode += "				tpb" & objColumn.PascalCaseName & ".SelectedItem = """";" & Environment.NewLine
                    End If
                    If IsCascadeFromColumn(objColumn.ColumnName) Then
                        CascadeCode += "				tpb" & objColumn.PascalCaseName & ".AutoPostBack = true;"
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupAddButton") = "True" Then
                        CascadeCode += "				tpb" & objColumn.PascalCaseName & ".ShowAddButton = ""1"";" & Environment.NewLine
                    End If
                    If objColumn.AllowDBNull = False Then
                        CascadeCode += "				tpb" & objColumn.PascalCaseName & ".RequiredField = true;" & Environment.NewLine
                    End If
                    ' ParentColumn and ChildColumn are always written, as empty strings when the
                    ' PopupTreeParentColumn or PopupTreeChildColumn elements are unset.
                    CascadeCode += "				tpb" & objColumn.PascalCaseName & ".ParentColumn = """ & PopupTreeParentColumn & """;" & Environment.NewLine
                    CascadeCode += "				tpb" & objColumn.PascalCaseName & ".ChildColumn = """ & PopupTreeChildColumn & """;" & Environment.NewLine
                    CascadeCode += "				if (CascadeColumnValue.Length != 00"")" & Environment.NewLine
                    CascadeCode += "				{" & Environment.NewLine
                    CascadeCode += "					tpb" & objColumn.PascalCaseName & ".Filter = """ & FilterColumn & "="""
                    If objColumn.IsNumeric = False Then
                        CommandCode += "'"
                    End If
                    If objColumn.IsNumeric Then
                        CommandCode += " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        CommandCode += " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If
                    CascadeCode += CommandCode & ";" & Environment.NewLine
                    CascadeCode += "				}" & Environment.NewLine
                    CascadeCode += "				else" & Environment.NewLine
                    CascadeCode += "				{" & Environment.NewLine
                    CascadeCode += "					tpb" & objColumn.PascalCaseName & ".Filter = """";" & Environment.NewLine
                    CascadeCode += "				}" & Environment.NewLine
                End If

                ' An item is added for every column, even when CascadeCode is empty and
                ' FilterColumn is empty, so lookups by column name may match items that carry no
                ' code.
                CascadeItemsArray.Add(New CascadeItem(FilterColumn, CascadeToColumn, CascadeCode))

            Next
        End Sub

        ''' <summary>
        ''' Counts every stored item, one per column, whether or not it carries cascade code.
        ''' </summary>
        Public Function GetCount() As Integer
            GetCount = CascadeItemsArray.Count
        End Function

        ''' <summary>
        ''' True when any item's source column equals the name ignoring case; the loop goes on after
        ''' a match but the result stays true.
        ''' </summary>
        Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean
            Dim retVal As Boolean = False
            Dim cItem As CascadeItem
            For Each cItem In CascadeItemsArray
                If cItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    retVal = True
                End If
            Next
            IsCascadeFromColumn = retVal
        End Function

        ''' <summary>
        ''' True when any item's target column equals the name ignoring case.
        ''' </summary>
        Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean
            Dim retVal As Boolean = False
            Dim cItem As CascadeItem
            For Each cItem In CascadeItemsArray
                If cItem.CascadeToColumn.ToUpper = ColumnName.ToUpper Then
                    retVal = True
                End If
            Next
            IsCascadeToColumn = retVal
        End Function

        ''' <summary>
        ''' Joins the code of every item whose source column matches the name ignoring case, in
        ''' column order, so a column that filters two others gets both snippets one after the
        ''' other.
        ''' </summary>
        Public Function CascadeWireUpCode(ByVal ColumnName As String) As String
            Dim retVal As String = ""
            Dim cItem As CascadeItem
            For Each cItem In CascadeItemsArray
                If cItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    retVal = retVal & cItem.CascadeCode
                End If
            Next
            CascadeWireUpCode = retVal
        End Function
    End Class

    ''' <summary>
    ''' Holds one column's cascade relationship: the column it is filtered by, the column itself and
    ''' the generated C# snippet, all set by the constructor from CascadeItems.
    ''' </summary>
    Public Class CascadeItem
        ''' <summary>
        ''' Defaults to an empty string so the ToUpper calls in CascadeItems never see Nothing from
        ''' a default-initialised field, though the constructor passes values through as given.
        ''' </summary>
        Public CascadeFromColumn As String = ""
        Public CascadeToColumn As String = ""
        Public CascadeCode As String = ""
        Public Sub New(ByVal FromColumn As String, ByVal ToColumn As String, ByVal Code As String)
            CascadeFromColumn = FromColumn
            CascadeToColumn = ToColumn
            CascadeCode = Code
        End Sub
    End Class

End Class
