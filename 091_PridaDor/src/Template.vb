' Generates the Visual Basic source of an ASP.NET code-behind page that shows one CatUser record
' read-only, by streaming text through the generator's Write and WriteLine calls. The output is
' just these calls concatenated in order, so reordering them reorders the generated file. Values
' from Generator.Parameters are spliced in for the header, the imports, the namespace and the tab
' control type. In the emitted page, Page_Load loads the record and remembers the referring URL on
' the first request. cmdOk_Click later sends the user back to that URL.
Imports SchemaHandlerADO = PelnoBex.SchemaHandler.SchemaHandlerADO
Imports BaseSchemaHandler = PelnoBex.BaseServices
Public Class Template

    ''' <summary>
    ''' Generator is only read and written through, never reassigned, so ByRef has no effect here;
    ''' every piece of output accumulates in the generator's own writer.
    ''' </summary>
    Sub GenerateCode(ByRef Generator As SchemaHandlerADO.SchemaGenerator)
        ' Padding with 20 spaces and then cutting to 20 characters gives a fixed-width column;
        ' "abc" becomes "abc" plus 17 spaces, and a 25-character name keeps only its first 20
        ' characters.
        Dim UserName As String = Generator.Parameters("UserName") & "                    "
        UserName = UserName.Substring(0, 20) & ""

        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   CatUserView")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  WebForm to load and display a database record from the")
        Generator.WriteLine("'               CatUser table")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        ' The change-log row lines up with the header above: the 11-character date plus 10 spaces
        ' puts the padded user name under the "By" column.
        Generator.Write("' ")
        ' The month abbreviation comes from the current culture, so the header text depends on the
        ' machine running the generator.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports System ")
        Generator.WriteLine("Imports System.Collections ")
        Generator.WriteLine("Imports System.ComponentModel ")
        Generator.WriteLine("Imports System.Data ")
        ' The ADO.NET client namespace is appended to System.Data, so a value such as SqlClient
        ' yields "Imports System.Data.SqlClient".
        Generator.Write("Imports System.Data.")
        Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
        Generator.WriteLine("")
        Generator.WriteLine("Imports System.Drawing ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Web.SessionState ")
        Generator.WriteLine("Imports System.Web.UI ")
        Generator.WriteLine("Imports System.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
        ' Two imports are built as Namespace plus "." plus the business-layer and data-layer
        ' sub-namespaces.
        Generator.Write("Imports ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine("")
        Generator.Write("Imports ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.WriteLine("")
        Generator.WriteLine("Imports Cyralor.Framework ")
        Generator.WriteLine("Imports Cyralor.Framework.Web")
        ' The generated class sits in the Namespace parameter; the matching End Namespace is the
        ' last line written.
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(" ")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class CatUserView ")
        Generator.WriteLine(" Inherits System.Web.UI.Page ")
        ' ASP.NET binds these Protected fields to the markup controls by ID, so each generated
        ' name must match an ID in the page's markup.
        Generator.WriteLine("   Protected lblTopTab1Caption As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelUserId As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblUserId As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelEmailAddress As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblEmailAddress As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelSurname As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblSurname As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelFirstName As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblFirstName As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelSecondName As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblSecondName As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelContactNumber As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblContactNumber As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblLabelUserGroupId As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblUserGroupId As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected lblDBErrorMessage As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected _txtReferringURL As System.Web.UI.WebControls.TextBox ")
        Generator.WriteLine("   Protected lblSystemError As System.Web.UI.WebControls.Label ")
        Generator.WriteLine("   Protected cmdOk As System.Web.UI.WebControls.Button ")
        Generator.WriteLine("   Protected txtOriginalValueUserId As System.Web.UI.WebControls.TextBox ")
        Generator.WriteLine("   Protected NavToSub As System.Web.UI.HtmlControls.HtmlInputHidden ")
        ' The tab control's type is qualified with the Namespace parameter, so a PageGroupTabs
        ' class must exist in that namespace of the generated project.
        Generator.Write("   Protected PageGroupTabs1 As ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".PageGroupTabs ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) ")
        ' The record load and the referrer capture run only on the first request; on postback the
        ' text boxes keep their posted values, which cmdOk_Click relies on.
        Generator.WriteLine("     If Not IsPostBack Then ")
        Generator.WriteLine("       PageGroupTabs1.TabText = ""Cat User"" ")
        ' UserId is copied into txtOriginalValueUserId before loading, so the key survives
        ' postbacks; with no UserId the labels stay empty.
        Generator.WriteLine("       If Not (Request(""UserId"") Is Nothing) Then ")
        Generator.WriteLine("         txtOriginalValueUserId.Text = Request(""UserId"").ToString ")
        Generator.WriteLine("         PopulateRecord(txtOriginalValueUserId.Text) ")
        Generator.WriteLine("       End If ")
        ' Without an HTTP referrer, the current page's own path becomes the return target.
        Generator.WriteLine("       If Not (Request.ServerVariables(""HTTP_REFERER"") Is Nothing) Then ")
        Generator.WriteLine("         _txtReferringURL.Text = Request.ServerVariables(""HTTP_REFERER"").ToString ")
        Generator.WriteLine("       Else ")
        Generator.WriteLine("         _txtReferringURL.Text = Request.ServerVariables(""PATH_INFO"").ToString ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End If ")
        ' These hover-colour attributes are added on every request, postbacks included, because
        ' they are outside the IsPostBack block.
        Generator.WriteLine("     cmdOk.Attributes.Add(""onmouseover"", "";this.style.color='"" + Settings.RolloverTabColorScheme + ""';"") ")
        Generator.WriteLine("     cmdOk.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"") ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' InitializeComponent runs before MyBase.OnInit, so the Click and Load handlers are
        ' attached before the Load event fires.
        Generator.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
        Generator.WriteLine("     InitializeComponent ")
        Generator.WriteLine("     MyBase.OnInit(e) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub InitializeComponent() ")
        Generator.WriteLine("     AddHandler Me.cmdOk.Click, AddressOf Me.cmdOk_Click ")
        Generator.WriteLine("     AddHandler Me.Load, AddressOf Me.Page_Load ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) ")
        Generator.WriteLine("     Dim target As Uri = Nothing ")
        ' The stored URL is resolved against the request URL and used only if it is http or https
        ' and its authority matches the request's; "/list.aspx" resolves to the same host and
        ' passes, while a URL on another host falls through to the Else branch.
        Generator.WriteLine("     If Uri.TryCreate(Request.Url, _txtReferringURL.Text, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) AndAlso String.Compare(target.Authority, Request.Url.Authority, StringComparison.OrdinalIgnoreCase) = 0 Then ")
        Generator.WriteLine("       Response.Redirect(target.AbsoluteUri) ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       Response.Redirect(Request.ServerVariables(""PATH_INFO"").ToString) ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' CatUserBusiness.Load receives the literal "ConnectionString", the key and True; when it
        ' returns Nothing, no label is changed.
        Generator.WriteLine("   Protected Sub PopulateRecord(ByVal UserId As String) ")
        Generator.WriteLine("     Dim obj As CatUserEntity = CatUserBusiness.Load(""ConnectionString"", UserId, True) ")
        Generator.WriteLine("     If Not (obj Is Nothing) Then ")
        ' Label text is rendered as raw HTML, so each field is HTML-encoded before display.
        Generator.WriteLine("       lblUserId.Text = HttpUtility.HtmlEncode(obj.UserId) ")
        Generator.WriteLine("       lblEmailAddress.Text = HttpUtility.HtmlEncode(obj.EmailAddress) ")
        Generator.WriteLine("       lblSurname.Text = HttpUtility.HtmlEncode(obj.Surname) ")
        Generator.WriteLine("       lblFirstName.Text = HttpUtility.HtmlEncode(obj.FirstName) ")
        Generator.WriteLine("       lblSecondName.Text = HttpUtility.HtmlEncode(obj.SecondName) ")
        Generator.WriteLine("       lblContactNumber.Text = HttpUtility.HtmlEncode(obj.ContactNumber) ")
        ' The group label is filled by UISupport.PopulateLabel, which is passed the
        ' dbo.CatUserGroup table, the GroupDescription and UserGroupId column names, and the
        ' record's UserGroupId instead of the value being written directly.
        Generator.WriteLine("       UISupport.PopulateLabel(""ConnectionString"", lblUserGroupId, ""dbo.CatUserGroup"", ""GroupDescription"", ""UserGroupId"", obj.UserGroupId, """", -1) ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        ' These closing lines must pair with the class and namespace opened earlier, or the
        ' generated file will not compile.
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace")
    End Sub

End Class
