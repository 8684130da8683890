' Writes the markup of an ASP.NET content page for browsing resource categories. It emits the text
' through the generator's Write and WriteLine calls, so the order of calls is the order of the
' lines in the page. The page language, code-file suffix and namespace come from the generator's
' Parameters.
Imports PelnoBex.BaseServices.Generator

Public Class Template

	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
	
		With Generator
' The directive is assembled from several Write calls and only ends with the WriteLine below. For
' example, PageLanguage "VB" and PageSuffix "vb" give CodeFile="CatResourceBrowse.aspx.vb".
' Doubled quotes emit a single quote character.
.Write("<%@ Page Language=""")
.Write(Generator.Parameters("PageLanguage"))
.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceBrowse.aspx.")
.Write(Generator.Parameters("PageSuffix"))
.Write(""" Inherits=""")
.Write(Generator.Parameters("NameSpace"))
.WriteLine(".CatResourceBrowse"" %>")
' MasterType gives the generated page a typed Master property bound to CATBaseMaster in the
' supplied namespace.
.Write("<%@ MasterType TypeName=""")
.Write(Generator.Parameters("Namespace"))
.WriteLine(".CATBaseMaster"" %>")
.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
' Importing the supplied namespace lets the page's inline expressions use its types without
' qualification.
.Write("<%@ Import Namespace=""")
.Write(Generator.Parameters("NameSpace"))
.WriteLine(""" %>")
.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
.WriteLine("<table class=""DefaultText"">")
.WriteLine("	<tr valign=""top"">")
.WriteLine("		<td colspan=""2"">")
.WriteLine("			This page allows you to browse the resources in each resource category in the website.")
.WriteLine("			<br />")
.WriteLine("			<br />")
.WriteLine("			Use the tree below to locate a resource...")
.WriteLine("		</td>")
.WriteLine("	</tr>")
.WriteLine("	<tr>")
.WriteLine("		<td colspan=""2"">")
.WriteLine("			<asp:Button id=""cmdSearch"" runat=""server"" Visible=""true"" cssclass=""LongButtonStyle"" Text=""Search resources"" ToolTip=""Click here to search the Resource Library""></asp:Button>")
.WriteLine("		</td>")
.WriteLine("	</tr>")
.WriteLine("</table>")
.WriteLine("<table class=""DefaultText"" cellpadding=""0"" cellspacing=""0"">")
.WriteLine("	<tr style=""FONT-WEIGHT:bold;COLOR:white;BACKGROUND-COLOR:#000084"">")
.WriteLine("		<td>Resources</td>")
.WriteLine("	</tr>")
.WriteLine("	<tr style=""COLOR:black;BACKGROUND-COLOR:#eeeeee"">")
' The <%= %> expression is copied verbatim, so it is evaluated when the generated page runs, not
' during generation.
.WriteLine("		<td style=""width:250px;background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
.WriteLine("		<div id=""TableListWrapper"" runat=""server"" style=""overflow:auto;width:250px;height:400px;"">")
' No nodes are emitted for the tree, and ExpandDepth 0 makes it start fully collapsed.
.WriteLine("			<asp:TreeView id=""tvwCategories"" runat=""server"" ")
.WriteLine("				NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
.WriteLine("				HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
.WriteLine("				SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true"" ExpandDepth=""0""")
.WriteLine("			/>")
.WriteLine("		</div>")
.WriteLine("		</td>")
.WriteLine("	</tr>")
.WriteLine("</table>")
.WriteLine("</asp:Content>")
		End With

	End Sub

End Class
