' Emits the markup of an ASP.NET page through the supplied SchemaGenerator, splicing three
' generator parameters into the page directive and writing the remaining HTML unchanged, one call
' per fragment in output order.
Imports System.IO
Imports PelnoBex.BaseServices


Public Class Template
    #Region " Code Generator "

    ''' <summary>
    ''' The directive line is built from several Write calls and ended by a single WriteLine, so its
    ''' pieces must stay in this order with no WriteLine between them.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        With Generator
            Generator.Write("<%@ Page language=""")
            Generator.Write( .Parameters("PageLanguage") )
            ' With PageSuffix "vb", this yields CodeFile="ReourceDownload.aspx.vb".
            Generator.Write( """ CodeFile=""ReourceDownload.aspx.")
            Generator.Write( .Parameters("PageSuffix") )
            Generator.Write( """ AutoEventWireup=""false"" Inherits=""")
            ' With Namespace "App", the page inherits App.ReourceDownload, which must match the
            ' class declared in the code-behind file.
            Generator.Write( .Parameters("Namespace") )
            Generator.WriteLine( ".ReourceDownload"" %>")
            Generator.WriteLine( "")
            Generator.WriteLine( "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
            Generator.WriteLine( "")
            Generator.WriteLine( "<html xmlns=""http://www.w3.org/1999/xhtml"" >")
            Generator.WriteLine( "<head runat=""server"">")
            Generator.WriteLine( "    <title>Untitled Page</title>")
            Generator.WriteLine( "</head>")
            Generator.WriteLine( "<body>")
            ' The form runs at the server, so the hidden TextBox1 and Button1 become controls that
            ' the inheriting class can reach.
            Generator.WriteLine( "		<form id=""Form1"" method=""post"" runat=""server"">")
            Generator.WriteLine( "			<asp:TextBox id=""TextBox1"" runat=""server"" Visible=""False""></asp:TextBox>")
            Generator.WriteLine( "			<h3>Download File</h3>")
            Generator.WriteLine( "			<P>")
            Generator.WriteLine( "				<br>")
            Generator.WriteLine( "				<b>Please wait file your is about to download...</b>")
            Generator.WriteLine( "				<br>")
            Generator.WriteLine( "				<br>")
            Generator.WriteLine( "				<asp:Button id=""Button1"" runat=""server"" Text=""Ok""></asp:Button></P>")
            Generator.WriteLine( "			<P>")
            Generator.WriteLine( "				<br>")
            Generator.WriteLine( "		</form>")
            Generator.WriteLine( "</body>")
            Generator.WriteLine( "</html>")
        End With
    End Sub
    #End Region

End Class
