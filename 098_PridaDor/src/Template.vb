''' <summary>
''' Writes the source of a Visual Basic HttpApplication subclass named Global, line by line, through
''' the generator it is given, with empty handlers for application, session and request events. The
''' only variable part is the namespace, read from the generator's parameters.
''' </summary>
Public Class Template
    ''' <summary>
    ''' Generator is passed ByRef, but the method never reassigns it; it only calls Write, WriteLine
    ''' and Parameters.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Generator.WriteLine("Imports System ")
        Generator.WriteLine("Imports System.Collections ")
        Generator.WriteLine("Imports System.ComponentModel ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Web.SessionState ")

        ' Write rather than WriteLine keeps the namespace value on the same output line as the
        ' keyword, and the empty WriteLine below ends that line.
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class Global ")
        Generator.WriteLine(" Inherits System.Web.HttpApplication ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public Sub New() ")
        ' Visual Basic lets a parameterless Sub be called without parentheses, so the generated
        ' constructor still calls the InitializeComponent emitted below.
        Generator.WriteLine("     InitializeComponent ") 'NOTE the omission of the brackets () after InitializeComponent
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Application_EndRequest(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Session_End(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Protected Sub Application_End(ByVal sender As Object, ByVal e As EventArgs) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' This must still be emitted, because the generated constructor calls it and the output
        ' would not compile without it.
        Generator.WriteLine("   Private Sub InitializeComponent() ")
        Generator.WriteLine("   End Sub ")
        ' These lines close the class and namespace opened above, so any new generated member must
        ' be written before them.
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace") 'Namespace 
    End Sub
End Class
