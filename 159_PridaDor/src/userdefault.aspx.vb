''' <summary>
''' Emits the markup of an ASP.NET content page by writing text line by line to the supplied
''' generator, with nothing returned. Page, MasterType, Register and Import directives come first,
''' their names filled from generator parameters. They are followed by one content block holding a
''' tab control and a static welcome table. Output follows call order, so the directives must stay
''' ahead of the content element.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        ' The CodeFile name is "UserDefault.aspx." plus the PageSuffix parameter, so a suffix of
        ' "vb" yields UserDefault.aspx.vb, and Inherits joins the NameSpace parameter with
        ' ".UserDefault".
        Generator.Write("<%@ Page CodeFile=""UserDefault.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(".UserDefault"" %>")

        Generator.Write("<%@ MasterType TypeName=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")

        ' The PageGroupTabs element inside the content block depends on the Include tag prefix
        ' registered here.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")

        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(""" %>")

        ' ContentPlaceHolderid must match a placeholder declared in the master page for this block
        ' to be placed.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<table border=""0"" width=""100%"">")
        Generator.WriteLine("  <tr>")
        Generator.WriteLine("    <td>")
        ' The generator does not evaluate the <%= %> expressions but writes them verbatim, so
        ' ASP.NET evaluates them against Settings when the generated page runs.
        Generator.WriteLine("                <img src=""<%=Settings.GetImageDirForUserControl()%>/CATLogo.gif"" alt=""CAT Logo"" />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                Welcome to the <%=Settings.HeaderTitle%> Web Application User Page<br />")
        Generator.WriteLine("                <br />")
        ' The tab-indented lines differ from the space-indented ones only in the whitespace of the
        ' emitted markup.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "This page has been created using CAT (Fenbevio's Automation Technology).<br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "This User page - userdefault.aspx - is a simple aspx page that you can modify to meet your needs.<br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "By default the User node on the menu will contain a list of all of the Listing pages.  You can quickly move these to other nodes or create new menu nodes to match the functionality you require in the Maintain Menu section provided off the Admin node when logged in as an Administrator.  Access to the nodes can be filtered using role based security.  You can also hide nodes that you do not want to make available.<br />")
        Generator.WriteLine("    </td>")
        Generator.WriteLine("  </tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("</asp:Content>")

    End Sub

End Class
