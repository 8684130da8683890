''' <summary>
''' Emits the Visual Basic source of an ASP.NET user control, ChildTabs, that shows a set of
''' DataGrids as clickable tabs with one grid visible at a time. GenerateCode writes a header
''' comment block filled from the generator's UserName and SystemDescription parameters and today's
''' date, then imports, a namespace taken from the Namespace parameter, and the whole class body
''' line by line through the generator's Write and WriteLine. In the emitted class, grids are
''' registered through AddGrids, OnPreRender renders the tab HTML into a Literal in one row or
''' several, and two registered client scripts hide every grid and then reveal the one whose index
''' is held in a hidden field.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Output is produced strictly in call order, so the order of the Write and WriteLine calls
    ''' below is the order of the generated text; the only inputs are three entries of
    ''' Generator.Parameters and the current date.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Appending twenty spaces and then keeping the first twenty characters gives a field of
        ' exactly twenty characters, so the modifications column lines up: "ann" becomes "ann"
        ' followed by 17 spaces, and a 25-character name is cut to its first 20.
        Dim paddedUserName As String = Generator.Parameters("UserName") & "                    "
        paddedUserName = paddedUserName.Substring(0, 20)
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   ChildTabs")
        Generator.WriteLine("'")
        ' Write emits text without ending the line, so the project name is placed on the same line
        ' as the label, and the empty WriteLine that follows closes that line.
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  Treeform code behind class")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' ")
        ' The format gives a two-digit day, the abbreviated month name from the current culture,
        ' and a four-digit year; the fixed run of spaces after it and the padded name keep the
        ' release line under the Date, Build# and By headings.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(paddedUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        ' The emitted code uses fully qualified names for StringBuilder, Interlocked and Math, so
        ' only these imports are needed for DataGrid, ArrayList and the HTML control types.
        Generator.WriteLine("Imports System.Collections ")
        Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
        Generator.WriteLine("Imports System.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Drawing ")
        Generator.WriteLine("Imports System.Data ")
        Generator.WriteLine("Imports System ")
        ' The namespace name is inserted as given, with no checking, and the block it opens is
        ' closed by the last WriteLine of this method.
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(" ")
        Generator.WriteLine("")
        ' The two protected fields below are filled by ASP.NET from controls with matching ids in
        ' the control's markup, so a Literal named litTableContents and a hidden input named
        ' CurrentlySelectedSub must exist there.
        Generator.WriteLine(" Public Class ChildTabs ")
        Generator.WriteLine(" Inherits System.Web.UI.UserControl ")
        Generator.WriteLine("   Protected litTableContents As System.Web.UI.WebControls.Literal ")
        Generator.WriteLine("   Protected CurrentlySelectedSub As System.Web.UI.HtmlControls.HtmlInputHidden ")
        ' mGrids holds the registered grids in tab order, so tab number N always stands for
        ' mGrids(N); tabCount is a running index shared between the row builders and CreateTab;
        ' the defaults give one row of tabs and five tabs per row when several rows are used.
        Generator.WriteLine("   Private mGrids As ArrayList ")
        Generator.WriteLine("   Private tabCount As Integer = 0 ")
        Generator.WriteLine("   Private mAddMode As Boolean = False ")
        Generator.WriteLine("   Private mGridEditMode As Boolean = False ")
        Generator.WriteLine("   Private mSingleTabRow As Boolean = True ")
        Generator.WriteLine("   Private mTabNumberPerRow As Integer = 5 ")
        Generator.WriteLine("")
        ' Write-only: each assignment appends one grid instead of replacing the list, creating the
        ' list on first use and ignoring a grid the list already contains, so the order of
        ' assignments fixes the tab order.
        Generator.WriteLine("   Public WriteOnly Property AddGrids() As DataGrid ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       If mGrids Is Nothing Then ")
        Generator.WriteLine("         mGrids = New ArrayList ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("       If Not mGrids.Contains(value) Then ")
        Generator.WriteLine("         mGrids.Add(value) ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' When set to True, OnPreRender skips both tab building and the hide script, so the
        ' control renders no tabs at all.
        Generator.WriteLine("   Public WriteOnly Property AddMode() As Boolean ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       mAddMode = value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' Defaults to True, which forces the single-row layout no matter how many grids are
        ' registered; the multi-row layout is used only after this is set to False.
        Generator.WriteLine("   Public Property SingleTabRow() As Boolean ")
        Generator.WriteLine("     Get ")
        Generator.WriteLine("       Return mSingleTabRow ")
        Generator.WriteLine("     End Get ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       mSingleTabRow = value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' Read by OnPreRender to pick the layout and by CreateMultipleTabs to split grids into
        ' rows; CreateMultipleTabs expects a value above zero.
        Generator.WriteLine("   Public Property TabNumberPerRow() As Integer ")
        Generator.WriteLine("     Get ")
        Generator.WriteLine("       Return mTabNumberPerRow ")
        Generator.WriteLine("     End Get ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       mTabNumberPerRow = value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' Empty handler; InitializeComponent attaches it to the Load event.
        Generator.WriteLine("   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Tabs are built in PreRender, after event handlers have run, so grid edit state and the
        ' hidden field value are already current. Example: 3 grids with 5 per row use CreateTabs;
        ' 7 grids with SingleTabRow False use CreateMultipleTabs; 7 grids with SingleTabRow True
        ' still use CreateTabs. The hide script is registered in both cases.
        Generator.WriteLine("   Protected Overloads Overrides Sub OnPreRender(ByVal e As EventArgs) ")
        Generator.WriteLine("     If Not mAddMode Then ")
        Generator.WriteLine("       If (mGrids.Count < mTabNumberPerRow) OrElse mSingleTabRow Then ")
        Generator.WriteLine("         CreateTabs ")
        Generator.WriteLine("       Else ")
        Generator.WriteLine("         CreateMultipleTabs ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("       CreateHideChildGridsScript ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' InitializeComponent runs before the base OnInit so the Load handler is attached before
        ' any later stage raises Load.
        Generator.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
        Generator.WriteLine("     InitializeComponent ")
        Generator.WriteLine("     MyBase.OnInit(e) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub InitializeComponent() ")
        Generator.WriteLine("     AddHandler Me.Load, AddressOf Me.Page_Load ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Builds a single row of tabs: an outer table with left and right cap cells around an
        ' inner table whose one row holds a cell per grid, then registers a startup script that
        ' shows the selected grid.
        Generator.WriteLine("   Public Sub CreateTabs() ")
        Generator.WriteLine("     Dim curGrid As DataGrid ")
        Generator.WriteLine("     Dim TabLabel As String = """" ")
        Generator.WriteLine("     Dim strCurrentlySelectedSection As String = ""0"" ")
        ' The hidden field carries the selected tab index across postbacks; when empty, "0" is
        ' used and written back so the first grid is selected and CreateTab's server-side
        ' comparison has a value to match.
        Generator.WriteLine("     If Not (CurrentlySelectedSub.Value.Length = 0) Then ")
        Generator.WriteLine("       strCurrentlySelectedSection = CurrentlySelectedSub.Value ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       CurrentlySelectedSub.Value = strCurrentlySelectedSection ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     Dim strTabContents As System.Text.StringBuilder = New System.Text.StringBuilder ")
        Generator.WriteLine("     strTabContents.Append("""") ")
        ' Resetting the counter makes the first tab ChildTab0, so each tab's number equals its
        ' grid's index in mGrids, which the click script and the startup script both depend on.
        Generator.WriteLine("     tabCount = 0 ")
        ' Quotes are escaped at two levels: """" in this generator literal becomes "" in the
        ' emitted VB, which becomes a single quote mark in the HTML, so border=""""0"""" ends up
        ' as border="0"; the leading Chr(9) tabs and trailing Chr(10) only indent and break the
        ' HTML text.
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<table border=""""0"""" cellpadding=""""0"""" cellspacing=""""0"""" width=""""100%"""" ID=""""Table6"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<tr valign=""""top"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' Cap image names are built from the image directory, TabStyle and TabColorScheme joined
        ' as tabback, style, hyphen, scheme, then -left.gif here and -right.gif for the closing
        ' cap, so changing either setting switches the whole image set.
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td width=""""50"""" background='"" + Settings.GetImageDirForUserControl + ""/tabback"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""-left.gif'>&nbsp;</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td valign=""""middle"""" background='"" + Settings.GetImageDirForUserControl + ""/tabback"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""-middle.gif' width="""""""" height=""""25"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<table border=""""0"""" cellpadding=""""0"""" cellspacing=""""0"""" ID=""""Table7"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<tr>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' This scan must finish before any CreateTab call, because CreateTab reads mGridEditMode
        ' to choose between interactive tabs and a tooltip-only tab; one grid with a row in edit
        ' is enough to set it.
        Generator.WriteLine("     Dim x As Integer = 0 ")
        Generator.WriteLine("     While x < mGrids.Count ")
        Generator.WriteLine("       curGrid = CType(mGrids(x), DataGrid) ")
        ' A DataGrid reports EditItemIndex -1 when no row is being edited, so any other value
        ' means a row is open for editing.
        Generator.WriteLine("       If Not (curGrid.EditItemIndex = -1) Then ")
        Generator.WriteLine("         mGridEditMode = True ")
        Generator.WriteLine("         ' break ")
        Generator.WriteLine("       End If ")
        ' Only the side effect matters here: Interlocked.Increment adds one to x and the value
        ' from Math.Min is discarded, so this acts as x += 1; the same form advances every loop
        ' counter in the emitted class.
        Generator.WriteLine("       System.Math.Min(System.Threading.Interlocked.Increment(x),x-1) ")
        Generator.WriteLine("     End While ")
        Generator.WriteLine("     Dim x1 As Integer = 0 ")
        Generator.WriteLine("     While x1 < mGrids.Count ")
        Generator.WriteLine("       curGrid = CType(mGrids(x1), DataGrid) ")
        ' The tab text is the grid's TabLabel attribute when present, otherwise its ClientID;
        ' MaxLabelLength uses the same rule so widths match the text shown.
        Generator.WriteLine("       If curGrid.Attributes(""TabLabel"") Is Nothing Then ")
        Generator.WriteLine("         TabLabel = curGrid.ClientID.ToString ")
        Generator.WriteLine("       Else ")
        Generator.WriteLine("         TabLabel = curGrid.Attributes(""TabLabel"").ToString ")
        Generator.WriteLine("       End If ")
        ' Grids are passed in list order, so each CreateTab call's tabCount lines up with the grid
        ' it describes, and the ClientID becomes the target the tab reveals.
        Generator.WriteLine("       strTabContents.Append(CreateTab(TabLabel, curGrid.ClientID.ToString)) ")
        Generator.WriteLine("       System.Math.Min(System.Threading.Interlocked.Increment(x1),x1-1) ")
        Generator.WriteLine("     End While ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</tr>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</table>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td width=""""50"""" background='"" + Settings.GetImageDirForUserControl + ""/tabback"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""-right.gif'>&nbsp;</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</tr>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</table>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' The whole tab markup is delivered through the Literal as one string, replacing any
        ' earlier text.
        Generator.WriteLine("     litTableContents.Text = strTabContents.ToString ")
        Generator.WriteLine("     Dim Script As System.Text.StringBuilder = New System.Text.StringBuilder ")
        Generator.WriteLine("     Script.Append(""<script>"") ")
        Generator.WriteLine("     Script.Append(""try {"") ")
        Generator.WriteLine("     Script.Append(""hideChildGrids();"") ")
        ' The hidden field value is parsed as an index into mGrids and that grid's ClientID is
        ' used as a script identifier. Example: value "2" emits the third grid's ClientID followed
        ' by .style.display='block', after hideChildGrids has hidden all of them.
        Generator.WriteLine("     Script.Append(CType(mGrids(Integer.Parse(strCurrentlySelectedSection)), DataGrid).ClientID.ToString + "".style.display='block';"") ")
        Generator.WriteLine("     Script.Append("""" & Microsoft.VisualBasic.Chr(9) & ""}"") ")
        ' The script body sits in a try with an empty catch so a missing element or function does
        ' not raise a browser script error.
        Generator.WriteLine("     Script.Append(""catch (error) {}"") ")
        Generator.WriteLine("     Script.Append(""</script>"") ")
        ' The key includes this control's ClientID, so two ChildTabs on one page each register
        ' their own script while a repeat call for the same control is skipped.
        Generator.WriteLine("     If Not Page.IsStartupScriptRegistered(Me.ClientID + ""ChildTabsScript"") Then ")
        Generator.WriteLine("       Page.RegisterStartupScript(Me.ClientID + ""ChildTabsScript"", Script.ToString) ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Same steps as CreateTabs, but the inner table gets one row per TabNumberPerRow grids,
        ' cap images are set through a style with background-repeat: no-repeat, and CreateTab
        ' gives every text cell the same width.
        Generator.WriteLine("   Public Sub CreateMultipleTabs() ")
        Generator.WriteLine("     Dim curGrid As DataGrid ")
        Generator.WriteLine("     Dim TabLabel As String = """" ")
        Generator.WriteLine("     Dim strCurrentlySelectedSection As String = ""0"" ")
        Generator.WriteLine("     If Not (CurrentlySelectedSub.Value.Length = 0) Then ")
        Generator.WriteLine("       strCurrentlySelectedSection = CurrentlySelectedSub.Value ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       CurrentlySelectedSub.Value = strCurrentlySelectedSection ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     Dim strTabContents As System.Text.StringBuilder = New System.Text.StringBuilder ")
        Generator.WriteLine("     strTabContents.Append("""") ")
        Generator.WriteLine("     tabCount = 0 ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<table border=""""0"""" cellpadding=""""0"""" cellspacing=""""0"""" width=""""100%"""" ID=""""Table6"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<tr valign=""""top"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' Using a background-image style with no-repeat keeps each cap image from tiling when the
        ' taller multi-row table stretches the cell.
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td width=""""50"""" style=""""background-image: url('"" + Settings.GetImageDirForUserControl + ""/tabback"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""-left.gif'); background-repeat: no-repeat;"""">&nbsp;</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td valign=""""middle"""" style=""""background-image: url('"" + Settings.GetImageDirForUserControl + ""/tabback"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""-middle.gif'); background-repeat: no-repeat;"""" width="""""""" height=""""25"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<table border=""""0"""" cellpadding=""""0"""" cellspacing=""""0"""" ID=""""Table7"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' Same edit scan as in CreateTabs; it has to run before the row loop below calls
        ' CreateTab.
        Generator.WriteLine("     Dim x As Integer = 0 ")
        Generator.WriteLine("     While x < mGrids.Count ")
        Generator.WriteLine("       curGrid = CType(mGrids(x), DataGrid) ")
        Generator.WriteLine("       If Not (curGrid.EditItemIndex = -1) Then ")
        Generator.WriteLine("         mGridEditMode = True ")
        Generator.WriteLine("         ' break ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("       System.Math.Min(System.Threading.Interlocked.Increment(x),x-1) ")
        Generator.WriteLine("     End While ")
        Generator.WriteLine("     Dim outerloop As Integer = 0 ")
        ' A row is built while its first index is below the grid count. With 7 grids and 5
        ' per row, rows 0 and 1 are built. TabNumberPerRow is expected to be
        ' above zero.
        Generator.WriteLine("     While (outerloop * mTabNumberPerRow) < mGrids.Count ")
        ' Each pass of the outer loop opens one table row, which the inner loop fills and the
        ' append after it closes.
        Generator.WriteLine("       strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<tr>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("       Dim x1 As Integer = 0 ")
        ' The inner loop always makes TabNumberPerRow passes but emits a cell only for indices
        ' that exist: with 7 grids and 5 per row, row 1 emits indices 5 and 6 and passes x1 = 2 to
        ' 4 add nothing, so the last row is shorter.
        Generator.WriteLine("       While x1 < mTabNumberPerRow ")
        Generator.WriteLine("         If (x1 + (outerloop * mTabNumberPerRow)) < mGrids.Count Then ")
        ' The grid index is the position in the row plus the row's first index; for row 1,
        ' position 1 with 5 per row gives index 6.
        Generator.WriteLine("           curGrid = CType(mGrids(x1 + (outerloop * mTabNumberPerRow)), DataGrid) ")
        Generator.WriteLine("           If curGrid.Attributes(""TabLabel"") Is Nothing Then ")
        Generator.WriteLine("             TabLabel = curGrid.ClientID.ToString ")
        Generator.WriteLine("           Else ")
        Generator.WriteLine("             TabLabel = curGrid.Attributes(""TabLabel"").ToString ")
        Generator.WriteLine("           End If ")
        ' tabCount is reset only once before all rows, so numbering continues across rows and tab
        ' 6 still matches mGrids(6).
        Generator.WriteLine("           strTabContents.Append(CreateTab(TabLabel, curGrid.ClientID.ToString)) ")
        Generator.WriteLine("         End If ")
        Generator.WriteLine("         System.Math.Min(System.Threading.Interlocked.Increment(x1),x1-1) ")
        Generator.WriteLine("       End While ")
        Generator.WriteLine("       strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</tr>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' Advances to the next row; the loop ends once the next row's first index would reach the
        ' grid count.
        Generator.WriteLine("       System.Math.Min(System.Threading.Interlocked.Increment(outerloop),outerloop-1) ")
        Generator.WriteLine("     End While ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</table>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td width=""""50"""" style=""""background-image: url('"" + Settings.GetImageDirForUserControl + ""/tabback"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""-right.gif'); background-repeat: no-repeat;"""">&nbsp;</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' The multi-row layout adds an empty 50-pixel cell after the right cap.
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td width=""""50"""" >&nbsp;</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</tr>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     strTabContents.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""</table>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     litTableContents.Text = strTabContents.ToString ")
        Generator.WriteLine("     Dim Script As System.Text.StringBuilder = New System.Text.StringBuilder ")
        Generator.WriteLine("     Script.Append(""<script>"") ")
        Generator.WriteLine("     Script.Append(""try {"") ")
        Generator.WriteLine("     Script.Append(""hideChildGrids();"") ")
        ' Shows the selected grid on page load exactly as in CreateTabs.
        Generator.WriteLine("     Script.Append(CType(mGrids(Integer.Parse(strCurrentlySelectedSection)), DataGrid).ClientID.ToString + "".style.display='block';"") ")
        Generator.WriteLine("     Script.Append("""" & Microsoft.VisualBasic.Chr(9) & ""}"") ")
        Generator.WriteLine("     Script.Append(""catch (error) {}"") ")
        Generator.WriteLine("     Script.Append(""</script>"") ")
        Generator.WriteLine("     If Not Page.IsStartupScriptRegistered(Me.ClientID + ""ChildTabsScript"") Then ")
        Generator.WriteLine("       Page.RegisterStartupScript(Me.ClientID + ""ChildTabsScript"", Script.ToString) ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Returns the HTML for one tab cell and advances tabCount. The tab's number is tabCount at
        ' the moment of the call, so callers must reset tabCount first and call this once per grid
        ' in grid order. strTarget is the grid's ClientID.
        Generator.WriteLine("   Public Function CreateTab(ByVal strTabText As String, ByVal strTarget As String) As String ")
        Generator.WriteLine("     Dim tab As System.Text.StringBuilder = New System.Text.StringBuilder ")
        ' The outer cell gets id ChildTab followed by the number and Span; the image cells below
        ' get ChildTab followed by the number, with _Left and _Right suffixes, and the scripts
        ' locate them by those names.
        Generator.WriteLine("     tab.Append("""" & Microsoft.VisualBasic.Chr(9) & ""<td id=""""ChildTab"" + tabCount.ToString + ""Span"""""" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' Mouse and click handlers are emitted only when no grid is in edit mode, so switching
        ' tabs is blocked while a row is being edited.
        Generator.WriteLine("     If Not mGridEditMode Then ")
        ' On mouse out, the tab's three cells return to their normal images unless this tab is the
        ' selected one, which is checked in the browser by comparing the hidden field value with
        ' this tab's number.
        Generator.WriteLine("       tab.Append("""" & Microsoft.VisualBasic.Chr(9) & ""onmouseout=""""if ("" + CurrentlySelectedSub.ClientID + "".value != "" + tabCount.ToString + "")"") ")
        Generator.WriteLine("       tab.Append(""{ChildTab"" + tabCount.ToString + ""_Left.background='"" + Settings.GetImageDirForUserControl + ""/tab"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_left.gif';"") ")
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + "".background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_mid.gif';"") ")
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + ""_Right.background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_right.gif';}"""""" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' On mouse over, the cursor becomes a hand and, unless this tab is selected, the cells
        ' take their images from the client-side objects RollOverTabLeft, RollOverTab and
        ' RollOverTabRight.
        Generator.WriteLine("       tab.Append("""" & Microsoft.VisualBasic.Chr(9) & ""onmouseover=""""this.style.cursor='hand';if ("" + CurrentlySelectedSub.ClientID + "".value != "" + tabCount.ToString + "")"") ")
        Generator.WriteLine("       tab.Append(""{ChildTab"" + tabCount.ToString + ""_Left.background=RollOverTabLeft.src;"") ")
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + "".background=RollOverTab.src;"") ")
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + ""_Right.background=RollOverTabRight.src; }"""""" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' The click handler first resets the previously selected tab: it builds that tab's cell
        ' names from the hidden field value and finds them with eval, so tab 3 would reset
        ' ChildTab3_Left, ChildTab3 and ChildTab3_Right to the normal images.
        Generator.WriteLine("       tab.Append("""" & Microsoft.VisualBasic.Chr(9) & ""onclick=""""eval('ChildTab' + "" + CurrentlySelectedSub.ClientID + "".value + '_Left').background='"" + Settings.GetImageDirForUserControl + ""/Tab"") ")
        Generator.WriteLine("       tab.Append(Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_Left.gif';"") ")
        Generator.WriteLine("       tab.Append(""eval('ChildTab' + "" + CurrentlySelectedSub.ClientID + "".value).background='"" + Settings.GetImageDirForUserControl + ""/Tab"") ")
        Generator.WriteLine("       tab.Append(Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_Mid.gif';"") ")
        Generator.WriteLine("       tab.Append(""eval('ChildTab' + "" + CurrentlySelectedSub.ClientID + "".value + '_Right').background='"" + Settings.GetImageDirForUserControl + ""/Tab"") ")
        Generator.WriteLine("       tab.Append(Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_Right.gif';"") ")
        ' Then the clicked tab's cells take their images from the SelectedTabLeft, SelectedTab and
        ' SelectedTabRight objects.
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + ""_Left.background=SelectedTabLeft.src;"") ")
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + "".background=SelectedTab.src;"") ")
        Generator.WriteLine("       tab.Append(""ChildTab"" + tabCount.ToString + ""_Right.background=SelectedTabRight.src;"") ")
        ' The hidden field receives this tab's number, so after a postback CreateTabs marks and
        ' shows the same grid; the target ClientID is also written to a NavToSub field of a form
        ' named frmServer.
        Generator.WriteLine("       tab.Append(CurrentlySelectedSub.ClientID + "".value='"" + tabCount.ToString + ""';frmServer.NavToSub.value='"" + strTarget + ""';"") ")
        ' All grids are hidden and then only the target is shown, using showChildGrid with the
        ' grid's ClientID.
        Generator.WriteLine("       tab.Append(""hideChildGrids();showChildGrid('"" + strTarget + ""');"""""") ")
        Generator.WriteLine("     Else ")
        ' In edit mode the cell gets only a tooltip, with no handlers.
        Generator.WriteLine("       tab.Append("""" & Microsoft.VisualBasic.Chr(9) & ""Title=""""A grid is currently being edited"""""") ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     tab.Append("">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<table border=0 cellpadding=0 cellspacing=0>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<tr valign=""""middle"""">"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td id=""""ChildTab"" + tabCount.ToString + ""_Left"""" align='center' nowrap width='36' height='19' alt=''"") ")
        ' Server-side check of the current selection: the tab's number as text is compared with
        ' the hidden field value, so tab 2 matches "2" and uses the images of
        ' SelectedTabColorScheme instead of TabColorScheme.
        Generator.WriteLine("     If tabCount.ToString = CurrentlySelectedSub.Value Then ")
        Generator.WriteLine("       tab.Append("" background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.SelectedTabColorScheme + ""_Left.gif' width='36' height='19'"") ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       tab.Append("" background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_Left.gif' width='36' height='19'"") ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     tab.Append(""></td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' In a single row each text cell is as wide as its label; with several rows every cell
        ' gets the same width so columns line up from one row to the next.
        Generator.WriteLine("     If mSingleTabRow Then ")
        Generator.WriteLine("       tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td class=""""TabText"""" nowrap id='ChildTab"" + tabCount.ToString + ""' align='center' height='19' alt='"" + strTabText + ""'"") ")
        Generator.WriteLine("     Else ")
        ' The width allows 7 pixels per character of the longest label plus 20; a longest label of
        ' 10 characters gives 90px. MaxLabelLength rescans every grid on each call.
        Generator.WriteLine("       Dim ExpandedWidth As Integer = (MaxLabelLength * 7) + 20 ")
        Generator.WriteLine("       tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td class=""""TabText"""" width="""""" + ExpandedWidth.ToString + ""px"""" nowrap id='ChildTab"" + tabCount.ToString + ""' align='center' height='19' alt='"" + strTabText + ""'"") ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     If tabCount.ToString = CurrentlySelectedSub.Value Then ")
        Generator.WriteLine("       tab.Append("" background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.SelectedTabColorScheme + ""_Mid.gif'>"") ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       tab.Append("" background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_Mid.gif'>"") ")
        Generator.WriteLine("     End If ")
        ' The label is placed into the cell, and into the alt attribute above, exactly as
        ' received.
        Generator.WriteLine("     tab.Append(strTabText) ")
        Generator.WriteLine("     tab.Append(""</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' The right cell follows the same selected-or-normal image rule as the left and middle
        ' cells.
        Generator.WriteLine("     tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td id=""""ChildTab"" + tabCount.ToString + ""_Right"""" align='center' nowrap width='36' height='19' alt=''"") ")
        Generator.WriteLine("     If tabCount.ToString = CurrentlySelectedSub.Value Then ")
        Generator.WriteLine("       tab.Append("" background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.SelectedTabColorScheme + ""_Right.gif' width='36' height='19'"") ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       tab.Append("" background='"" + Settings.GetImageDirForUserControl + ""/Tab"" + Settings.TabStyle.ToString + ""-"" + Settings.TabColorScheme.ToString + ""_Right.gif' width='36' height='19'"") ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     tab.Append(""></td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' A 5-pixel empty cell separates this tab from the next.
        Generator.WriteLine("     tab.Append("""" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & """" & Microsoft.VisualBasic.Chr(9) & ""<td width=""""5""""></td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     tab.Append(""</tr>"" & Microsoft.VisualBasic.Chr(10) & ""</table>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        Generator.WriteLine("     tab.Append(""</td>"" & Microsoft.VisualBasic.Chr(10) & """") ")
        ' The counter advances after all ids are written, so the next call produces the next tab
        ' number.
        Generator.WriteLine("     System.Math.Min(System.Threading.Interlocked.Increment(tabCount),tabCount-1) ")
        Generator.WriteLine("     Return tab.ToString ")
        Generator.WriteLine("   End Function ")
        Generator.WriteLine("")
        ' Returns the length of the longest tab label over all registered grids, using the
        ' attribute-or-ClientID rule, or 0 when the list is empty.
        Generator.WriteLine("   Private Function MaxLabelLength() As Integer ")
        Generator.WriteLine("     Dim MaximumLabelLength As Integer = 0 ")
        Generator.WriteLine("     Dim curGrid As DataGrid = Nothing ")
        Generator.WriteLine("     Dim TabLabel As String = """" ")
        Generator.WriteLine("     Dim x As Integer = 0 ")
        Generator.WriteLine("     While x < mGrids.Count ")
        Generator.WriteLine("       curGrid = CType(mGrids(x), DataGrid) ")
        Generator.WriteLine("       If curGrid.Attributes(""TabLabel"") Is Nothing Then ")
        Generator.WriteLine("         TabLabel = curGrid.ClientID.ToString ")
        Generator.WriteLine("       Else ")
        Generator.WriteLine("         TabLabel = curGrid.Attributes(""TabLabel"").ToString ")
        Generator.WriteLine("       End If ")
        ' A strictly greater test keeps the first longest value; ties do not change the result.
        Generator.WriteLine("       If TabLabel.Length > MaximumLabelLength Then ")
        Generator.WriteLine("         MaximumLabelLength = TabLabel.Length ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("       System.Math.Min(System.Threading.Interlocked.Increment(x),x-1) ")
        Generator.WriteLine("     End While ")
        Generator.WriteLine("     Return MaximumLabelLength")
        Generator.WriteLine("   End Function ")
        Generator.WriteLine("")
        ' Builds the client function hideChildGrids, which sets every registered grid's display to
        ' none; both the startup script and each tab's click handler call it.
        Generator.WriteLine("   Private Sub CreateHideChildGridsScript() ")
        Generator.WriteLine("     Dim curGrid As DataGrid = Nothing ")
        Generator.WriteLine("     Dim Script As System.Text.StringBuilder = New System.Text.StringBuilder ")
        Generator.WriteLine("     Script.Append(""<script>"") ")
        Generator.WriteLine("     Script.Append(""function hideChildGrids() {"") ")
        Generator.WriteLine("     Dim x As Integer = 0 ")
        Generator.WriteLine("     While x < mGrids.Count ")
        Generator.WriteLine("       curGrid = CType(mGrids(x), DataGrid) ")
        ' Each grid gets its own try with an empty catch, so one missing element does not stop the
        ' rest from being hidden.
        Generator.WriteLine("       Script.Append(""try {"") ")
        ' The grid's ClientID is used as a bare script identifier, relying on the browser exposing
        ' elements by id as global names.
        Generator.WriteLine("       Script.Append(curGrid.ClientID + "".style.display = """"none"""";"") ")
        Generator.WriteLine("       Script.Append("""" & Microsoft.VisualBasic.Chr(9) & ""}"") ")
        Generator.WriteLine("       Script.Append(""catch (error) {}"") ")
        Generator.WriteLine("       System.Math.Min(System.Threading.Interlocked.Increment(x),x-1) ")
        Generator.WriteLine("     End While ")
        Generator.WriteLine("     Script.Append(""}"") ")
        Generator.WriteLine("     Script.Append(""</script>"") ")
        ' A client script block is emitted near the start of the form and a startup script near
        ' its end, so hideChildGrids is defined before the startup script from CreateTabs calls
        ' it, even though this registration happens later in OnPreRender.
        Generator.WriteLine("     If Not Page.IsClientScriptBlockRegistered(Me.ClientID + ""HideChildGridsScript"") Then ")
        Generator.WriteLine("       Page.RegisterClientScriptBlock(Me.ClientID + ""HideChildGridsScript"", Script.ToString) ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace")
    End Sub

End Class
