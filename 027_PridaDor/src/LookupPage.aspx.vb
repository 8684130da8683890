''' <summary>
''' Generates the Visual Basic source of an ASP.NET code-behind class named LookupPage by writing
''' text through the supplied generator. The output is written in order: a header comment block,
''' Imports lines, then a namespace taken from the Namespace parameter. Inside it is a page class
''' with a Lookup1 field and handlers that set its caption from the request. The parameters
''' UserName, SystemDescription and Namespace are read from the generator.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Appending 20 spaces and keeping the first 20 characters gives a fixed-width column, so
        ' "ann" becomes "ann" plus 17 spaces and longer names are cut to 20 characters.
        Dim userName As String = Generator.Parameters("UserName") & "                    "
        userName = userName.Substring(0, 20)

        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   LookupPage")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  LookupPage code behind file")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' ")
        ' The month appears as an abbreviated name, whose text follows the current culture.
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(userName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports System ")
        Generator.WriteLine("Imports System.Collections ")
        Generator.WriteLine("Imports System.ComponentModel ")
        Generator.WriteLine("Imports System.Data ")
        Generator.WriteLine("Imports System.Drawing ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Web.SessionState ")
        Generator.WriteLine("Imports System.Web.UI ")
        Generator.WriteLine("Imports System.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(" ")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class LookupPage ")
        Generator.WriteLine(" Inherits System.Web.UI.Page ")
        Generator.Write("   Protected Lookup1 As ")
        ' The same Namespace parameter names the enclosing namespace, so the emitted Lookup type
        ' is expected in that namespace.
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".Lookup ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) ")
        ' Doubled quotes in these literals come out as single quotes in the emitted code, whose
        ' check skips an absent or empty Caption value.
        Generator.WriteLine("     If Not (Request(""Caption"") Is Nothing) AndAlso Not (Request(""Caption"") = """") Then ")
        ' The emitted code HTML-encodes the request value before it becomes the caption.
        Generator.WriteLine("       Lookup1.Caption = Server.HtmlEncode(Request(""Caption"")) ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
        ' The emitted OnInit wires Page_Load before calling the base OnInit, so the handler is
        ' attached before the Load event is raised.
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
