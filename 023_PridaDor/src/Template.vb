' Emits an ASP.NET help page: a page directive built from three generator parameters, then a
' static frameset holding a banner, a contents list and a main pane.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub New()
        
    End Sub

    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

' Write calls without a line break join into one directive; with PageSuffix "vb", CodeFile becomes
' helpframe.aspx.vb.
Generator.Write("<%@ Page language=""")
Generator.Write(Generator.Parameters("PageLanguage"))
Generator.Write(""" CodeFile=""helpframe.aspx.")
Generator.Write(Generator.Parameters("PageSuffix"))
Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
Generator.Write(Generator.Parameters("Namespace"))
' Namespace prefixes the fixed class path, so "Site" gives Inherits="Site.help.helpframe".
Generator.WriteLine(".help.helpframe"" %>")
Generator.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
Generator.WriteLine("<html>")
Generator.WriteLine(vbTab & "<head>")
Generator.WriteLine(vbTab & vbTab & "<title>Help</title>")
Generator.WriteLine(vbTab & vbTab & "<link href=""../_css/Default.css"" type=""text/css"" rel=""stylesheet"">")
Generator.WriteLine(vbTab & "</head>" & vbTab)
' The banner row gets 30 pixels and the nested columns get the rest; the contents column is 230
' pixels wide.
Generator.WriteLine("  <frameset rows=""30,*"" border=0>")
Generator.WriteLine(vbTab & "  <frame name=""banner"" src=""helpinfo.aspx"" scrolling=""no"" noresize>")
Generator.WriteLine(vbTab & "  <frameset cols=""230,*"" border=0>")
Generator.WriteLine(vbTab & vbTab & "  <frame name=""contents"" src=""helpfiles.aspx"">")
' FileName is written as literal text, so the generated page evaluates it per request, not the
' generator.
Generator.WriteLine(vbTab & vbTab & "  <frame name=""main"" src=""<%=FileName%>"">")
Generator.WriteLine(vbTab & "  </frameset>")
Generator.WriteLine("  <noframes>")
Generator.WriteLine("    <p>")
Generator.WriteLine("    This HTML frameset displays multiple Web pages. To view this frameset, ")
Generator.WriteLine("    use a Web browser that supports HTML 4.0 and later.")
Generator.WriteLine("    </p>")
Generator.WriteLine("  </noframes>")
Generator.WriteLine("  </frameset>")
Generator.WriteLine("</html>")

    End Sub

End Class
