' Emits, line by line through the generator, the markup of an ASP.NET content page for browsing
' resource types. The page directive values come from the generator's Parameters collection: the
' page language, the code-behind file suffix, and the namespace that prefixes the page and master
' class names. The output depends on order: directives must come before the asp:Content block, and
' each opened tag is closed by a later WriteLine before the content block ends.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
    ''' <summary>
    ''' Writes the whole page in one pass and returns nothing, so the text builds up inside the
    ''' generator.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' CodeFile and Inherits are built from parameters, so a PageSuffix of "vb" gives CodeFile
        ' CatResourceTypeBrowse.aspx.vb. Doubled quotes produce literal quote characters in the
        ' output.
        Generator.WriteLine("<%@ Page Language=""" & Generator.Parameters("PageLanguage") & """ MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceTypeBrowse.aspx." & Generator.Parameters("PageSuffix") & """ Inherits=""" & Generator.Parameters("NameSpace") & ".CatResourceTypeBrowse"" %>")
        Generator.WriteLine("<%@ MasterType TypeName=""" & Generator.Parameters("Namespace") & ".CATBaseMaster"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        Generator.WriteLine("<%@ Import Namespace=""" & Generator.Parameters("NameSpace") & """ %>")
        ' Targets the PageContent placeholder of the master page named above, and all later markup
        ' sits inside it until the closing tag at the end.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")

        ' With Visible False these textboxes render nothing to the browser but still exist as
        ' server controls the code-behind can read and set.
        Generator.WriteLine("<asp:textbox id=""txtOriginalValueResourceTypeID"" Visible=""False"" Runat=""server""></asp:textbox>")
        Generator.WriteLine("<asp:textbox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:textbox>")
        Generator.WriteLine("<table class=""DefaultText"">")
        Generator.WriteLine("	<tbody>")
        Generator.WriteLine("		<tr valign=""top"">")
        Generator.WriteLine("			<td><asp:Image id=""imgTypeImage"" Runat=""server""></asp:Image></td>")
        Generator.WriteLine("			<td>")
        Generator.WriteLine("				<h3><asp:label id=""lblSearchTitle"" Runat=""server""></asp:label></h3>")
        Generator.WriteLine("				<asp:label id=""lblTypeDescription"" Runat=""server""></asp:label>")
        Generator.WriteLine("			</td>")
        Generator.WriteLine("		</tr>	")
        Generator.WriteLine("		<tr valign=""top"">")
        Generator.WriteLine("			<td colspan=""2"">")
        Generator.WriteLine("				<asp:Button id=""cmdSearch"" runat=""server"" Visible=""true"" cssclass=""LongButtonStyle"" Text=""Search resources"" ToolTip=""Click here to search the Resource Library""></asp:Button>")
        Generator.WriteLine("			</td>")
        Generator.WriteLine("		</tr>")
        Generator.WriteLine("	</tbody>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("<br />")
        Generator.WriteLine("<table class=""DefaultText"" cellpadding=""0"" cellspacing=""0"">")
        Generator.WriteLine("	<tr style=""FONT-WEIGHT:bold;COLOR:white;BACKGROUND-COLOR:#000084"">")
        Generator.WriteLine("		<td>Select from the following</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr style=""COLOR:black;BACKGROUND-COLOR:#eeeeee"">")
        ' The inline expression is written as literal text and is only evaluated when the
        ' generated page runs.
        Generator.WriteLine("		<td style=""width:250px;background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
        Generator.WriteLine("		<div id=""TableListWrapper"" runat=""server"" style=""overflow:auto;width:250px;height:400px;"">")
        ' The tag's attributes are spread over several WriteLine calls, so it stays open until the
        ' self-closing line below. ExpandDepth 0 starts the tree with all nodes collapsed.
        Generator.WriteLine("			<asp:TreeView id=""tvwCategories"" runat=""server"" ")

        Generator.WriteLine("				NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
        Generator.WriteLine("				HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
        Generator.WriteLine("				SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true"" ExpandDepth=""0""")
        Generator.WriteLine("			/>")
        Generator.WriteLine("		</div>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("</table>")
        ' Closes the content block opened near the top, so nothing may be written after it.
        Generator.WriteLine("</asp:Content>")
    End Sub
End Class
