Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Generates the source of a read-only ASP.NET code-behind page in Visual Basic for one database
''' table, writing it piece by piece through the SchemaGenerator passed to GenerateCode.
''' GenerateCode emits the file in a fixed order: header, imports and class declaration, control
''' fields, Page_Load, optional metadata and child-grid regions, event wiring, the Ok button handler
''' and PopulateRecord, then the closing of class and namespace. Two switches shape most of the
''' output: FrameworkUIPresentation chooses between a controller-driven page and one that reads the
''' request directly, and UseDBMetaData adds runtime caption and visibility control. Child
''' relationships become grids through a four-part test repeated in every relationship loop, so the
''' emitted declarations, Select Case branches, handlers and handler wiring name the same set of
''' grids; the helper functions test table presence, split schema-qualified names and detect
''' tab-style children.
''' </summary>
Public Class Template
  Sub GenerateCode(ByRef Generator As SchemaGenerator)
    'Check if table has a primary key, abort if not
    If Generator.Table.PKColumns.Count = 0 Then
      ' Every loop over PKColumns below assumes at least one key column: without one
      ' PopulateRecord would be declared and called with no arguments and the key test in
      ' Page_Load would have no condition, so generation is stopped here with
      ' GenerateAbortException instead.
      Throw New GenerateAbortException("This template can only be run against Tables with Primary Keys")
    End If

    ' declare variables - using variables improves readability
    Dim ViewClass As String
    Dim bfirst As Boolean
    Dim ViewPageDescription As String
    Dim UserName As String
    Dim HasTabChildren As Boolean = False
    Dim hasMetaData As Boolean

    ViewClass = Generator.Table.PascalCaseName & "View.aspx"
    ' The page caption comes from the table's Description custom parameter, falling back to the
    ' plain table name, and is passed through EscapedXML before Page_Load writes it into the
    ' TabText string literal.
    ViewPageDescription = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
    ' Padding with twenty spaces and then taking the first twenty characters gives a fixed-width
    ' author column in the header: a user name of abc becomes abc followed by seventeen spaces,
    ' and a name longer than twenty characters is cut to its first twenty.
    UserName = Generator.Parameters("UserName") & "                    "
    UserName = UserName.Substring(0, 20)
    HasTabChildren = False
    ' True when at least one child relationship is shown as a tab; this decides whether Page_Load
    ' pins the tab group to this table and whether key values may fall back to the session state
    ' engine when they are missing from the request.
    HasTabChildren = HasTabChildrenCheck(Generator)
    ' With database metadata on, columns are declared and populated whatever their ViewDisplay
    ' setting, because visibility is then decided at run time by the emitted ApplyMetaData.
    hasMetaData = Generator.ParametersBooleanWithDefault("UseDBMetaData", False)

    'Code section with comments
    Generator.WriteLine("' ===============================================================================")
    ' The banner names the generated class as the table's Pascal-case name plus View, and the
    ' modifications table below gets today's date in a day, abbreviated month, year pattern
    ' followed by the padded author column so the columns line up.
    Generator.Write("' Class Name:   ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("View")
    Generator.WriteLine("'")
    Generator.Write("' Project Name: ")
    Generator.Write(Generator.Parameters("SystemDescription"))
    Generator.WriteLine("")
    Generator.WriteLine("'")
    Generator.WriteLine("' Description:  WebForm to load and display a database record from the")
    Generator.Write("'               ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" table")
    Generator.WriteLine("' ===============================================================================")
    Generator.WriteLine("'")
    Generator.WriteLine("' Date         Build#  By                   Modifications")
    Generator.WriteLine("' ===============================================================================")
    Generator.Write("' ")
    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
    Generator.Write("          ")
    Generator.Write(UserName)
    Generator.WriteLine(" Initial release")
    Generator.WriteLine("'")
    Generator.WriteLine("' ===============================================================================")

    'Setup namespaces that this class inherits
    Dim bIsCatStateEnginePresent As Boolean = False
    ' Pre-scans every column for the ViewAddToStateEngine flag; the result is only read in the
    ' non-framework PopulateRecord, where it decides whether a state engine object is fetched,
    ' filled and assigned back.
    For Each column As ADOColumn In Generator.Table.Columns
      Dim ViewAddToStateEngine As Boolean = column.FindCustomParamBooleanWithDefault("ViewAddToStateEngine", False)
      If ViewAddToStateEngine = True Then
        bIsCatStateEnginePresent = True
      End If
    Next

    Generator.WriteLine("Imports System ")
    Generator.WriteLine("Imports System.Collections ")
    Generator.WriteLine("Imports System.ComponentModel ")
    Generator.WriteLine("Imports System.Data ")
    Generator.Write("Imports System.Data.")
    ' The data client namespace is taken verbatim from the ADONETDatabaseClient parameter; the
    ' same parameter later decides whether each LabelBuilder is given OleDb or SqlClient as its
    ' connect type.
    Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
    Generator.WriteLine("")
    Generator.WriteLine("Imports System.Drawing ")
    Generator.WriteLine("Imports System.Web ")
    Generator.WriteLine("Imports System.Web.SessionState ")
    Generator.WriteLine("Imports System.Web.UI ")
    Generator.WriteLine("Imports System.Web.UI.WebControls ")
    Generator.WriteLine("Imports System.Web.UI.HtmlControls ")

    ' The business and data layer namespaces are both nested under the Namespace parameter, which
    ' lets the emitted code refer to the table's Business and Entity classes without
    ' qualification.
    Generator.WriteLine("Imports " & Generator.Parameters("Namespace") & "." & Generator.Parameters("BLNamespace"))
    Generator.WriteLine("Imports " & Generator.Parameters("Namespace") & "." & Generator.Parameters("DLNamespace"))
    Generator.WriteLine("Imports Cyralor.Framework ")
    Generator.WriteLine("Imports Cyralor.Framework.Web ")

    ' The namespace opened here and the class opened next are only closed at the very end of
    ' GenerateCode, so every region emitted in between sits inside both.
    Generator.Write("Namespace ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine("")

    ' With FrameworkUIPresentation the page derives from WebFormView and later emitted code uses
    ' myController for key state, loading and navigation; otherwise it derives from Page and reads
    ' keys straight from the request.
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      Generator.WriteLine("		'Define a class to be used for the View form (Inherits the WebFormView class)")
      Generator.Write("		Public Class ")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.WriteLine("View ")
      Generator.WriteLine("		Inherits WebFormView")
    Else
      Generator.WriteLine("		'Define a class to be used for the View form (Inherits the System.Web.UI.Page class)")
      Generator.Write("		Public Class ")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.WriteLine("View")
      Generator.WriteLine("		Inherits System.Web.UI.Page")
    End If

    Generator.WriteLine("		")
    Generator.WriteLine("#Region ""Control and page-level declarations""")

    ' Hidden field to hold the form to navigate to next
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      Generator.WriteLine("		' Hidden field to hold the form to navigate to next")
      Generator.WriteLine("		Protected hNavTo As System.Web.UI.HtmlControls.HtmlInputHidden")
    End If


    ' Declare all controls here 
    Generator.WriteLine("		' Initialize each of the controls that appear on the .aspx page")
    ' The tab caption label is declared for every page, independent of the table's columns.
    Generator.WriteLine("		Protected lblTopTab1Caption As System.Web.UI.WebControls.Label")

    ' A caption label is declared for each column that is displayed and has a control type other
    ' than none, and image columns qualify even without a control type. Captions are named
    ' lblLabel plus the column name, values lbl or img plus the column name; ApplyMetaData and
    ' PopulateRecord write to these exact names, so renaming here means renaming there.
    For Each column As ADOColumn In Generator.Table.Columns
      Dim ViewDisplay As Boolean = column.FindCustomParamBooleanWithDefault("ViewDisplay", True)
      If hasMetaData Then ViewDisplay = True
      If ViewDisplay = True And (column.DefaultControlType <> "none" Or column.DataType = "image") Then
        Generator.Write("		' Label for the ")
        Generator.Write(column.ColumnName)
        Generator.WriteLine(" caption")
        Generator.Write("		Protected lblLabel")
        Generator.Write(column.PascalCaseName)
        Generator.WriteLine(" As System.Web.UI.WebControls.Label")

        ' Image columns get an HtmlImage whose Src PopulateRecord later sets to an image URL;
        ' every other displayed column gets a plain Label for its text.
        If (column.DataType = "image") Then
          Generator.Write("		' Image for the ")
          Generator.Write(column.ColumnName)
          Generator.WriteLine(" field")
          Generator.Write("		Protected img")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(" As System.Web.UI.HtmlControls.HtmlImage ")
        Else
          Generator.Write("		' Label for the ")
          Generator.Write(column.ColumnName)
          Generator.WriteLine(" field")
          Generator.Write("		Protected lbl")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(" As System.Web.UI.WebControls.Label")
        End If
      End If
    Next

    Generator.WriteLine("		' Label to display any errors encountered while loading the data")
    Generator.WriteLine("		Protected lblDBErrorMessage As System.Web.UI.WebControls.Label")

    Generator.WriteLine("		' Define hidden textbox containing the refering page's URL:")
    Generator.WriteLine("		' Textbox to hold the link to return to")
    ' The hidden _txtReferringURL textbox carries the page to return to across postbacks;
    ' Page_Load fills it on first load and the non-framework cmdOk_Click redirects to it.
    Generator.WriteLine("		Protected _txtReferringURL As System.Web.UI.WebControls.TextBox")

    Generator.WriteLine("		' Label for displaying system errors")
    Generator.WriteLine("		Protected lblSystemError As System.Web.UI.WebControls.Label")

    Generator.WriteLine("		' Ok button")
    Generator.WriteLine("		Protected WithEvents cmdOk As System.Web.UI.WebControls.Button")

    Dim relationship As ADORelationship
    Dim PascalTableName As String
    Dim paramsControl As String
    Dim GridFound As Boolean = False


    ' First pass over child relationships: each one whose child table is in the generator's table
    ' set, that is selected, is a child collection and is shown as a grid gets a DataGrid and a
    ' page-level DataSet cache. GridFound records whether any passed and gates every grid-related
    ' block emitted later. The same four-part test is repeated in each later relationship loop, so
    ' changing it here means changing it everywhere.
    For Each relationship In Generator.Table.ChildRelationships
      If TableExists(relationship.FKTableName, Generator.Tables) Then
        ' The child table's Pascal-case name plus RelationshipTableSequenceFormatted forms the
        ' suffix shared by the grid control, its DataSet field, its Case labels and its handler
        ' names, so every loop must build it the same way.
        PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
        paramsControl = relationship.FindCustomParam("SelectRelationship")
        ' RelationshipSelect and RelationshipChildCollection are read with a default of True, so a
        ' relationship with no settings passes those two checks, while RelationshipChildTabControl
        ' is read without a default here and has to equal Show As Grid exactly.
        If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" Then
          Generator.WriteLine("		")
          If Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" Then
            If Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
              GridFound = True
              Generator.WriteLine("	")
              Generator.Write("		' Child Grid for ")
              Generator.Write(PascalTableName)
              Generator.WriteLine(" data")
              Generator.Write("		Protected grd")
              Generator.Write(PascalTableName)
              Generator.WriteLine(" As System.Web.UI.WebControls.DataGrid")
              Generator.Write("		' page level variable to hold dataset for grd")
              Generator.Write(PascalTableName)
              Generator.WriteLine("")
              ' The DataSet field starts as Nothing on each request; emitted BindGrid treats
              ' Nothing as the signal to call LoadGridData, so data is fetched on the first bind
              ' of a request and reused by later binds in that request.
              Generator.Write("		Private grd")
              Generator.Write(PascalTableName)
              Generator.WriteLine("DataSet As DataSet = Nothing")
            End If
          End If
        End If
      End If
    Next


    ' One hidden textbox per key column holds the record's original key values; they are the
    ' arguments passed to PopulateRecord and the values LoadGridData puts into each child grid's
    ' filter, found there through the relationship's PK column names.
    For Each column As ADOColumn In Generator.Table.PKColumns
      Generator.Write("		' Textbox for the ")
      Generator.Write(column.ColumnName)
      Generator.WriteLine(" field")
      Generator.Write("		Protected txtOriginalValue")
      Generator.Write(column.PascalCaseName)
      Generator.WriteLine(" As System.Web.UI.WebControls.TextBox")
    Next

    ' Hidden field to hold the grid to display
    Generator.WriteLine("		' Hidden field to hold the grid to display")
    Generator.WriteLine("		Protected NavToSub As System.Web.UI.HtmlControls.HtmlInputHidden")

    ' ChildTabs1 is declared only when a grid exists, because Page_Load only configures it under
    ' the same flag.
    If GridFound Then
      Generator.WriteLine("		' ChildTabs user control variable")
      Generator.Write("		Protected ChildTabs1 As ")
      Generator.Write(Generator.Parameters("Namespace"))
      Generator.WriteLine(".ChildTabs")
    End If

    ' PageGroupTabs user control
    Generator.WriteLine("		' PageGroupTabs user control variable")
    Generator.Write("		Protected PageGroupTabs1 As ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(".PageGroupTabs")

    ' Use Metadata if called for
    If hasMetaData Then
      Generator.WriteLine("		' CatMetaData object")
      ' The page-level metadata object is built from the table's full name, escaped for use inside
      ' a VB string literal.
      Generator.Write("		Private PageMetaData As CATMetaData = New CATMetaData(""" & Generator.EscapedVB(Generator.Table.FullTableName) & """)")
      Generator.WriteLine("")
    End If

    Generator.WriteLine("		")
    Generator.WriteLine("#End Region")
    Generator.WriteLine("		")

    Generator.WriteLine("#Region ""Page setup code""")

    ' Page Load Event Handler
    Generator.WriteLine("		' Page load event handler")
    ' On first load the emitted handler sets the tab caption and group, applies metadata, tests
    ' for key values, prepares grid view state, copies the keys into the hidden textboxes, loads
    ' the record and stores the referring URL; the rollover attributes on cmdOk and the child tab
    ' setup are emitted after that block and so run on every request.
    Generator.WriteLine("		Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)")
    Generator.WriteLine("			If Not IsPostBack Then")
    Generator.Write("				PageGroupTabs1.TabText = """)
    Generator.Write(ViewPageDescription)
    Generator.WriteLine("""")
    ' Without tab children the group comes from the PG query value when it is present and
    ' non-empty; with tab children the group is fixed to this table's name and objStateEngine is
    ' fetched so the key fallbacks further down can read from it.
    If Not HasTabChildren Then
      Generator.WriteLine("				If Not (Request(""PG"") Is Nothing) AndAlso Not (Request(""PG"").ToString = """") Then")
      Generator.WriteLine("					PageGroupTabs1.GroupName = Request(""PG"").ToString")
      Generator.WriteLine("				End If				")
    Else
      Generator.Write("				PageGroupTabs1.GroupName = """)
      Generator.Write(Generator.Table.TableName)
      Generator.WriteLine("""")
      Generator.WriteLine("				' Get the State Engine Object")
      Generator.WriteLine("				Dim objStateEngine As StateEngine = Settings.SessionStateEngine")
    End If


    If Generator.ParametersBooleanWithDefault("UseDBMetaData", False) Then
      ' This tests the same UseDBMetaData parameter that set hasMetaData, so the call is emitted
      ' exactly when the ApplyMetaData region is.
      Generator.WriteLine("				ApplyMetaData()")
    End If

    ' Check if Key values passed in and populate 
    Generator.WriteLine("				' Check if any existing key values were passed in")
    ' The framework condition requires each key held in the controller's state for this table to
    ' be set and bEditDelete to be true, the tests being joined with AndAlso in PKColumns order.
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      Dim first = True
      Generator.Write("				If Not (")
      For Each column As ADOColumn In Generator.Table.PKColumns
        If first = True Then
          Generator.Write("myController.")
          Generator.Write(Generator.Table.PascalCaseName)
          Generator.Write("State.Key")
          Generator.Write(column.PascalCaseName)
          Generator.Write(" Is Nothing)")
        Else
          Generator.Write("AndAlso Not (myController.")
          Generator.Write(Generator.Table.PascalCaseName)
          Generator.Write("State.Key")
          Generator.Write(column.PascalCaseName)
          Generator.Write(" Is Nothing)")
        End If
        first = False
      Next
      If first = True Then
        Generator.Write("myController.")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("State.bEditDelete")
      Else
        Generator.Write("AndAlso myController.")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("State.bEditDelete")
      End If
      first = False
      Generator.WriteLine(")")
    Else
      Dim first = True
      ' With tab children the emitted test begins with True OrElse, so the block always runs and a
      ' key missing from the request is taken from the state engine; otherwise every key must be
      ' in the request. For keys A and B without tab children this writes If Not (Request("A") Is
      ' Nothing)AndAlso Not (Request("B") Is Nothing)Then.
      Generator.Write("				If " & If(HasTabChildren, "True OrElse (", ""))
      For Each column As ADOColumn In Generator.Table.PKColumns
        If first = True Then
          Generator.Write("Not (Request(""")
          Generator.Write(column.PascalCaseName)
          Generator.Write(""") Is Nothing)")
          first = False
        Else
          Generator.Write("AndAlso Not (Request(""")
          Generator.Write(column.PascalCaseName)
          Generator.Write(""") Is Nothing)")
        End If
      Next
      If HasTabChildren Then Generator.Write(")")
    End If
    Generator.WriteLine("Then")
    ' SetupGridViewState is emitted ahead of PopulateRecord because BindGrid and LoadGridData read
    ' each grid's SortField from view state with ToString, which needs the entry to exist first.
    If GridFound Then
      Generator.WriteLine("					' setup viewstate entries for each grid	")
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          Generator.WriteLine("		")
          paramsControl = relationship.FindCustomParam("SelectRelationship")
          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
            Generator.Write("          SetupGridViewState(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(")")
          End If
        End If
      Next
    End If

    ' Each key is copied into its txtOriginalValue textbox: the framework page decodes the value
    ' held in the controller state, the plain page takes the request value, and with tab children
    ' a key absent from the request falls back to the state engine entry named
    ' connection.schema.Table.Column, for example Main.dbo.Order.OrderId.
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      For Each column As ADOColumn In Generator.Table.PKColumns
        ' The objStateEngine fallback is emitted under the same HasTabChildren flag that emitted
        ' its declaration in Page_Load, so the variable is always in scope where it is read.
        If HasTabChildren Then
          Generator.Write("					If Not (Request(""")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(""") IS Nothing) Then")
          Generator.Write("						txtOriginalValue")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = StringHandling.DecodeURL(myController.")
          Generator.Write(Generator.Table.PascalCaseName)
          Generator.Write("State.Key")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(")")
          Generator.WriteLine("					Else")
          Generator.Write("						txtOriginalValue")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = objStateEngine(""")
          Generator.Write(Generator.Table.ConnectionName)
          Generator.Write(".")
          Generator.Write(Generator.Table.Schema)
          Generator.Write(".")
          Generator.Write(Generator.Table.PascalCaseName)
          Generator.Write(".")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(""")")
          Generator.WriteLine("					End If")
        Else
          Generator.WriteLine("				")
          Generator.Write("					txtOriginalValue")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = StringHandling.DecodeURL(myController.")
          Generator.Write(Generator.Table.PascalCaseName)
          Generator.Write("State.Key")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(")")
        End If
      Next
    Else

      For Each column As ADOColumn In Generator.Table.PKColumns
        If HasTabChildren Then
          Generator.Write("					If Not (Request(""")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(""") Is Nothing) Then")
          Generator.Write("						txtOriginalValue")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = Request(""")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(""").ToString")
          Generator.WriteLine("					Else")
          Generator.Write("						txtOriginalValue")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = objStateEngine(""")
          Generator.Write(Generator.Table.ConnectionName)
          Generator.Write(".")
          Generator.Write(Generator.Table.Schema)
          Generator.Write(".")
          Generator.Write(Generator.Table.PascalCaseName)
          Generator.Write(".")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(""")")
          Generator.WriteLine("					End If")
        Else
          Generator.WriteLine("				")
          Generator.Write("					txtOriginalValue")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = Request(""")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(""").ToString")
        End If
      Next
    End If

    Generator.WriteLine("					' Load the data for this record into the controls on this form")
    bfirst = True
    ' PopulateRecord receives the textbox values in PKColumns order, the same order used to build
    ' its parameter list, so both loops must enumerate the keys identically.
    Generator.Write("					PopulateRecord(")
    For Each column As ADOColumn In Generator.Table.PKColumns
      If bfirst Then
        Generator.Write("txtOriginalValue")
        Generator.Write(column.PascalCaseName)
        Generator.Write(".Text")
        bfirst = False
      Else
        Generator.Write(", txtOriginalValue")
        Generator.Write(column.PascalCaseName)
        Generator.Write(".Text")
      End If
    Next
    Generator.WriteLine(")")
    Generator.WriteLine("				End If")

    Generator.WriteLine("")
    ' When the browser sends no referer the page's own PATH_INFO is stored instead, so the Ok
    ' button always has a redirect target.
    Generator.WriteLine("				If Not (Request.ServerVariables(""HTTP_REFERER"") Is Nothing) Then")
    Generator.WriteLine("					_txtReferringURL.Text = Request.ServerVariables(""HTTP_REFERER"").ToString")
    Generator.WriteLine("				Else")
    Generator.WriteLine("					_txtReferringURL.Text = Request.ServerVariables(""PATH_INFO"").ToString")
    Generator.WriteLine("				End If")
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      ' On a framework postback a non-empty hNavTo chooses the next destination: a value
      ' containing UIBlock: starts the task named by the text after the first eight characters,
      ' the length of that prefix, so UIBlock:Orders starts Orders; any other value is treated as
      ' a URL and redirected to.
      Generator.WriteLine("			Else If (IsPostBack AndAlso Not (hNavTo Is Nothing) AndAlso Not (hNavTo.Value Is Nothing) AndAlso Not (hNavTo.Value.Length = 0)) Then")
      Generator.WriteLine("				If (hNavTo.Value.IndexOf(""UIBlock:"") > -1) Then")
      Generator.WriteLine("					UIPManager.StartTask(hNavTo.Value.Substring(8))")
      Generator.WriteLine("				Else")
      Generator.WriteLine("					Response.Redirect(hNavTo.Value)")
      Generator.WriteLine("				End If")
    End If
    Generator.WriteLine("			End If")
    ' The rollover colours come from Settings and are reapplied on each request because these
    ' lines sit outside the first-load block.
    Generator.WriteLine("			cmdOk.Attributes.Add(""onmouseover"", "";this.style.color='"" + Settings.RolloverTabColorScheme + ""';"")")
    Generator.WriteLine("			cmdOk.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"")")

    ' ChildTabs1 receives every grid, each tagged with a TabLabel attribute made of the child
    ' table's Description parameter plus the relationship sequence; AddMode is set to false only
    ' after all grids are added.
    If GridFound Then
      Generator.WriteLine("			")
      Generator.WriteLine("			' Setup childtab control")
      Generator.WriteLine("			ChildTabs1.SingleTabRow = Settings.SingleTabRow")
      Generator.WriteLine("			ChildTabs1.TabNumberPerRow = Settings.TabNumberPerRow")
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")
          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" Then
            If Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" Then
              If Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
                ' The Description is looked up by connection, schema and child table, defaulting
                ' to the child table name, and is passed through EscapedXML before it goes into
                ' the attribute string literal.
                Dim PascalTableNameDesc As String = Generator.EscapedXML(Generator.ParametersWithDefault(Generator.Table.ConnectionName, Generator.Table.Schema, relationship.FKTableName, "Description", relationship.FKTableName))
                Generator.WriteLine("				")
                Generator.Write("			grd")
                Generator.Write(PascalTableName)
                Generator.Write(".Attributes.Add(""TabLabel"",""")
                Generator.Write(PascalTableNameDesc)
                Generator.Write(relationship.RelationshipTableSequenceFormatted)
                Generator.WriteLine(""")")
                Generator.Write("			ChildTabs1.AddGrids=grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine("")
              End If
            End If
          End If
        End If
      Next
      Generator.WriteLine("			")
      Generator.WriteLine("			ChildTabs1.AddMode=false")
    End If
    Generator.WriteLine("		End Sub")

    Generator.WriteLine("#End Region")

    ' Metadata setup
    If hasMetaData Then
      Generator.WriteLine("#Region ""Metadata setup code""")
      Generator.WriteLine("		' Sets up label descriptions for this screen")
      Generator.WriteLine("		Protected Sub ApplyMetaData()")
      Generator.WriteLine("			Try")
      Generator.WriteLine("				Dim ViewDisplay As Boolean = True")
      Generator.Write("				Dim PageMetaData As CATMetaData = New CATMetaData(""")
      Generator.Write(Generator.Table.FullTableName)
      Generator.WriteLine(""")")

      For Each column As ADOColumn In Generator.Table.Columns
        Dim xmlParams As String = column.FindCustomParam("ColumnDisplayType")
        Dim ControlType As String = Generator.GetXMLElement(xmlParams, "ControlType")
        Dim prefix As String
        Generator.WriteLine("				")
        ' The prefix picks the value control the metadata toggles: img for image data or an image
        ' ControlType, nothing for columns without a control, lbl otherwise. Columns with no
        ' prefix get no metadata lines; for the rest both controls follow the ViewDisplay
        ' attribute, defaulting to True, and the caption takes viewDescription, defaulting to its
        ' current text.
        If column.DataType = "image" Or ControlType = "image" Then
          prefix = "img"
        ElseIf column.DefaultControlType = "none" Then
          prefix = ""
        Else
          prefix = "lbl"
        End If
        If prefix <> "" Then
          Generator.Write("				ViewDisplay = PageMetaData.GetItemAttributeBoolean(""ViewDisplay"", """)
          Generator.Write(Generator.EscapedVB(column.ColumnName))
          Generator.WriteLine(""", True)")
          Generator.Write("				lblLabel")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(".Visible = ViewDisplay")
          Generator.Write("				")
          Generator.Write(prefix)
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(".Visible = ViewDisplay			")
          Generator.Write("				lblLabel")
          Generator.Write(column.PascalCaseName)
          Generator.Write(".Text = PageMetaData.GetItemAttribute(""viewDescription"", """)
          Generator.Write(Generator.EscapedVB(column.ColumnName))
          Generator.Write(""", lblLabel")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine(".Text)")
        End If
      Next
      ' Any metadata failure is appended to lblSystemError with a line break rather than stopping
      ' the page load.
      Generator.WriteLine("			Catch ex As Exception")
      Generator.WriteLine("				lblSystemError.Text += ex.Message + ""<br>""")
      Generator.WriteLine("			End Try")
      Generator.WriteLine("		End Sub")

      Generator.WriteLine("#End Region")

    End If
    Generator.WriteLine("			")
    If GridFound = True Then
      Generator.WriteLine("#Region ""Grid related support code""")
      Generator.WriteLine("		' Binds the data to the grid. If data not present within grid variable then LoadGridData gets invoked")
      ' Emitted BindGrid picks the grid's cached DataSet by the grid's ID. If the cache is empty
      ' it calls LoadGridData and, when no error was recorded, calls itself again to bind the
      ' fresh data; when an error was recorded it prefixes lblSystemError with a message naming
      ' the grid without its grd prefix, so grdOrders1 is reported as the 'Orders1' grid. With
      ' data present it sorts, records the row count and binds.
      Generator.WriteLine("		Protected Sub BindGrid(ByVal gridName As System.Web.UI.WebControls.DataGrid) ")
      Generator.WriteLine("		 Dim gridDataSet As DataSet = Nothing ")
      Generator.WriteLine("		 Dim SortField As String = ViewState(gridName.ID + ""SortField"").ToString ")
      Generator.WriteLine("		 Try ")
      Generator.WriteLine("			 Select gridName.ID ")
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")

          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
            ' Each grid gets a Case labelled with its control ID that reads the matching
            ' page-level DataSet field, so Case text and field names must use the same suffix.
            Generator.Write("			 Case ""grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("""")
            Generator.Write("			 	gridDataSet = grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("DataSet")
          End If
        End If
      Next
      Generator.WriteLine("			 End Select ")
      Generator.WriteLine("			 If gridDataSet Is Nothing Then ")
      Generator.WriteLine("				 LoadGridData(gridName) ")
      Generator.WriteLine("				 If lblSystemError.Text.Length = 0 Then ")
      Generator.WriteLine("					 BindGrid(gridName) ")
      Generator.WriteLine("					 Return ")
      Generator.WriteLine("				 Else ")
      Generator.WriteLine("					 Dim GridError As String = ""An error occurred whilst loading the data for the "" ")
      Generator.WriteLine("					 If gridName.ID.StartsWith(""grd"") Then ")
      Generator.WriteLine("						 GridError += ""'"" + gridName.ID.Substring(3) + ""' grid."" ")
      Generator.WriteLine("					 Else ")
      Generator.WriteLine("						 GridError += ""'"" + gridName.ID + ""' grid."" ")
      Generator.WriteLine("					 End If ")
      Generator.WriteLine("					 GridError += ""<br>"" + lblSystemError.Text ")
      Generator.WriteLine("					 lblSystemError.Text = GridError ")
      Generator.WriteLine("				 End If ")
      Generator.WriteLine("			 Else ")
      Generator.WriteLine("				 If Not (SortField.Length = 0) Then ")
      ' The direction comes from the view state key made of grid ID, field name and SortDirection,
      ' the key SetupGridViewState fills with ASC; sorting grdOrders on OrderDate reads
      ' grdOrdersOrderDateSortDirection and sets the view's Sort to OrderDate ASC.
      Generator.WriteLine("					 gridDataSet.Tables(0).DefaultView.Sort = SortField + "" "" + ViewState(gridName.ID + SortField + ""SortDirection"") ")
      Generator.WriteLine("				 End If ")
      Generator.WriteLine("				 gridName.DataSource = gridDataSet.Tables(0).DefaultView ")
      ' The row count is kept in view state under the grid ID plus GridCount, as text, before
      ' DataBind runs.
      Generator.WriteLine("				 ViewState(gridName.ID + ""GridCount"") = gridDataSet.Tables(0).Rows.Count.ToString ")
      Generator.WriteLine("				 gridName.DataBind ")
      Generator.WriteLine("			 End If ")
      Generator.WriteLine("		 Catch ex As Exception ")
      Generator.WriteLine("			 lblSystemError.Text += ex.Message.ToString + ""<br>"" ")
      Generator.WriteLine("		 End Try ")
      Generator.WriteLine("		End Sub ")
      Generator.WriteLine("")
      Generator.WriteLine("		' Loads the Display fields from the Database using the specified field name to sort by")
      ' Emitted LoadGridData builds a filter on the parent keys plus an ORDER BY on the current
      ' sort field, then fills the grid's DataSet field through the child table's
      ' Business.LoadAllDataSet using the default connection string. The filter is only built when
      ' SortField is non-empty, so a grid whose SortField is empty is loaded with an empty
      ' strWhere.
      Generator.WriteLine("		Protected Sub LoadGridData(ByVal gridName As System.Web.UI.WebControls.DataGrid) ")
      Generator.WriteLine("		 Try ")
      Generator.WriteLine("			 Dim SortField As String = ViewState(gridName.ID + ""SortField"").ToString ")
      Generator.WriteLine("			 Dim strWhere As String = """" ")
      Generator.WriteLine("			 If Not (SortField.Length = 0) Then ")
      Generator.WriteLine("				 Select gridName.ID ")
      Dim separator As String = ""
      Dim apostrophe As String = "'"
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")

          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
            Generator.Write("					Case ""grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("""")
            Generator.WriteLine("							Select SortField")
            Generator.WriteLine("							Case Else")
            ' The separator starts as a single space and becomes AND after the first column. For
            ' FK columns CustomerId and RegionId mapped to parent keys Id and Region this emits
            ' strWhere += " [CustomerId] = '" + StringHandling.EncodeSql(txtOriginalValueId.Text)
            ' + "'" followed by the same with AND [RegionId]; the apostrophe variable puts quotes
            ' around every value.
            separator = " "
            For Each relationshipcolumn As ADORelationshipColumn In relationship.RelationshipColumns
              Generator.Write("								strWhere += """)
              Generator.Write(separator)
              Generator.Write("[" & relationshipcolumn.FKColumnName & "]")
              Generator.Write(" = ")
              Generator.Write(apostrophe)
              Generator.Write(""" + StringHandling.EncodeSql(txtOriginalValue")
              Generator.Write(relationshipcolumn.PascalCasePKColumnName)
              Generator.Write(".Text) + """)
              Generator.Write(apostrophe)
              Generator.WriteLine("""")
              separator = " AND "
            Next
            ' The ORDER BY names the child table under the dbo schema and appends the sort field
            ' and its stored direction, giving for example ORDER BY [dbo].[Orders].OrderDate ASC.
            Generator.Write("								strWhere += "" ORDER BY [dbo].[")
            Generator.Write(relationship.FKTableName)
            Generator.Write("]."" + SortField + "" "" + ViewState(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(".ID + SortField + ""SortDirection"")")
            Generator.WriteLine("							End Select")
          End If
        End If
      Next
      Generator.WriteLine("				 ")
      Generator.WriteLine("				 End Select ")
      Generator.WriteLine("			 End If ")
      Generator.WriteLine("			 Select gridName.ID ")
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")

          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
            ' Each grid ID selects the loader of its child table; the Business class name uses
            ' only the child table name without the sequence, so two grids over the same child
            ' table share a loader but keep separate DataSet fields.
            Generator.Write("				Case ""grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("""")
            Generator.Write("					grd")
            Generator.Write(PascalTableName)
            Generator.Write("DataSet = ")
            Generator.Write(relationship.PascalCaseFKTableName)
            Generator.Write("Business.LoadAllDataSet(Settings.")
            Generator.Write(Generator.Table.ConnectionNameDefault)
            Generator.WriteLine("ConnectionString, strWhere)")
          End If
        End If
      Next
      Generator.WriteLine("			 End Select ")
      Generator.WriteLine("		 Catch ex As Exception ")
      Generator.WriteLine("			 lblSystemError.Text += ex.Message.ToString + ""<br>"" ")
      Generator.WriteLine("		 End Try ")
      Generator.WriteLine("		End Sub ")
      Generator.WriteLine("")
      Generator.WriteLine("		' Creates viewstate entries for specified grid")
      ' Emitted SetupGridViewState resets the grid's EditedRows list and Count, then sets an
      ' ascending SortDirection entry for each child column that is listed in the grid, ListGrid
      ' defaulting to True. The first listed column becomes the default SortField; if no column is
      ' listed, SortField is stored as an empty string, which makes LoadGridData skip both filter
      ' and order.
      Generator.WriteLine("		Protected Sub SetupGridViewState(ByVal gridName As System.Web.UI.WebControls.DataGrid) ")
      Generator.WriteLine("		 Dim EditedRows As ArrayList = New ArrayList ")
      Generator.WriteLine("		 ViewState(gridName.ID + ""EditedRows"") = EditedRows ")
      Generator.WriteLine("		 ViewState(gridName.ID + ""Count"") = 0 ")
      Generator.WriteLine("		 Select gridName.ID ")
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")
          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
            Generator.Write("			Case ""grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("""")
            Generator.WriteLine("				' set up direction viewstate for grid columns")
            Dim Columnname As String = ""
            Dim bListGrid As Boolean
            For Each column As ADOColumn In relationship.FKTable.Columns
              bListGrid = column.FindCustomParamBooleanWithDefault("ListGrid", True)
              If bListGrid Then
                Generator.Write("				ViewState(grd")
                Generator.Write(PascalTableName)
                Generator.Write(".ID + """)
                Generator.Write(column.ColumnNameEscapedVB)
                Generator.WriteLine("SortDirection"") = ""ASC""")
                If Columnname = "" Then
                  Columnname = (column.ColumnNameEscapedVB)
                End If
              Else
                ' Unlisted columns still get their SortDirection line, emitted commented out so it
                ' can be enabled if the column is later added to the grid.
                Generator.Write("				'ViewState(grd")
                Generator.Write(PascalTableName)
                Generator.Write(".ID + """)
                Generator.Write(column.ColumnNameEscapedVB)
                Generator.WriteLine("SortDirection"") = ""ASC"" ' if you decide to add this column to your grid then you should uncomment this line")
              End If
            Next
            Generator.WriteLine("				' make first column the default sort column")
            Generator.Write("				ViewState(grd")
            Generator.Write(PascalTableName)
            Generator.Write(".ID + ""SortField"") = """)
            Generator.Write(Columnname)
            Generator.WriteLine("""")
          End If
        End If
      Next
      Generator.WriteLine("		 End Select ")
      Generator.WriteLine("		End Sub")
      Generator.WriteLine("#End Region")
      Generator.WriteLine("")
      Generator.WriteLine("#Region ""Grid event code""")
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")
          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
            ' Each grid gets five handlers named after its suffix: ItemDataBound, ItemCreated,
            ' PageIndexChanged, SortCommand and PreRender; InitializeComponent attaches exactly
            ' these names, so a rename has to be made in both places.
            Generator.WriteLine("		' Fires when grid is databound")
            Generator.Write("		Private Sub grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) ")
            Generator.WriteLine("			' Get truncate limit from config")
            Generator.WriteLine("			Dim TruncateLimit As Integer = Settings.TruncateLimit")
            Generator.WriteLine("			")
            Generator.WriteLine("			' Update sort direction on grid")
            Generator.Write("			GridUI.ShowSortDirection(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(", ViewState, e)")
            Generator.WriteLine("")
            Generator.WriteLine("			Try ")
            Generator.WriteLine("				Select e.Item.ItemType ")
            Generator.WriteLine("			 		Case ListItemType.Item, ListItemType.AlternatingItem ")
            Generator.WriteLine("						Dim thisRow As DataRow = CType(e.Item.DataItem, DataRowView).Row ")
            Dim listboxfound As Integer = 0
            Dim XMLResultsFields As String
            Dim ControlType As String
            For Each column As ADOColumn In relationship.FKTable.Columns
              XMLResultsFields = column.FindCustomParam("ColumnDisplayType")
              ControlType = Generator.GetXMLElement(XMLResultsFields, "ControlType")
              If ControlType = "DropDown" Or ControlType = "Popup" Or ControlType = "TreePopup" Then
                listboxfound = listboxfound + 1
              End If
            Next
            ' For each listed child column on data rows one treatment is emitted, tested in order:
            ' lookup-backed controls get a LabelBuilder that resolves display text from the lookup
            ' table; columns with a display format other than N/A or empty, or any column when
            ' metadata is on, are formatted with FormatString; the rest are truncated with
            ' TruncateLabel when longer than TruncateLimit. Each targets the label lblR plus grid
            ' suffix plus column name and does nothing when no Label of that ID is found.
            If relationship.FKTable.Columns.Count > 0 Then
              Dim Description As String
              Dim ControlFixedList As String
              Dim ControlParameter2 As String
              Dim Format As Object
              Dim ControlDateControl As String
              Dim LookupConnectionDefault As String
              Dim LookupTable As String
              Dim LookupColumn As String
              Dim LookupValue As String
              Dim parametercolumn As String
              Dim parametercondition As String
              Dim bListGrid As Boolean
              For Each column As ADOColumn In relationship.FKTable.Columns
                XMLResultsFields = column.FindCustomParam("ColumnDisplayType")
                Description = Generator.EscapedVB(column.FindCustomParamWithDefault("Description", column.ColumnName))
                ControlType = Generator.GetXMLElement(XMLResultsFields, "ControlType")
                LookupConnectionDefault = Generator.GetXMLElement(XMLResultsFields, "LookupConnectionDefault")
                LookupTable = Generator.GetXMLElement(XMLResultsFields, "LookupTable")
                ControlFixedList = Generator.GetXMLElement(XMLResultsFields, "FixedList")
                LookupColumn = Generator.GetXMLElement(XMLResultsFields, "LookupColumn")
                ControlDateControl = Generator.GetXMLElement(XMLResultsFields, "DateControl")
                LookupValue = Generator.GetXMLElement(XMLResultsFields, "LookupValue")
                parametercolumn = Generator.GetXMLElement(XMLResultsFields, "ParameterColumn")
                parametercondition = Generator.GetXMLElement(XMLResultsFields, "ParameterCondition")
                ControlParameter2 = Generator.GetXMLElement(XMLResultsFields, "LookupValue2")
                Format = column.FindCustomParam("DisplayFormat")
                bListGrid = column.FindCustomParamBooleanWithDefault("ListGrid", True)
                If bListGrid Then
                  ' A DropDown whose FixedList is True fails this test, so its stored value goes
                  ' through the format or truncate branch instead of a lookup.
                  If (ControlType = "DropDown" And ControlFixedList <> "True") Or ControlType = "Popup" Or ControlType = "TreePopup" Then
                    Generator.WriteLine("					' populate label control from related table									")
                    Generator.Write("					If Not (e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(""") Is Nothing) AndAlso TypeOf e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(""") Is Label Then ")
                    Generator.Write("						Dim lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" As System.Web.UI.WebControls.Label = CType(e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine("""), Label) ")
                    Generator.Write("						Dim lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(" As LabelBuilder = New LabelBuilder ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".LabelControl = lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(" ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    ' The LabelBuilder connection name is the lookup's LookupConnectionDefault
                    ' plus ConnectionString, bracket delimiters are set, and the lookup table is
                    ' split by GetSchemaName and GetTableName, so dbo.Status gives schema dbo and
                    ' table Status while an unqualified Status gives an empty schema.
                    Generator.WriteLine(".ConnectionName = """ & LookupConnectionDefault & "ConnectionString"" ")
                    If Generator.Parameters("ADONETDatabaseClient") = "OleDb" Then
                      Generator.Write("       			lb")
                      Generator.Write(PascalTableName)
                      Generator.Write(column.PascalCaseName)
                      Generator.WriteLine(".ConnectType = ""OleDb"" ")
                    Else
                      Generator.Write("       			lb")
                      Generator.Write(PascalTableName)
                      Generator.Write(column.PascalCaseName)
                      Generator.WriteLine(".ConnectType = ""SqlClient"" ")
                    End If
                    Generator.Write("	     			lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(".DelimiterStartChar = ""["" ")
                    Generator.Write("		      	lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(".DelimiterEndChar = ""]"" ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".SchemaName = """)
                    Generator.Write(GetSchemaName(LookupTable))
                    Generator.WriteLine(""" ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".TableName = """)
                    Generator.Write(GetTableName(LookupTable))
                    Generator.WriteLine(""" ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".TextColumns.Add(""")
                    Generator.Write(LookupValue)
                    Generator.WriteLine(""") ")
                    ' LookupValue2, when set, adds a second display column; ParameterColumn, when
                    ' set, becomes the lookup filter together with ParameterCondition, joined by a
                    ' single space.
                    If ControlParameter2 <> "" Then
                      Generator.Write("						lb")
                      Generator.Write(PascalTableName)
                      Generator.Write(column.PascalCaseName)
                      Generator.Write(".TextColumns.Add(""")
                      Generator.Write(ControlParameter2)
                      Generator.WriteLine(""") ")
                    End If
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".ValueColumn = """)
                    Generator.Write(LookupColumn)
                    Generator.WriteLine(""" ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".SelectedValue = thisRow(""")
                    Generator.Write(column.ColumnNameEscapedVB)
                    Generator.WriteLine(""").ToString ")
                    If parametercolumn <> "" Then
                      Generator.Write("						lb")
                      Generator.Write(PascalTableName)
                      Generator.Write(column.PascalCaseName)
                      Generator.Write(".Filter = """)
                      Generator.Write(parametercolumn)
                      Generator.Write(" ")
                      Generator.Write(parametercondition)
                      Generator.WriteLine("""")
                    End If
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(".MaxLength = TruncateLimit ")
                    Generator.Write("						lb")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(".Populate ")
                    Generator.WriteLine("					End If 		")
                  ElseIf (Format <> "N/A" And Format <> "") Or hasMetaData Then
                    Generator.WriteLine("						' format values appropriately")
                    Generator.Write("						If Not (e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(""") Is Nothing) AndAlso TypeOf e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(""") Is Label Then ")
                    Generator.Write("							Dim lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" As System.Web.UI.WebControls.Label = CType(e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine("""), Label) ")
                    Generator.Write("							lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(".Text = StringHandling.FormatString(""")
                    Generator.Write(Format)
                    Generator.Write(""", thisRow(""")
                    Generator.Write(column.ColumnNameEscapedVB)
                    Generator.WriteLine(""").ToString) ")
                    Generator.WriteLine("						End If ")
                  Else
                    Generator.WriteLine("						' truncate field if too long")
                    Generator.Write("						If thisRow(""")
                    Generator.Write(column.ColumnNameEscapedVB)
                    Generator.WriteLine(""").ToString.Length > TruncateLimit Then")
                    Generator.Write("							If Not (e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(""") Is Nothing) AndAlso (e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(""") is Label) Then")
                    Generator.Write("								Dim lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" As Label = CType(e.Item.FindControl(""lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine("""), Label)")
                    Generator.Write("								UISupport.TruncateLabel(lblR")
                    Generator.Write(PascalTableName)
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(", thisRow(""")
                    Generator.Write(column.ColumnNameEscapedVB)
                    Generator.WriteLine(""").ToString(), TruncateLimit)")
                    Generator.WriteLine("							End If")
                    Generator.WriteLine("						End If")
                  End If
                End If
              Next
            End If
            Generator.WriteLine("				End Select")
            ' The Catch appends the message to lblSystemError, so a failing row does not abort the
            ' bind of the whole grid.
            Generator.WriteLine("Catch ex As Exception ")
            Generator.WriteLine("   lblSystemError.Text += ex.Message.ToString + ""<br>"" ")
            Generator.WriteLine(" End Try ")
            Generator.WriteLine("End Sub	")
            Generator.WriteLine("")
            ' ItemCreated, PageIndexChanged, SortCommand and PreRender hand their work to GridUI;
            ' paging and sorting first change the page index or the sort state and then call
            ' BindGrid, which on a postback reloads the data because the DataSet field starts as
            ' Nothing on each request.
            Generator.WriteLine("		' Fires when an item in the results grid is created")
            Generator.Write("		Private Sub grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)")
            Generator.WriteLine("			' apply rollover style")
            Generator.WriteLine("			GridUI.SetRowHover(e)")
            Generator.WriteLine("")
            Generator.WriteLine("			' set sort link tooltips")
            Generator.Write("			GridUI.SetHeaderToolTip(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(", e)")
            Generator.WriteLine("")
            Generator.WriteLine("			' add record count label to bottom of grid - gets set during prerender event")
            Generator.Write("			GridUI.AddRecordCountLabel(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(", e)")
            Generator.WriteLine("		End Sub")
            Generator.WriteLine("		")
            Generator.WriteLine("		' PageIndexChanged Event Handler for the Sub Results grid")
            Generator.Write("		Private Sub grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("_PageIndexChanged (ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)")
            Generator.WriteLine("			' Set CurrentPageIndex to the page the user clicked:")
            Generator.Write("			grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(".CurrentPageIndex = e.NewPageIndex")
            Generator.WriteLine("")
            Generator.WriteLine("			' Rebind the data:")
            Generator.Write("			BindGrid(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(")")
            Generator.WriteLine("		End Sub")
            Generator.WriteLine("		")
            Generator.WriteLine("		' SortCommand Event Handler for the Sub Reults grid")
            Generator.Write("		Private Sub grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("_SortCommand (ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs)")
            Generator.WriteLine("			' sort grid")
            Generator.Write("			GridUI.SortGrid(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(", ViewState, e)")
            Generator.WriteLine("")
            Generator.WriteLine("			' rebind grid")
            Generator.Write("			BindGrid(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(")")
            Generator.WriteLine("		End Sub")
            Generator.WriteLine("		")
            Generator.WriteLine("		' Fires before grid is rendered")
            Generator.Write("		Private Sub grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine("_PreRender(ByVal sender As Object, ByVal e As System.EventArgs)")
            Generator.WriteLine("			' display record count within grid's pager row")
            Generator.Write("			GridUI.DisplayRecordCount(grd")
            Generator.Write(PascalTableName)
            Generator.WriteLine(", ViewState, e)")
            Generator.WriteLine("		End Sub")
          End If
        End If
      Next
      Generator.WriteLine("#End Region")
    End If


    Generator.WriteLine("")
    Generator.WriteLine("#Region ""Web Form Designer generated code""")
    Generator.WriteLine("		' OnInit Event Handler for the Page")
    ' OnInit calls InitializeComponent before the base OnInit, so the Load handler and the control
    ' handlers are attached before the page raises those events.
    Generator.WriteLine("		Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs)")
    Generator.WriteLine("			InitializeComponent()")
    Generator.WriteLine("			MyBase.OnInit(e)")
    Generator.WriteLine("		End Sub")
    Generator.WriteLine("")
    Generator.WriteLine("		' Required method for Designer support - do not modify the contents of this method with the code editor.")
    Generator.WriteLine("		Private Sub InitializeComponent()")
    ' Grid handlers are attached under the same four-part relationship test used when the handlers
    ' were emitted, so every AddHandler names a method that exists in the generated class.
    Generator.WriteLine("			AddHandler Me.cmdOk.Click, AddressOf Me.cmdOk_Click")
    If GridFound Then
      For Each relationship In Generator.Table.ChildRelationships
        If TableExists(relationship.FKTableName, Generator.Tables) Then
          PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
          paramsControl = relationship.FindCustomParam("SelectRelationship")
          If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" Then
            If Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" Then
              If Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
                Generator.Write("			AddHandler Me.grd")
                Generator.Write(PascalTableName)
                Generator.Write(".PageIndexChanged, AddressOf Me.grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine("_PageIndexChanged")
                Generator.Write("			AddHandler Me.grd")
                Generator.Write(PascalTableName)
                Generator.Write(".SortCommand, AddressOf Me.grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine("_SortCommand")
                Generator.Write("			AddHandler Me.grd")
                Generator.Write(PascalTableName)
                Generator.Write(".ItemCreated, AddressOf Me.grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine("_ItemCreated")
                Generator.Write("			AddHandler Me.grd")
                Generator.Write(PascalTableName)
                Generator.Write(".PreRender, AddressOf Me.grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine("_PreRender")
                Generator.Write("			AddHandler Me.grd")
                Generator.Write(PascalTableName)
                Generator.Write(".ItemDataBound, AddressOf Me.grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine("_ItemDataBound")
              End If
            End If
          End If
        End If
      Next
    End If
    Generator.WriteLine("			AddHandler Me.Load, AddressOf Me.Page_Load")
    Generator.WriteLine("		End Sub")
    Generator.WriteLine("#End Region")

    Generator.WriteLine("")
    Generator.WriteLine("#Region ""Command button events""")
    Generator.WriteLine("		' Click Event Handler for the Ok Button")
    Generator.WriteLine("		Public Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)")
    ' Return to the referring screen
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      Generator.WriteLine("			myController.ShowPreviousStep()")
    Else
      Generator.WriteLine("			Response.Redirect(_txtReferringURL.Text)")
    End If
    Generator.WriteLine("		")
    Generator.WriteLine("		End Sub")
    Generator.WriteLine("#End Region")

    Generator.WriteLine("		")
    Generator.WriteLine("#Region ""Record population code""")
    Generator.WriteLine("		' Loads the record from the database and sets the form's controls")

    bfirst = True
    ' PopulateRecord takes one String per key column, in PKColumns order and named after the
    ' column; a table keyed on OrderId and LineNo gives PopulateRecord( ByVal OrderId As String,
    ' ByVal LineNo As String).
    Generator.Write("		Protected Sub PopulateRecord(")
    For Each column As ADOColumn In Generator.Table.PKColumns
      If bfirst Then
        Generator.Write(" ByVal ")
        Generator.Write(column.PascalCaseName)
        Generator.Write(" As String")
        bfirst = False
      Else
        Generator.Write(", ByVal ")
        Generator.Write(column.PascalCaseName)
        Generator.Write(" As String")
      End If
    Next
    Generator.WriteLine(")")

    ' The framework page hands loading to the controller's Load...View method, passing the default
    ' connection string, the keys and then the value label of each column whose ViewDisplay is
    ' true and whose control type is not none, in column order, one per line with a leading comma.
    If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
      Generator.Write("			myController.Load")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.WriteLine("View(")
      Generator.Write("				Settings.")
      Generator.Write(Generator.Table.ConnectionNameDefault)
      Generator.WriteLine("ConnectionString")
      For Each column As ADOColumn In Generator.Table.PKColumns
        Generator.Write("				, ")
        Generator.Write(column.PascalCaseName)
        Generator.WriteLine("")
      Next
      For Each column As ADOColumn In Generator.Table.Columns
        Dim ViewDisplay As Boolean = column.FindCustomParamBooleanWithDefault("ViewDisplay", True)
        If ViewDisplay = True And column.DefaultControlType <> "none" Then
          Generator.Write("				, lbl")
          Generator.Write(column.PascalCaseName)
          Generator.WriteLine("")
        End If
      Next
      Generator.WriteLine("			)")
    Else
      ' The plain page loads the entity through the table's Business class with the default
      ' connection string, the key values in order and a final True, and fills controls only when
      ' an object comes back, so a missing record leaves every label as it was.
      Generator.WriteLine("			' Get truncate limit from config")
      Generator.WriteLine("			Dim TruncateLimit As Integer = Settings.TruncateLimit")
      Generator.WriteLine("			")
      Generator.WriteLine("			' Get the record through the Business Services Object:")
      Generator.Write("			Dim obj As ")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.Write("Entity = ")
      Generator.Write(Generator.Parameters("Namespace"))
      Generator.Write(".")
      Generator.Write(Generator.Parameters("BLNamespace"))
      Generator.Write(".")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.Write("Business.Load(Settings.")
      Generator.Write(Generator.Table.ConnectionNameDefault)
      Generator.Write("ConnectionString")
      For Each column As ADOColumn In Generator.Table.PKColumns
        Generator.Write(", ")
        Generator.Write(column.PascalCaseName)
      Next
      Generator.WriteLine(", True)")

      Generator.WriteLine("			If Not (obj Is Nothing) Then")
      ' For each column flagged ViewAddToStateEngine the value is added to the session state
      ' engine under the column's Pascal-case name, and the engine is then assigned back to
      ' Settings.SessionStateEngine.
      If bIsCatStateEnginePresent = True Then
        Generator.WriteLine("				' Set the State Engine Values")
        Generator.WriteLine("				Dim objStateEngine As StateEngine = Settings.SessionStateEngine")
        For Each column As ADOColumn In Generator.Table.Columns
          Dim ViewAddToStateEngine As Boolean = column.FindCustomParamBooleanWithDefault("ViewAddToStateEngine", False)
          If ViewAddToStateEngine = True Then
            Generator.Write("				objStateEngine.AddItem(""")
            Generator.Write(column.PascalCaseName)
            Generator.Write(""", obj.")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(".ToString())")
          End If
        Next
        Generator.WriteLine("				Settings.SessionStateEngine = objStateEngine")
      End If

      Generator.WriteLine("				' A record was successfully loaded")
      Dim xmlParams As String
      Dim ControlType As String
      Dim ControlFixedList As String
      Dim ControlDateControl As String
      Dim LookupConnectionDefault As String
      Dim LookupTable As String
      Dim LookupColumn As String
      Dim LookupValue As String
      Dim LookupValue2 As String
      Dim ParameterColumn As String
      Dim ParameterCondition As String
      Dim format As Object
      Dim ViewDisplay As Boolean

      For Each column As ADOColumn In Generator.Table.Columns
        xmlParams = column.FindCustomParam("ColumnDisplayType")
        ControlType = Generator.GetXMLElement(xmlParams, "ControlType")
        LookupConnectionDefault = Generator.GetXMLElement(xmlParams, "LookupConnectionDefault")
        LookupTable = Generator.GetXMLElement(xmlParams, "LookupTable")
        ControlFixedList = Generator.GetXMLElement(xmlParams, "FixedList")
        LookupColumn = Generator.GetXMLElement(xmlParams, "LookupColumn")
        ControlDateControl = Generator.GetXMLElement(xmlParams, "DateControl")
        LookupValue = Generator.GetXMLElement(xmlParams, "LookupValue")
        LookupValue2 = Generator.GetXMLElement(xmlParams, "LookupValue2")
        ParameterColumn = Generator.GetXMLElement(xmlParams, "ParameterColumn")
        ParameterCondition = Generator.GetXMLElement(xmlParams, "ParameterCondition")
        format = column.FindCustomParam("DisplayFormat")
        ViewDisplay = column.FindCustomParamBooleanWithDefault("ViewDisplay", True)
        ' Metadata again overrides ViewDisplay so every column is filled here; ApplyMetaData has
        ' already decided which controls are visible.
        If hasMetaData = True Then ViewDisplay = True

        ' The value treatment is chosen in this order: DatePicker columns are parsed and
        ' reformatted with Settings.DateFormat, a parse failure being swallowed and the label left
        ' unchanged; lookup-backed controls get a LabelBuilder; image columns get an image URL;
        ' formatted columns go through FormatString; any other column with a control receives the
        ' raw value. Because DatePicker is tested first, a date column configured as a lookup is
        ' still shown as a date.
        If ViewDisplay Then
          If column.DefaultControlType = "DatePicker" Then
            Generator.WriteLine("				Try")
            Generator.Write("					lbl")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".Text = DateTime.Parse(obj.")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(").ToString(Settings.DateFormat)")
            Generator.WriteLine("				Catch")
            Generator.WriteLine("				End Try")

          ElseIf (ControlType = "DropDown" And ControlFixedList <> "True") Or ControlType = "Popup" Or ControlType = "TreePopup" Then
            Generator.Write("				' set up ")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(" labelbuilder")
            Generator.Write("				Dim lb")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(" As LabelBuilder = new LabelBuilder")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".LabelControl = lbl")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(" ")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".ConnectionName = """)
            Generator.Write(LookupConnectionDefault)
            Generator.WriteLine("ConnectionString"" ")
            If Generator.Parameters("ADONETDatabaseClient") = "OleDb" Then
              Generator.Write("				lb")
              Generator.Write(column.PascalCaseName)
              Generator.WriteLine(".ConnectType = ""OleDb"" ")
            Else
              Generator.Write("				lb")
              Generator.Write(column.PascalCaseName)
              Generator.WriteLine(".ConnectType = ""SqlClient""")
            End If
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(".DelimiterStartChar = ""[""")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(".DelimiterEndChar = ""]""")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".SchemaName = """)
            Generator.Write(GetSchemaName(LookupTable))
            Generator.WriteLine("""")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".TableName = """)
            Generator.Write(GetTableName(LookupTable))
            Generator.WriteLine("""")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".TextColumns.Add(""")
            Generator.Write(LookupValue)
            Generator.WriteLine(""")")
            If LookupValue2 <> "" Then
              Generator.Write("				lb")
              Generator.Write(column.PascalCaseName)
              Generator.Write(".TextColumns.Add(""")
              Generator.Write(LookupValue2)
              Generator.WriteLine(""")")
            End If
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".ValueColumn = """)
            Generator.Write(LookupColumn)
            Generator.WriteLine("""")
            ' Non-numeric values get an apostrophe as SelectedValueDelimiter, while numeric values
            ' are handed to the LabelBuilder without one.
            If (Not column.IsNumeric) Or column.DefaultControlType = "DatePicker" Then
              Generator.Write("				lb")
              Generator.Write(column.PascalCaseName)
              Generator.WriteLine(".SelectedValueDelimiter = ""'""")
            End If
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".SelectedValue = obj.")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine("")
            If ParameterColumn <> "" Then
              Generator.Write("				lb")
              Generator.Write(column.PascalCaseName)
              Generator.Write(".Filter = """)
              Generator.Write(ParameterColumn)
              Generator.Write(" ")
              Generator.Write(ParameterCondition)
              Generator.WriteLine("""")
            End If
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(".MaxLength = TruncateLimit")
            Generator.Write("				lb")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(".Populate()				")
          ElseIf (column.DataType = "image") Then
            Generator.WriteLine("				' Display the Image")
            Generator.Write("				Dim img")
            Generator.Write(column.PascalCaseName)
            Generator.Write("SQL As String = ""Select ")
            Generator.Write(column.SqlEncodedColumnNameEscapedVB)
            Generator.Write(" From ")
            Generator.Write(Generator.Table.SqlEncodedFullTableNameEscapedVB)
            Generator.WriteLine("""")
            ' Each key adds one condition, the first after WHERE and the rest after AND: checkbox
            ' keys compare to EncodeSqlBoolean text, DatePicker keys match any time on that day
            ' through a lower bound and an end-of-day upper bound, numeric keys are appended
            ' unquoted, and all other keys are quoted through EncodeSql.
            Dim separator = " WHERE "
            For Each wherecolumn As ADOColumn In Generator.Table.PKColumns
              If wherecolumn.DefaultControlType = "checkbox" Then
                Generator.Write("				img")
                Generator.Write(column.PascalCaseName)
                Generator.Write("SQL += """)
                Generator.Write(separator)
                Generator.Write(wherecolumn.SqlEncodedColumnNameEscapedVB)
                Generator.Write(" = '"" + StringHandling.EncodeSqlBoolean(")
                Generator.Write(wherecolumn.PascalCaseName)
                Generator.WriteLine(") + ""'""")
              ElseIf wherecolumn.DefaultControlType = "DatePicker" Then
                Generator.Write("				img")
                Generator.Write(column.PascalCaseName)
                Generator.Write("SQL += """)
                Generator.Write(separator)
                Generator.Write(wherecolumn.SqlEncodedColumnNameEscapedVB)
                Generator.Write(" >= '"" + StringHandling.MakeSqlServerDate(")
                Generator.Write(wherecolumn.PascalCaseName)
                Generator.WriteLine(".ToString()) + ""'""")
                ' The separator is switched to AND before the upper bound is written, so the two
                ' halves of a date range are joined by AND even when the date is the first key.
                separator = " AND "
                Generator.Write("				img")
                Generator.Write(column.PascalCaseName)
                Generator.Write("SQL += """)
                Generator.Write(separator)
                Generator.Write(wherecolumn.SqlEncodedColumnNameEscapedVB)

                Generator.Write(" <= '"" + StringHandling.MakeSqlServerDateOnly(")
                Generator.Write(wherecolumn.PascalCaseName)
                Generator.WriteLine(".ToString()) + "" 23:59:59.999'""")
              ElseIf wherecolumn.IsNumeric Then
                Generator.Write("				img")
                Generator.Write(column.PascalCaseName)
                Generator.Write("SQL += """)
                Generator.Write(separator)
                Generator.Write(wherecolumn.SqlEncodedColumnNameEscapedVB)
                Generator.Write(" = "" + ")
                Generator.Write(wherecolumn.PascalCaseName)
                Generator.WriteLine("")
              Else
                Generator.Write("				img")
                Generator.Write(column.PascalCaseName)
                Generator.Write("SQL += """)
                Generator.Write(separator)
                Generator.Write(wherecolumn.SqlEncodedColumnNameEscapedVB)
                Generator.Write(" = '"" + StringHandling.EncodeSql(")
                Generator.Write(wherecolumn.PascalCaseName)
                Generator.WriteLine(") + ""'""")
              End If

              separator = " AND "
            Next
            Generator.Write("				img")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".Src = ""../_inc/CatDisplayImage.aspx?Command="" + StringHandling.EncodeUrl(img")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine("SQL)")
          ElseIf (format <> "N/A" And format <> "") And (column.DefaultControlType <> "none") Then
            Generator.WriteLine("				' format values appropriately")
            ' With metadata, the column's DisplayFormat attribute overrides the configured format,
            ' which is passed as that attribute's default.
            If hasMetaData = True Then
              Generator.Write("				lbl")
              Generator.Write(column.PascalCaseName)
              Generator.Write(".Text = StringHandling.FormatString(PageMetaData.GetItemAttribute(""DisplayFormat"", """)
              Generator.Write(Generator.EscapedVB(column.ColumnName))
              Generator.Write(""",""")
              Generator.Write(format)
              Generator.Write("""), obj.")
              Generator.Write(column.PascalCaseName)
              Generator.WriteLine(")")
            Else
              Generator.Write("				lbl")
              Generator.Write(column.PascalCaseName)
              Generator.Write(".Text = StringHandling.FormatString(""")
              Generator.Write(format)
              Generator.Write(""", obj.")
              Generator.Write(column.PascalCaseName)
              Generator.WriteLine(")")
            End If
          ElseIf column.DefaultControlType <> "none" Then
            Generator.Write("				lbl")
            Generator.Write(column.PascalCaseName)
            Generator.Write(".Text = obj.")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine("")
          End If
        End If
      Next

      ' Grids are bound only after a record has loaded. The first grid is bound unconditionally,
      ' then an If on an empty lblSystemError opens and the remaining grids bind inside it, so
      ' with grids A, B and C, B and C are skipped when A records an error. GridFound comes from
      ' the same test, so the If is opened before the closing End If is written.
      If GridFound Then
        Generator.WriteLine("				' get data for grid(s)")
        Dim FirstSearch As Boolean = True
        For Each relationship In Generator.Table.ChildRelationships
          If TableExists(relationship.FKTableName, Generator.Tables) Then
            PascalTableName = relationship.PascalCaseFKTableName & relationship.RelationshipTableSequenceFormatted
            paramsControl = relationship.FindCustomParam("SelectRelationship")
            If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" AndAlso Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Grid" Then
              If FirstSearch Then
                Generator.Write("				BindGrid(grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine(")")
                Generator.WriteLine("				If lblSystemError.Text.Length = 0 Then")
                FirstSearch = False
              Else
                Generator.Write("					BindGrid(grd")
                Generator.Write(PascalTableName)
                Generator.WriteLine(")")
              End If
            End If
            Generator.WriteLine("				")
          End If
        Next
        Generator.WriteLine("				End If")
      End If
      Generator.WriteLine("			End If")
    End If
    Generator.WriteLine("		End Sub")
    Generator.WriteLine("#End Region")

    ' The class and namespace opened near the top are closed here, after PopulateRecord in both
    ' presentation modes.
    Generator.WriteLine("	End Class")
    Generator.WriteLine("End Namespace")
    Generator.WriteLine("")

  End Sub

  ''' <summary>
  ''' Returns True for the first table in tbls whose TableName equals tblname and False for an empty
  ''' collection or no match; every relationship loop uses it to skip children whose table is not in
  ''' the generator's table set.
  ''' </summary>
  Function TableExists(ByVal tblname As String, ByVal tbls As ADOTables) As Boolean
    For Each tbl As ADOTable In tbls
      If tbl.TableName = tblname Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Returns the text before the first dot of a lookup table name, or an empty string when there is
  ''' no dot: dbo.Status gives dbo and a.b.c gives a.
  ''' </summary>
  Public Function GetSchemaName(ByVal TableName As String) As String
    Dim Schema As String = String.Empty
    Dim iPos As Integer
    iPos = TableName.IndexOf(".")
    If iPos <> -1 Then
      Schema = TableName.Substring(0, iPos)
    End If
    Return Schema
  End Function

  ''' <summary>
  ''' Returns the text after the first dot, or the whole name when there is none: dbo.Status gives
  ''' Status, a.b.c gives b.c and Status stays Status.
  ''' </summary>
  Public Function GetTableName(ByVal TableName As String) As String
    Dim Table As String = TableName
    Dim iPos As Integer
    iPos = TableName.IndexOf(".")
    If iPos <> -1 Then
      Table = TableName.Substring(iPos + 1)
    End If
    Return Table
  End Function

  ''' <summary>
  ''' Counts child relationships that pass the table, select and collection checks and are shown as
  ''' tabs; any count above zero means the page has tab children. It differs from the grid test only
  ''' in requiring Show As Tab, so no relationship is counted both as a tab and as a grid.
  ''' </summary>
  Function HasTabChildrenCheck(ByRef Generator As SchemaGenerator) As Boolean
    Dim tccount As Integer = 0
    For Each relationship As ADORelationship In Generator.Table.ChildRelationships
      If TableExists(relationship.FKTableName, Generator.Tables) Then
        Dim paramsControl As String = relationship.FindCustomParam("SelectRelationship")
        If Generator.GetXMLElement(paramsControl, "RelationshipSelect", "True") = "True" Then
          If Generator.GetXMLElement(paramsControl, "RelationshipChildCollection", "True") = "True" Then
            If Generator.GetXMLElement(paramsControl, "RelationshipChildTabControl") = "Show As Tab" Then
              tccount = tccount + 1
            End If
          End If
        End If
      End If
    Next
    If tccount > 0 Then
      Return True
    Else
      Return False
    End If
  End Function
End Class
