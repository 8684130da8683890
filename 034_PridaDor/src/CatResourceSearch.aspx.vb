' Emits the markup of an ASP.NET content page for searching resources into the SchemaGenerator
' passed in, one Write or WriteLine call at a time. Write adds text to the current output line and
' the next WriteLine ends it, so a directive built from literal text and parameter values comes
' out as one line. Only the keys PageLanguage, PageSuffix, NameSpace and Namespace are read from
' the generator's Parameters; the rest is fixed text. Expressions inside <%= %> and <%# %> are
' written as plain text, so they run when ASP.NET executes the generated page, not while
' generating.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' The class has no fields, so its output depends only on the generator's parameters, and one
''' instance can serve several generators.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Writes the page from top to bottom in a single pass, so the order of calls is the order of
    ''' the markup and moving a call moves that markup. Generator must not be Nothing, because its
    ''' members are used from the first statement on.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Doubled quotes inside a VB literal emit one quote. This call and the next six form one
        ' directive: with PageLanguage C#, PageSuffix cs and NameSpace MyApp it reads <%@ Page
        ' Language="C#" MasterPageFile="~/MasterPage.master" AutoEventWireup="false"
        ' CodeFile="CatResourceSearch.aspx.cs" Inherits="MyApp.CatResourceSearch"%>.
        Generator.Write("<%@ Page Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        ' With AutoEventWireup false, ASP.NET does not bind methods such as Page_Load by name, so
        ' the code-behind must attach its own handlers.
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceSearch.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        ' Inherits must name the class declared in the code file chosen by PageSuffix, or the page
        ' fails to compile.
        Generator.WriteLine(".CatResourceSearch""%>")
        Generator.Write("<%@ MasterType TypeName=""")
        ' This key is spelled Namespace, while the other two reads use NameSpace; whether they
        ' reach the same entry depends on how Parameters compares keys. MasterType gives the page
        ' a typed Master property of that class.
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")
        ' These registrations define the Include prefix used by the PageGroupTabs and
        ' gridpagesizer tags further down; each tag name must match a TagName registered here.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""GridPageSizer"" Src=""~/_uc/GridPageSizer.ascx"" %>")
        ' Brings the generated namespace into scope in the markup, so inline expressions such as
        ' Settings.NavBodyColor can use its types without qualification.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(""" %>")
        ' ContentPlaceHolderid must match a placeholder in the master page file named in the Page
        ' directive, and all page content has to stay inside this element.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        ' Because it runs at the server, this hidden field's value is posted back and readable
        ' from code, so show or hide state can persist across postbacks.
        Generator.WriteLine("<input type=""hidden"" name=""ShowHideMode"" id=""ShowHideMode"" runat=""server"" />")
        Generator.WriteLine("<table class=""DefaultText"" cellpadding=""4"" style=""width: 80%;"">")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"">" & vbTab & vbTab)
        ' The label is emitted with no text, so it stays blank until code assigns an error
        ' message.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblSystemError"" runat=""server"" font-bold=""true"" forecolor=""red""></asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<table class=""DefaultText"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""2"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "This page gives you access to a powerful search engine for ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "finding resources.")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Use the criteria section below to fine tune your results...")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</table>" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdSearch"" cssclass=""ButtonStyle"" runat=""server"" Text=""Search""></asp:Button>")
        ' Visible false on a server control means it is not rendered at all until code sets it to
        ' true, not merely hidden by style.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdExport"" runat=""server"" Visible=""false"" cssclass=""LongButtonStyle"" Text=""Export Results"" ToolTip=""Export these results to a text file""></asp:Button>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdBrowse"" runat=""server"" Visible=""true"" cssclass=""LongButtonStyle"" Text=""Browse resources"" ToolTip=""Click here to browse the Resource Library""></asp:Button>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdCancel"" cssclass=""ButtonStyle"" runat=""server"" Text=""Cancel""></asp:Button>")
        ' Clicking runs the client function ToggleSearchCriteria, which this markup does not
        ' define, so that function must be present on the rendered page. The input has no value
        ' attribute, so its caption is empty in the emitted markup.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<input type=""button"" title=""Show/hide criteria"" onclick=""return ToggleSearchCriteria();"" id=""cmdShowHide"" runat=""server"" class=""ButtonStyle"" name=""cmdShowHide"" />" & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"" style=""border: solid 1px silver; border-collapse: collapse;"">")
        ' This div has no runat attribute, so it is plain HTML reachable only from client script
        ' by its id.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<div id=""divListCriteria"" style=""DISPLAY: block; WIDTH: 80%; HEIGHT: auto;""> ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<table class=""DefaultText"" cellpadding=""0"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">" & vbTab & vbTab)
        ' rowspan 4 matches the four criteria rows that follow: Search For, Resource Types,
        ' Sources and Other Options. Adding or removing one of those rows requires changing this
        ' number.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""top"" rowspan=""4"" style=""width:200px;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""DefaultText"" cellpadding=""0"" cellspacing=""0"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr style=""FONT-WEIGHT:bold;COLOR:white;BACKGROUND-COLOR:#000084"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Select Any Category</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr style=""COLOR:black;BACKGROUND-COLOR:#eeeeee"">")
        ' The colour expression is emitted verbatim and evaluated on every request of the
        ' generated page, not at generation time.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:200px;background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
        ' The fixed 400px height with overflow auto makes a long category tree scroll inside this
        ' box instead of stretching the page.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div id=""TableListWrapper"" runat=""server"" style=""overflow:auto;width:200px;height:400px;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TreeView id=""tvwCategories"" runat=""server"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
        ' ExpandDepth 0 makes the tree render with its top-level nodes collapsed.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true"" ExpandDepth=""0""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""top"" colspan=""2"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Search For:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtKeywords"" Runat=""server"" Columns=""60""></asp:TextBox>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""2"" valign=""top""><b>Select Resource Types:</b>")
        ' Vertical with three columns fills down each column first: seven items give three rows,
        ' with items one to three in the first column and item seven alone in the third.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBoxList id=""chkTypes"" Runat=""server"" CssClass=""DefaultText"" RepeatDirection=""Vertical"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "RepeatColumns=""3"" RepeatLayout=""Table"" CellPadding=""2"" CellSpacing=""0""></asp:CheckBoxList>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Sources:</b>")
        ' Horizontal fills across each row: with three columns, items one to three form the first
        ' row and item four starts the second.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBoxList id=""chkSources"" Runat=""server"" CssClass=""DefaultText"" RepeatColumns=""3"" RepeatDirection=""Horizontal"" CellPadding=""2"" CellSpacing=""0""></asp:CheckBoxList>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<b>Other Options:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBoxList id=""chkExtra"" Runat=""server"" CssClass=""DefaultText"" RepeatColumns=""3"" RepeatDirection=""Horizontal"" CellPadding=""1""></asp:CheckBoxList>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("<br />")
        ' Both labels start invisible, so no grid hint or empty-result message appears until code
        ' makes them visible.
        Generator.WriteLine("<asp:Label CssClass=""GridInfoNoResults"" id=""lblNoResults"" runat=""server"" visible=""false"">The specified search criteria produces no matches.</asp:Label>")
        Generator.WriteLine("<asp:Label cssclass=""GridInfo"" id=""lblSortText"" runat=""server"" Visible=""false"">Clicking on a column heading sorts the table on that column.</asp:Label>")
        Generator.WriteLine("<div style=""width:80%;"">")
        Generator.WriteLine("<Include:gridpagesizer id=""GridPageSizer1"" runat=""server"" Visible=""false""></Include:gridpagesizer>")
        ' AutoGenerateColumns is false, so only the three template columns below are shown,
        ' whatever other fields the data source has. Paging and sorting are turned on here, but
        ' they take effect only when code handles the grid's page and sort events.
        Generator.WriteLine("<asp:DataGrid id=""grdResults"" runat=""server"" ")
        Generator.WriteLine(vbTab & "AllowPaging=""true"" ")
        Generator.WriteLine(vbTab & "AutoGenerateColumns=""false"" ")
        Generator.WriteLine(vbTab & "PagerStyle-Mode=""NumericPages""  ")
        Generator.WriteLine(vbTab & "cellspacing=""0"" ")
        Generator.WriteLine(vbTab & "cellpadding=""2"" ")
        Generator.WriteLine(vbTab & "AllowSorting=""true"" ")
        Generator.WriteLine(vbTab & "BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
        Generator.WriteLine(vbTab & "Width=""100%"" GridLines=""Horizontal"" cssclass=""GridStyle"">")
        Generator.WriteLine(vbTab & "<HeaderStyle cssclass=""GridHeaderStyle""></HeaderStyle>")
        Generator.WriteLine(vbTab & "<Footerstyle cssclass=""GridFooterStyle""></Footerstyle>")
        Generator.WriteLine(vbTab & "<PagerStyle  cssclass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
        Generator.WriteLine(vbTab & "<ItemStyle cssclass=""GridItemStyle""></ItemStyle>")
        Generator.WriteLine(vbTab & "<AlternatingItemStyle cssclass=""GridAlternatingItemStyle""></AlternatingItemStyle>")
        Generator.WriteLine(vbTab & "<Columns>")
        Generator.WriteLine(vbTab & vbTab & "<asp:TemplateColumn HeaderText="""">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<ItemTemplate>")
        ' The unnamed first column shows a thumbnail that opens a view popup for the row's
        ' ResourceID. Because imgSmall runs at the server inside the item template, each row gets
        ' its own image control.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<a href=""javascript:ShowResourceViewPopup('View Resource','ResourceID','<%# DataBinder.Eval(Container.DataItem, ""ResourceID"") %>');"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<img style=""width:60px;border:0px;"" alt=""Small Image"" src="""" runat=""server"" id=""imgSmall"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</a>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & "</asp:TemplateColumn>")
        Generator.WriteLine(vbTab & vbTab & "<asp:TemplateColumn HeaderText=""Type"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<ItemTemplate>")
        ' Convert.ToString turns a database null or Nothing into an empty string before
        ' HtmlEncode, so a missing type name shows as blank. DataBinder.Eval fails at bind time if
        ' the data item has no ResourceTypeName field, and the same holds for every field named in
        ' these templates.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<%# HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""ResourceTypeName""))) %>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & "</asp:TemplateColumn>")
        Generator.WriteLine(vbTab & vbTab & "<asp:TemplateColumn HeaderText=""Resource"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<a href=""javascript:ShowResourceViewPopup('View Resource','ResourceID','<%# DataBinder.Eval(Container.DataItem, ""ResourceID"") %>');"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<%# HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""ResourceName""))) %>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</a>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br />" & vbTab & vbTab & vbTab & vbTab)
        ' The date is joined to the text as is, so its format follows the current culture of the
        ' request.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<%# ""Updated: <font color=blue>"" + DataBinder.Eval(Container.DataItem, ""LastUpdatedDateTime"") + ""</font>"" %>" & vbTab & vbTab & vbTab & vbTab)
        ' The == and ?: here are C# syntax, so these binding expressions compile only when
        ' PageLanguage is C#. A ResourceSourceID of 1 gives Source: with the name in blue; any
        ' other value, such as 2, gives the same text in green.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "&nbsp;<%# (DataBinder.Eval(Container.DataItem, ""ResourceSourceID"").ToString() == ""1"") ? ""Source: <font color=blue>"" + HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""ResourceSourceName""))) + ""</font>"" : ""Source: <font color=green>"" + HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""ResourceSourceName""))) + ""</font>"" %>")
        ' CategoryList is shown as one encoded string, so any separators between categories come
        ' from the data source.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br /><%# ""Categories: <font color=blue>"" + HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""CategoryList""))) + ""</font>""%>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<%# HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem, ""ResourceText""))) %>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & "</asp:TemplateColumn>")
        Generator.WriteLine(vbTab & "</Columns>")
        Generator.WriteLine("</asp:DataGrid>")
        Generator.WriteLine("</div>")
        ' Closing the Content element ends the page, because a content page may hold nothing
        ' outside its Content controls.
        Generator.WriteLine("</asp:Content>")
    End Sub

End Class
