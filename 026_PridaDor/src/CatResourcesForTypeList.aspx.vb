' Emits the markup of an ASP.NET content page that lists the resources of one resource type in a
' data grid. The markup is written line by line through the generator passed in. Generator
' parameters for the page language, code-file suffix and namespace are spliced into the page
' directives. The rest is fixed text, so the output changes only with those parameters. Write
' calls build one output line piece by piece, and the next WriteLine call ends it.
Option Strict Off
Option Explicit On

Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
  ''' <summary>
  ''' The generator is used only for Write, WriteLine and parameter lookups, so the calls must keep
  ''' this order to produce valid markup.
  ''' </summary>
  Public Sub GenerateCode(ByRef Generator As SchemaHandlerADO.SchemaGenerator)
    ' The Page directive is assembled from alternating literal and parameter pieces. With
    ' PageSuffix "vb", for example, CodeFile becomes CatResourcesForTypeList.aspx.vb.
    Generator.Write("<%@ Page Language=""")
    Generator.Write(Generator.Parameters("PageLanguage"))
    Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourcesForTypeList.aspx.")
    Generator.Write(Generator.Parameters("PageSuffix"))
    Generator.Write(""" Inherits=""")
    Generator.Write(Generator.Parameters("NameSpace"))
    Generator.WriteLine(".CatResourcesForTypeList"" %>")

    ' The master page type is resolved inside the generated namespace, so typed access to the
    ' master page depends on that parameter.
    Generator.Write("<%@ MasterType TypeName=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(".CATBaseMaster"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
    Generator.Write("<%@ Import Namespace=""")
    Generator.Write(Generator.Parameters("NameSpace"))
    Generator.WriteLine(""" %>")
    Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
    Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
    Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
    ' Both hidden text boxes are concatenated into a single output line.
    Generator.WriteLine("<asp:textbox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:textbox>" & _
             "<asp:textbox id=""txtUpdateMode"" runat=""server"" visible=""False""></asp:textbox>")
    ' This invisible box is part of the page's server-side state and is never shown to the user.
    Generator.WriteLine("	<asp:textbox id=""txtOriginalValueResourceTypeID"" runat=""server"" visible=""false""></asp:textbox>")
    Generator.WriteLine("	<b>Type ID:</b>&nbsp;&nbsp;<asp:label id=""lblResourceTypeID"" runat=""server"" cssclass=""TextBoxStyle""></asp:label>")
    Generator.WriteLine("	<asp:Label id=""lblResourceTypeName"" runat=""server"" cssclass=""TextBoxStyle""></asp:Label>")
    Generator.WriteLine("	<br />")
    Generator.WriteLine("	<table class=""NormalText"">")
    Generator.WriteLine("		<tr valign=""top"">")
    Generator.WriteLine("		<td colspan=""2"">")
    Generator.WriteLine("			<asp:Label id=""lblSystemError"" forecolor=""red"" runat=""server""/>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("		</tr>")
    Generator.WriteLine("		<tr valign=""top"">")
    Generator.WriteLine("			<td colspan=""2"">")
    ' The empty-result message starts hidden in the markup and shares the cell with the grid.
    Generator.WriteLine("				<asp:Label CssClass=""GridInfoNoResults"" id=""lblNoResults"" runat=""server"" visible=""false"">There are no resources of this type.</asp:Label>")
    ' Sorting is enabled but paging is not, so the pager style entries below have no visible
    ' effect on the grid.
    Generator.WriteLine("				<asp:DataGrid id=""grdResources"" runat=""server"" ")
    Generator.WriteLine("					AllowPaging=""false"" ")
    Generator.WriteLine("					AutoGenerateColumns=""false"" ")
    Generator.WriteLine("					PagerStyle-Mode=""NumericPages""  ")
    Generator.WriteLine("					cellspacing=""0"" ")
    Generator.WriteLine("					cellpadding=""2"" ")
    Generator.WriteLine("					AllowSorting=""true"" ")
    Generator.WriteLine("					BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
    Generator.WriteLine("					Width=""100%"" GridLines=""Horizontal"" cssclass=""GridStyle"">")
    Generator.WriteLine("					<HeaderStyle cssclass=""GridHeaderStyle""></HeaderStyle>")
    Generator.WriteLine("					<Footerstyle cssclass=""GridFooterStyle""></Footerstyle>")
    Generator.WriteLine("					<PagerStyle  cssclass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
    Generator.WriteLine("					<ItemStyle cssclass=""GridItemStyle""></ItemStyle>")
    Generator.WriteLine("					<AlternatingItemStyle cssclass=""GridAlternatingItemStyle""></AlternatingItemStyle>					")
    Generator.WriteLine("					<Columns>")
    Generator.WriteLine("						<asp:TemplateColumn HeaderText=""Action"" visible=""true"">")
    Generator.WriteLine("							<headertemplate>")
    ' The header button raises the grid's item command "Add". Because CausesValidation is false,
    ' it fires without running page validators.
    Generator.WriteLine("								<asp:imagebutton runat=""server"" Tooltip=""Add a new record"" AlternateText=""Add"" id=""grdResourcesAddButton"" CommandName=""Add"" CausesValidation=""false"" />")
    Generator.WriteLine("							</headertemplate>")
    Generator.WriteLine("							<ItemTemplate>")
    ' The <%# %> expressions are evaluated when the grid is data-bound, and <%= %> is evaluated at
    ' render. Each row link carries the row's ResourceID together with the type ID currently shown
    ' in lblResourceTypeID.
    Generator.WriteLine("								<a href='CatResourceEdit.aspx?Resourceid=<%# DataBinder.Eval(Container.DataItem, ""ResourceID"") %>&ResourceTypeid=<%# lblResourceTypeID.Text %>'><img src=""<%=Settings.GetImageDirForUserControl()%>/miniedit.gif"" alt=""Click this to edit this record"" style=""border:0px;"" /></a>")
    ' Unlike the edit link, the view link climbs one folder and goes into CatResources.
    Generator.WriteLine("								<a href='../CatResources/CatResourceView.aspx?Resourceid=<%# DataBinder.Eval(Container.DataItem, ""ResourceID"") %>&ResourceTypeid=<%# lblResourceTypeID.Text %>'><img src=""<%=Settings.GetImageDirForUserControl()%>/miniview.gif"" alt=""Click this to view this record"" style=""border:0px;"" /></a>")
    Generator.WriteLine("							</ItemTemplate>")
    Generator.WriteLine("							<FooterTemplate>")
    ' The footer link passes only the type ID, so the edit page receives no resource ID.
    Generator.WriteLine("								<a href='CatResourceEdit.aspx?ResourceTypeid=<%# lblResourceTypeID.Text %>'><b>Add ")
    Generator.WriteLine("										New Resource</b></a>")
    Generator.WriteLine("							</FooterTemplate>")
    Generator.WriteLine("						</asp:TemplateColumn>")
    Generator.WriteLine("						<asp:TemplateColumn HeaderText=""Resource Name"">")
    Generator.WriteLine("							<ItemTemplate>")
    ' Convert.ToString turns a null or DBNull name into an empty string before it is HTML-encoded,
    ' so the cell renders blank instead of failing.
    Generator.WriteLine("								<%# HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""ResourceName""))) %>")
    Generator.WriteLine("							</ItemTemplate>")
    Generator.WriteLine("						</asp:TemplateColumn>")
    ' The bound column shows the date with the grid's default formatting, and nothing encodes it.
    Generator.WriteLine("						<asp:BoundColumn HeaderText=""ResourceDate"" DataField=""ResourceDate""></asp:BoundColumn>")
    Generator.WriteLine("					</Columns>")
    Generator.WriteLine("				<PagerStyle HorizontalAlign=""Right"" ForeColor=""Black"" BackColor=""White""></PagerStyle>")
    Generator.WriteLine("			</asp:DataGrid>")
    Generator.WriteLine("			</td>")
    Generator.WriteLine("		</tr>")
    Generator.WriteLine("		<tr>")
    Generator.WriteLine("			<td colspan=""2"">")
    ' The Cancel button skips validation, so the user can always leave the page.
    Generator.WriteLine("				<asp:button id=""cmdCancel"" cssclass=""ButtonStyle"" runat=""server"" Text=""Cancel"" CausesValidation=""False""></asp:button>")
    Generator.WriteLine("			</td>")
    Generator.WriteLine("		</tr>")
    Generator.WriteLine("	</table>")
    Generator.WriteLine("	<br />")
    ' The required-field note is written as fixed text whether or not the page holds any inputs.
    Generator.WriteLine("	<span style=""color:Red;"">* Indicates required field</span>")
    Generator.WriteLine("	<br />")
    Generator.WriteLine("	<br />")
    Generator.WriteLine("</asp:Content>")
  End Sub
End Class
