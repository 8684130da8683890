''' <summary>
''' Emits the markup of an ASP.NET Web Forms content page by streaming text through the supplied
''' generator. Write appends to the current output line and WriteLine ends it, so the order of calls
''' is exactly the order of the resulting file. Only the page and master directives and the imported
''' namespace vary, and they are drawn from Generator.Parameters. Everything else is fixed markup,
''' including the &lt;%= %&gt; and &lt;%# %&gt; blocks, which pass through untouched and are
''' evaluated by ASP.NET only when the generated page runs. The page shows a resource-category tree
''' beside a grid of resource types whose rows link to edit pages.
''' </summary>
Public Class Template

    Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
' The calls from here through the next WriteLine build one directive from pieces. With
' PageLanguage "VB", PageSuffix "vb" and NameSpace "MyApp", the result is <%@ Page Language="VB"
' MasterPageFile="~/MasterPage.master" AutoEventWireup="false" CodeFile="CatResourceAdmin.aspx.vb"
' Inherits="MyApp.CatResourceAdmin" %>. Each doubled quote in the literals becomes one quote in
' the output.
Generator.Write("<%@ Page Language=""")
Generator.Write(Generator.Parameters("PageLanguage"))
Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceAdmin.aspx.")
Generator.Write(Generator.Parameters("PageSuffix"))
Generator.Write(""" Inherits=""")
Generator.Write(Generator.Parameters("NameSpace"))
Generator.WriteLine(".CatResourceAdmin"" %>")
Generator.Write("<%@ MasterType TypeName=""")
' This lookup uses the key spelled Namespace, while the other two lookups use NameSpace, so both
' spellings must resolve in Generator.Parameters for the directive to name the intended master
' type.
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(".CATBaseMaster"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
Generator.Write("<%@ Import Namespace=""")
Generator.Write(Generator.Parameters("NameSpace"))
Generator.WriteLine(""" %>")
Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
' The content fills the PageContent placeholder, so the master page named in the Page directive
' must define a ContentPlaceHolder with that id.
Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
Generator.WriteLine("<asp:label id=""lblSystemError"" runat=""server"" font-bold=""true"" forecolor=""red""></asp:label>")
Generator.WriteLine("<table class=""DefaultText"">")
Generator.WriteLine("	<tr>")
Generator.WriteLine("		<td colspan=""2"">")
Generator.WriteLine("			This page allows you to manage resource types, resources, resource categories...")
Generator.WriteLine("			<br />")
Generator.WriteLine("			<br />")
Generator.WriteLine("			Use the resources tree below to quickly edit a resource, or use the grid to manage resource types")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("</table>")
Generator.WriteLine("<table width=""100%"" border=""0"" class=""DefaultText"">")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td>")
Generator.WriteLine("			<table class=""DefaultText"" cellpadding=""0"" cellspacing=""0"">")
Generator.WriteLine("				<tr style=""FONT-WEIGHT:bold;COLOR:white;BACKGROUND-COLOR:#000084"">")
Generator.WriteLine("					<td>Resources</td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("				<tr style=""COLOR:black;BACKGROUND-COLOR:#eeeeee"">")
' Settings.NavBodyColor is written as an inline expression that the generator never resolves; it
' is read when the generated page renders.
Generator.WriteLine("					<td style=""width:230px;background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
Generator.WriteLine("					<div id=""TableListWrapper"" runat=""server"" style=""overflow:auto;width:230px;height:400px;"">")
' ExpandDepth 0 renders the tree collapsed. PopulateOnDemand on the binding makes child nodes load
' when a node is expanded rather than with the page, and node text and tooltip both come from
' ResourceCategoryName.
Generator.WriteLine("						<asp:TreeView id=""tvwCategories"" runat=""server"" ")
Generator.WriteLine("							NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
Generator.WriteLine("							HoverNodeStyle-ForeColor=""red"" ShowLines=""True""")
Generator.WriteLine("							SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true"" ExpandDepth=""0"">")
Generator.WriteLine("							<DataBindings>  ")
Generator.WriteLine("								<asp:TreeNodeBinding PopulateOnDemand=""True"" ToolTipField=""ResourceCategoryName"" TextField=""ResourceCategoryName"" NavigateUrlField="""" />")
Generator.WriteLine("							</DataBindings>")
Generator.WriteLine("						</asp:TreeView>")
Generator.WriteLine("					</div>")
Generator.WriteLine("					</td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("			</table>")
Generator.WriteLine("		</td>	")
Generator.WriteLine("		<td style=""width:100%;"">")
Generator.WriteLine("			<table class=""DefaultText"" cellpadding=""0"" cellspacing=""0"">")
Generator.WriteLine("				<tr style=""FONT-WEIGHT:bold;COLOR:white;BACKGROUND-COLOR:#000084"">")
Generator.WriteLine("					<td>Resource Types</td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("				<tr style=""COLOR:black;BACKGROUND-COLOR:#eeeeee"">")
Generator.WriteLine("					<td style=""width:400px;background-color:white; border: 1px solid silver;"">")
' DataKeyField ResourceTypeID keys each grid row by that field. The pagesize value is a
' data-binding expression, so it is only filled in when the grid is data-bound.
Generator.WriteLine("						<asp:DataGrid id=""grdTypes"" runat=""server"" ")
Generator.WriteLine("							AllowPaging=""false"" ")
Generator.WriteLine("							AutoGenerateColumns=""false"" ")
Generator.WriteLine("							PagerStyle-Mode=""NumericPages"" ")
Generator.WriteLine("							cellspacing=""0""")
Generator.WriteLine("							cellpadding=""2"" ")
Generator.WriteLine("							AllowSorting=""false"" ")
Generator.WriteLine("							GridLines=""Horizontal"" CssClass=""GridStyle"" ")
Generator.WriteLine("							BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
Generator.WriteLine("							pagesize=""<%# Settings.ItemsPerPage %>"" DataKeyField=""ResourceTypeID"" Width=""100%"">	")
Generator.WriteLine("							<HeaderStyle CssClass=""GridHeaderStyle""></HeaderStyle>")
Generator.WriteLine("							<PagerStyle  CssClass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
Generator.WriteLine("							<ItemStyle CssClass=""GridItemStyle""></ItemStyle>")
Generator.WriteLine("							<AlternatingItemStyle CssClass=""GridAlternatingItemStyle""></AlternatingItemStyle>")
Generator.WriteLine("							<Columns>")
Generator.WriteLine("								<asp:TemplateColumn>")
Generator.WriteLine("									<headertemplate>")
' The header button raises the grid's item command with the name Add, and CausesValidation false
' lets it post back without running page validators.
Generator.WriteLine("										<asp:imagebutton runat=""server"" Tooltip=""Add a new resource type"" AlternateText=""Add"" id=""grdTypesAddButton"" CommandName=""Add"" CausesValidation=""false"" />")
Generator.WriteLine("									</headertemplate>")
Generator.WriteLine("									<ItemTemplate>")
' Inside the VB literal, the doubled quotes around ResourceTypeID become plain quotes in the
' output, giving a binding expression that writes the row's id into the query string. For id 7
' this yields CatResourceTypeEdit.aspx?ResourceTypeid=7, and the next link passes the same id to
' the resource edit page to add a resource of that type.
Generator.WriteLine("										<a href=""CatResourceTypeEdit.aspx?ResourceTypeid=<%# DataBinder.Eval(Container.DataItem, ""ResourceTypeID"") %>"" title=""Edit Type""><img src=""<%=Settings.GetImageDirForUserControl()%>/miniedit.gif"" alt=""Click this to edit this resource type"" style=""border:0px;"" /></a>")
Generator.WriteLine("										<a href=""CatResourceEdit.aspx?ResourceTypeid=<%# DataBinder.Eval(Container.DataItem, ""ResourceTypeID"") %>""><img src=""<%=Settings.GetImageDirForUserControl()%>/miniadd.gif"" alt=""Click this to add a resource to this type"" style=""border:0px;"" /></a>")
Generator.WriteLine("									</ItemTemplate>")
Generator.WriteLine("								</asp:TemplateColumn>")
Generator.WriteLine("								<asp:TemplateColumn>")
Generator.WriteLine("									<ItemTemplate>")
Generator.WriteLine("										<b>")
Generator.WriteLine("											<%# DataBinder.Eval(Container.DataItem, ""ResourceTypeName"") %>")
Generator.WriteLine("										</b>")
Generator.WriteLine("									</ItemTemplate>")
Generator.WriteLine("								</asp:TemplateColumn>")
Generator.WriteLine("							</Columns>")
Generator.WriteLine("							<PagerStyle HorizontalAlign=""Right"" ForeColor=""Black"" BackColor=""White""></PagerStyle>")
Generator.WriteLine("						</asp:DataGrid>")
Generator.WriteLine("					</td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("			</table>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>	")
Generator.WriteLine("</table>")
' This closes the Content element opened before the tab control; every tag written in between must
' nest inside it for the page to compile.
Generator.WriteLine("</asp:Content>")

    End Sub
End Class
