' Generates Visual Basic source for an ASP.NET user control named MandatoryField, writing it line
' by line through the supplied generator. The emitted control exposes an Enabled flag that shows
' or hides its image, sets the image source when the page loads, and attaches that load handler
' during initialisation.
Imports PelnoBex.SchemaHandler
Imports PelnoBex.SchemaHandler.XMLSchema

Public Class Template
Sub GenerateCode(ByRef Generator as SchemaHandlerADO.SchemaGenerator)
With Generator
.WriteLine("Imports System ")
.WriteLine("Imports System.Data ")
.WriteLine("Imports System.Drawing ")
.WriteLine("Imports System.Web ")
.WriteLine("Imports System.Web.UI.WebControls ")
.WriteLine("Imports System.Web.UI.HtmlControls ")
.Write("Namespace ")
' The emitted namespace comes from the generator's "NameSpace" parameter.
.Write(.Parameters("NameSpace"))
.WriteLine("")
.WriteLine("")
.WriteLine(" Public Class MandatoryField ")
.WriteLine(" Inherits System.Web.UI.UserControl ")
.WriteLine("   Private mEnabled As Boolean = True ")
.WriteLine("   Protected imgMandatoryField As System.Web.UI.HtmlControls.HtmlImage ")
.WriteLine("")
.WriteLine("   Public Property Enabled() As Boolean ")
.WriteLine("     Get ")
.WriteLine("       Return mEnabled ")
.WriteLine("     End Get ")
.WriteLine("     Set ")
.WriteLine("       mEnabled = value ")
' The setter reads imgMandatoryField, so in the generated control that field must be assigned
' before Enabled is set.
.WriteLine("       If mEnabled Then ")
.WriteLine("         imgMandatoryField.Visible = True ")
.WriteLine("       Else ")
.WriteLine("         imgMandatoryField.Visible = False ")
.WriteLine("       End If ")
.WriteLine("     End Set ")
.WriteLine("   End Property ")
.WriteLine("")
.WriteLine("   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) ")
' Doubled quotes emit a normal string literal, so the output reads
' Settings.GetImageDirForUserControl + "/dots/reddot.gif".
.WriteLine("     Me.imgMandatoryField.Src = Settings.GetImageDirForUserControl + ""/dots/reddot.gif""")
.WriteLine("     ")
.WriteLine("     ")
.WriteLine("   End Sub ")
.WriteLine("")
.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
' InitializeComponent runs before MyBase.OnInit, so Page_Load is attached before the Load event
' can fire.
.WriteLine("     InitializeComponent ")
.WriteLine("     MyBase.OnInit(e) ")
.WriteLine("   End Sub ")
.WriteLine("")
.WriteLine("   Private Sub InitializeComponent() ")
.WriteLine("     AddHandler Me.Load, AddressOf Me.Page_Load ")
.WriteLine("   End Sub ")
.WriteLine(" End Class ")
.WriteLine("End Namespace")
End With
End Sub
End Class
