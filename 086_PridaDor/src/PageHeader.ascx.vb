''' <summary>
''' Emits, through the generator's Write and WriteLine calls, the VB.NET source of a PageHeader user
''' control code-behind, filling in the UserName, SystemDescription and Namespace parameters. The
''' text comes out strictly in call order: a comment banner with a change-log line, the Imports, the
''' namespace and class, then the control's fields, its PageMode property, and its load, setup and
''' init wiring.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Appending twenty spaces makes the string at least twenty characters long, so the
        ' Substring below cannot run past its end. For example, "abc" becomes "abc" followed by 17
        ' spaces, and a longer name is cut to its first twenty characters.
        Dim paddedUserName As String = Generator.Parameters("UserName") & "                    "
        paddedUserName = paddedUserName.Substring(0, 20)
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   PageHeader")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  Page Header control code behind file")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        ' The change-log row lines up with the header above. "' " plus the 11-character date plus
        ' 10 spaces puts the name at column 23, under "By". The 20-character name plus one space
        ' then starts "Initial release" at column 44, under "Modifications".
        Generator.Write("' ")
        ' The month abbreviation is formatted with the generator's current culture.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(paddedUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports Cyralor.Framework ")
        Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
        Generator.WriteLine("Imports System.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Drawing ")
        Generator.WriteLine("Imports System.Data ")
        Generator.WriteLine("Imports System ")
        ' The same Namespace parameter qualifies MenuTab below, so the generated MenuTab type must
        ' sit in this namespace.
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(" ")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class PageHeader ")
        Generator.WriteLine(" Inherits System.Web.UI.UserControl ")
        Generator.WriteLine("   Protected pnlHeader As System.Web.UI.WebControls.Panel ")
        Generator.WriteLine("   Protected pnlTreeMenuContainer As System.Web.UI.WebControls.Panel ")
        Generator.WriteLine("   Protected pnlTreeMenu As System.Web.UI.WebControls.Panel ")
        Generator.WriteLine("   Protected pnlFlatMenuContainer As System.Web.UI.WebControls.Panel ")
        Generator.WriteLine("   Protected pnlFlatMenu As System.Web.UI.WebControls.Panel ")
        Generator.WriteLine("   Protected HelpLink As System.Web.UI.WebControls.HyperLink ")
        Generator.Write("   Protected MenuTab1 As ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".MenuTab ")
        Generator.WriteLine("   Private mPageMode As Boolean = False ")
        Generator.WriteLine("")
        ' Every assignment to PageMode runs SetupForm immediately, so the header and menu
        ' visibility follow the new value without waiting for a page event.
        Generator.WriteLine("   Public Property PageMode() As Boolean ")
        Generator.WriteLine("     Get ")
        Generator.WriteLine("       Return mPageMode ")
        Generator.WriteLine("     End Get ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       mPageMode = value ")
        Generator.WriteLine("       SetupForm ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        ' pnlActiveMenu stays Nothing until SetupMenu assigns it.
        Generator.WriteLine("   Private pnlActiveMenu As System.Web.UI.WebControls.Panel = Nothing ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) ")
        ' In the emitted code, the menu panels are chosen only on the first request, not on
        ' postbacks.
        Generator.WriteLine("     If Not Page.IsPostBack Then ")
        Generator.WriteLine("       SetupMenu ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("     ' Setup help icon")
        ' Doubled quotes here come out as single quotes in the generated file. The emitted link
        ' calls a client-side ShowHelp with the current page name plus ".html".
        Generator.WriteLine("     HelpLink.NavigateUrl = ""javascript:ShowHelp('"" + StringHandling.GetPageName(Request.ServerVariables(""PATH_INFO"").ToString) + "".html')"" ")
        Generator.WriteLine("     HelpLink.ImageUrl = Settings.GetImageDirForUserControl() + ""/treeview/icon_help.gif""")
        Generator.WriteLine("     HelpLink.ToolTip = ""Click here for help on this screen."" ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub SetupForm() ")
        ' SetupMenu must run first, because it assigns pnlActiveMenu; the next lines dereference
        ' that field.
        Generator.WriteLine("     SetupMenu ")
        Generator.WriteLine("     pnlHeader.Visible = Not PageMode ")
        Generator.WriteLine("     pnlActiveMenu.Visible = Not PageMode ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub SetupMenu() ")
        ' ToUpper makes the test case-insensitive, and any other setting value selects the flat
        ' menu and hides MenuTab1.
        Generator.WriteLine("     If Settings.MenuStyle.ToUpper = ""VERTICAL"" Then ")
        Generator.WriteLine("       pnlActiveMenu = pnlTreeMenu ")
        Generator.WriteLine("       pnlTreeMenuContainer.Visible = True ")
        Generator.WriteLine("       MenuTab1.Visible = True ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       pnlActiveMenu = pnlFlatMenu ")
        Generator.WriteLine("       pnlFlatMenuContainer.Visible = True ")
        Generator.WriteLine("       MenuTab1.Visible = False ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' The emitted Page_Load has no Handles clause. Its only hookup is the AddHandler in
        ' InitializeComponent, so dropping this OnInit override would stop Page_Load from ever
        ' running.
        Generator.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
        Generator.WriteLine("     InitializeComponent ")
        Generator.WriteLine("     MyBase.OnInit(e) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub InitializeComponent() ")
        Generator.WriteLine("     AddHandler Me.Load, AddressOf Me.Page_Load ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace")
    End Sub

End Class
