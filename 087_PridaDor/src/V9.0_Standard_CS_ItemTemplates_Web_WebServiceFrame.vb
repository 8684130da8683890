' Generates the C# code-behind for a per-table web service frame page and registers that page as a
' menu entry. GenerateCode derives the page name and an XML-escaped description from the current
' table and passes both to AddMenuRecord. It then writes the class text through the generator's
' Write and WriteLine calls, strictly in output order. AddMenuRecord builds filter criteria from
' each column's ListLoadState settings, and it uses IsTableSelfReferenced to drop pairs that lead
' back through one of the table's child relationships.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub GenerateCode( _
            ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        Dim isWebApplication As Boolean
        ' Defaults to False when the parameter is absent. It only decides whether the
        ' PageGroupTabs1 and hNavTo field declarations are emitted further down.
        isWebApplication = Generator.ParametersBooleanWithDefault("WebApplication", False)

        ' For a table whose PascalCaseName is OrderLine, this gives OrderLineWebServiceFrame.aspx.
        ' The same name is used in the menu URL and matches the class name written below.
        Dim PageName = Generator.Table.PascalCaseName & "WebServiceFrame.aspx"
        Dim PageDescription As String
        ' Falls back to the raw table name when no Description custom parameter exists. The
        ' escaped result serves as both the menu text and the tab text set in the generated
        ' Page_Load.
        PageDescription = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
        ' Runs before any output is written. AddMenuRecord catches its own exceptions, so a failed
        ' menu registration does not stop the page code from being generated.
        Call AddMenuRecord(Generator, PageDescription, PageName)

        
        Generator.WriteLine("//**************************************************************************")
        Generator.Write("//*  Class:      ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebServiceFrame.aspx.cs")
        
        Generator.Write("//*  System:     ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")

        Generator.Write("//*  Author:     ")
        Generator.Write(Generator.Parameters("UserName"))
        Generator.WriteLine("")

        Generator.Write("//*  Date:       ")
        ' Uses the current culture's month abbreviation, so the header text changes with the day
        ' and the machine the generator runs on.
        Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
        Generator.WriteLine("")

        Generator.Write("//*  Purpose:    Displays the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" Web Service")

        Generator.WriteLine("//**************************************************************************")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(";")
        Generator.WriteLine("")

        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        
        Generator.WriteLine("{")
        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	/// Initialize the class for WebForm (inherits the System.Web.UI.Page object)")
        Generator.WriteLine("	/// </summary>")
        Generator.Write("	public partial class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebServiceFrame : System.Web.UI.Page")
        Generator.WriteLine("	{")
        ' The generated Page_Load uses both fields whatever this flag is set to; only this branch
        ' declares them in this output.
        If isWebApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// PageGroupTabs1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.Write("        protected ")
            Generator.Write(Generator.Parameters("NameSpace"))
            Generator.WriteLine(".PageGroupTabs PageGroupTabs1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// hNavTo control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.HtmlControls.HtmlInputHidden hNavTo;")
        End If

        Generator.WriteLine("")
        
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Constructor")
        Generator.WriteLine("		/// </summary>")
        Generator.Write("		public ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebServiceFrame()")
        Generator.WriteLine("		{")
        ' Starts the wiring chain in the generated page. The constructor hooks Page_Init,
        ' Page_Init calls InitializeComponent, and InitializeComponent hooks Page_Load, so
        ' Page_Load only runs after Init has fired.
        Generator.WriteLine("			Page.Init += new System.EventHandler(Page_Init);")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
    
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Page load event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Page_Load(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			if (!Page.IsPostBack)")
        Generator.WriteLine("			{")
        
        ' The tab text is set only on the first request, not on postbacks.
        Generator.Write("				PageGroupTabs1.TabText = """)
        Generator.Write(PageDescription)
        Generator.WriteLine(""";")
        Generator.WriteLine("			}")
        ' The && chain short-circuits, so hNavTo.Value is read only when the control exists. An
        ' empty value means no navigation was requested.
        Generator.WriteLine("			if (IsPostBack && hNavTo != null && hNavTo.Value != null && hNavTo.Value.Length != 0)")
        Generator.WriteLine("			{")
        ' This branch reads the FrameworkUIPresentation parameter, not the WebApplication value
        ' held in isWebApplication.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            ' Checks for a UIBlock task request before falling back to an ordinary redirect.
            Generator.WriteLine("				if (hNavTo.Value.IndexOf(""UIBlock:"") > -1)")
            Generator.WriteLine("				{")
            ' The 8 skipped characters are the length of "UIBlock:". When the value begins with
            ' that prefix, the text after it is the task name handed to UIPManager.
            Generator.WriteLine("					UIPManager.StartTask(hNavTo.Value.Substring(8));")
            Generator.WriteLine("				}")
            Generator.WriteLine("				else if (IsLocalUrl(hNavTo.Value))")
            Generator.WriteLine("				{")
            Generator.WriteLine("					Response.Redirect(hNavTo.Value);")
            Generator.WriteLine("				}")
        Else
            ' Without the FrameworkUIPresentation option, every navigation request goes through
            ' the same local-URL check before redirecting.
            Generator.WriteLine("				if (IsLocalUrl(hNavTo.Value))")
            Generator.WriteLine("				{")
            Generator.WriteLine("					Response.Redirect(hNavTo.Value);")
            Generator.WriteLine("				}")
        End If
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")

        Generator.WriteLine("")

        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Determines whether a navigation target points to this site")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""url"">Navigation target</param>")
        Generator.WriteLine("		private bool IsLocalUrl(string url)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			Uri target;")
        ' Resolves the target against the current request URL, so relative paths such as
        ' /Home.aspx resolve to this server and count as local. An absolute URL on another host
        ' fails the comparison on the following line, and an unparsable one makes TryCreate return
        ' false.
        Generator.WriteLine("			return Uri.TryCreate(Request.Url, url, out target)")
        ' Compares only scheme, host and port, case-insensitively. The path and query string may
        ' differ freely.
        Generator.WriteLine("				&& Uri.Compare(target, Request.Url, UriComponents.SchemeAndServer, UriFormat.Unescaped, StringComparison.OrdinalIgnoreCase) == 0;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")

        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Page initialize event")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		protected void Page_Init(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// CODEGEN: This call is required by the ASP+ Windows Form Designer.")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required method for Designer support - ")
        Generator.WriteLine("		/// Defines all events that run during execution of the page")
        Generator.WriteLine("		/// </summary>    ")
        Generator.WriteLine("		protected void InitializeComponent()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			this.Load += new System.EventHandler (this.Page_Load);")
        Generator.WriteLine("		}")

        Generator.WriteLine("	}")
        Generator.WriteLine("}")

    End Sub

    ''' <summary>
    ''' The entity lookup and the Generator.AddMenuRecord call both happen inside the Try block. An
    ''' exception anywhere in it skips the remaining steps and is not passed back to GenerateCode.
    ''' </summary>
    Public Sub AddMenuRecord(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal Description As String, ByVal PageName As String)

    
        Dim TableRelCriteria, TableRelation As String
        TableRelCriteria = ""
        TableRelation = ""

        Dim ListLoadState As String
        Dim TableName As String = ""
        Dim ColumnName As String = ""

        Dim Entity As EntityDomain

        Try

            Dim Column As ADOColumn
            ' Each column can contribute at most one Table.Column pair, and only when its
            ' ListLoadState XML has EnableMenuFilter set to the text True.
            For Each Column In Generator.Table.Columns
                ListLoadState = Column.FindCustomParam("ListLoadState")
                TableName = Generator.GetXMLElement(ListLoadState, "StateSourceTable")
                ColumnName = Generator.GetXMLElement(ListLoadState, "StateSourceColumn")
                If Generator.GetXMLElement(ListLoadState, "EnableMenuFilter") = "True" Then
                    If Me.IsTableSelfReferenced(Generator, TableName, ColumnName) = False Then
                        ' Every pair is followed by a comma. For example, two qualifying columns
                        ' give dbo.Orders.CustomerId,dbo.Regions.RegionId, before the final comma
                        ' is trimmed.
                        TableRelCriteria = TableRelCriteria & TableName & "." & ColumnName & ","
                    End If
                End If
            Next

            ' Removes the trailing comma. When no column qualified, the string stays empty and is
            ' passed on unchanged.
            If TableRelCriteria.Length > 1 Then
                TableRelCriteria = TableRelCriteria.Substring(0, TableRelCriteria.Length - 1)
            End If

            Dim MenuNode As String
            Entity = Generator.GlobalEntities.GetEntity("MENU", 104)
            ' The MenuId attribute of this entity is the first argument of the menu record call
            ' below.
            MenuNode = Entity.GetAttribute("MenuId")
            ' The URL combines the WebServicesDir parameter with the page name. For example,
            ' Services gives Services/OrderLineWebServiceFrame.aspx.
            Generator.AddMenuRecord(MenuNode, Description, "treeview\File32.gif", Generator.Table.ConnectionName, Generator.Parameters("NameSpace"), True, Generator.Parameters("WebServicesDir") & "/" & PageName, TableRelCriteria)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any child relationship of the current table has a foreign-key table whose
    ''' schema-qualified name equals TableName, and whose first relationship column has ColumnName
    ''' as its primary-key column.
    ''' </summary>
    Public Function IsTableSelfReferenced(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal TableName As String, ByVal ColumnName As String) As Boolean
        Dim IsSelfRef As Boolean = False

        Dim ChildRel As ADORelationship
        Dim ChildRelCol As ADORelationshipColumn
        ' The loop does not stop at the first match. This does not affect the result, because a
        ' match only ever sets the flag to True.
        For Each ChildRel In Generator.Table.ChildRelationships
            If ChildRel.FKSchema & "." & ChildRel.FKTableName = TableName Then
                ' Only the first column of each relationship is compared, so in a multi-column key
                ' the later columns are never checked.
                ChildRelCol = ChildRel.RelationshipColumns(0)
                If ChildRelCol.PKColumnName = ColumnName Then
                    IsSelfRef = True
                End If
            End If
        Next
        Return IsSelfRef
    End Function


End Class
