' Builds the markup of an ASP.NET home page by writing text, in order, through the SchemaGenerator
' passed in. The page directive, master type, user-control registration and namespace import are
' written first, filling their variable parts from the generator's Parameters collection. A single
' content block follows: a tab control, a logo, a welcome line and fixed help text. Everything is
' plain text to the generator; the inline server expressions run only when the generated page is
' served.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices

Public Class Template
    ''' <summary>
    ''' The output order must be kept: ASP.NET expects the @ directives ahead of the content markup,
    ''' and each closing tag pairs with one opened earlier in this method.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        'MAIN PAGE GOES HERE
        Generator.Write("<%@ Page CodeFile=""Default.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        ' Inherits takes the NameSpace parameter plus "._Default", so with a value of "Shop" the
        ' page inherits Shop._Default.
        Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("._Default"" %>")
        ' MasterType gives the generated page a Master property typed as the namespace's
        ' CATBaseMaster class, not the plain MasterPage base type.
        Generator.Write("<%@ MasterType TypeName=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")
        ' The "Include" tag prefix and "PageGroupTabs" tag name registered here must match the
        ' element written into the content block below, or the page fails to parse.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        ' Imports the configured namespace into the generated page, so types declared in it can be
        ' named without qualification in the inline expressions below.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(""" %>")
        ' ContentPlaceHolderid must name a placeholder that the master page defines.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<table border=""0"" width=""100%"">")
        Generator.WriteLine("  <tr>")
        Generator.WriteLine("    <td>")
        ' Written as literal text; the generator does not evaluate the <%= %> expression.
        Generator.WriteLine("                <img src=""<%=Settings.GetImageDirForUserControl()%>/CATLogo.gif"" alt=""CAT Logo"" />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                <br />")
        ' HtmlEncode escapes markup characters in HeaderTitle before they are written into the
        ' page.
        Generator.WriteLine("                Welcome to the <%=Server.HtmlEncode(Settings.HeaderTitle)%> Web Application<br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                This application has been creating using CAT (Fenbevio's Automation Technology).<br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                This home page - default.aspx - is a simple aspx page that you can modify to meet")
        Generator.WriteLine("                your needs.<br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                If you have chosen security then the application will include two default logins")
        Generator.WriteLine("                - admin@test.com and user@test.com both with a password of password! - once you")
        Generator.WriteLine("                have logged in you can change these by going to the Admin section.<br />")
        Generator.WriteLine("                <br />")
        Generator.WriteLine("                By default CAT will create a Home, User, Web Services (if selected) and Admin menu")
        Generator.WriteLine("                items. The User menu will include all of your List pages - unless you used the Menu")
        Generator.WriteLine("                builder to reorganize them. Similarly the Web Services menu will contain a list of")
        Generator.WriteLine("                web services pages.<br />")
        Generator.WriteLine("                <br />")
        ' The help list is fixed text and does not depend on any generator parameter.
        Generator.WriteLine("                The Admin menu gives you access to a range of features including:")
        Generator.WriteLine("                <ul>")
        Generator.WriteLine("                    <li>Maintain Menu - this will allow you to quickly add new menu groups/items or hide")
        Generator.WriteLine("                        groups/items</li>")
        Generator.WriteLine("                    <li>Maintain Meta Data - this section will allow you to quickly turn off or on fields")
        Generator.WriteLine("                        and generally change the way the application works</li>")
        Generator.WriteLine("                    <li>Maintain Tabs - if you have chosen to display related data using tabs then you will")
        Generator.WriteLine("                        be able to show/hide or rename tabs</li>")
        Generator.WriteLine("                    <li>Maintain Resources - if you have chosen the Content Management sub component then")
        Generator.WriteLine("                        you will allow you to create and modify resources</li>")
        Generator.WriteLine("                    <li>Maintain Settings - will allow you to quickly change various aspects of the look")
        Generator.WriteLine("                        and feel of the application</li>")
        Generator.WriteLine("                    <li>Maintain Users - will allow you to add or remove users and allocate them to new")
        Generator.WriteLine("                        roles</li>")
        Generator.WriteLine("                    <li>Change Password - will allow you to change the password of the account you are logged")
        Generator.WriteLine("                        into</li>")
        Generator.WriteLine("                    <li>Maintain Roles - allows you to add or change existing roles to be used through the")
        Generator.WriteLine("                        application. Assignment of roles to individual pages needs to be set in CAT.</li>")
        Generator.WriteLine("                </ul>")
        Generator.WriteLine("    </td>")
        Generator.WriteLine("  </tr>")
        Generator.WriteLine("</table>")
        ' Closes the asp:Content element opened earlier; it must remain the last line written.
        Generator.WriteLine("</asp:Content>")
    End Sub
End Class
