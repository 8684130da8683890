''' <summary>
''' Builds the markup of an ASP.NET Web Forms edit page by writing text, in order, to the
''' SchemaGenerator it is given. Only the Page, MasterType and Import directives take values from
''' the generator's Parameters; every other line is fixed text. The output is one content region for
''' a master page. It holds hidden fields, a header table of labels, Apply and Cancel buttons, and a
''' three-pane area: two TreeViews and a DataGrid whose rows carry an attribute's key fields and a
''' set of value editors. The class keeps no state, so the output depends only on the generator's
''' parameters and on the order of the calls.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Has an empty body; nothing needs preparing before GenerateCode, and repeated calls on one
    ''' instance do not affect each other.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Output is streamed, so the order of the calls is the order of the generated file. Write adds
    ''' text to the current line and WriteLine ends it; a directive split across several Write calls
    ''' must finish with a WriteLine. Each doubled quote inside a literal comes out as a single
    ''' quote character in the page.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Worked example: with PageLanguage "VB", PageSuffix "vb" and NameSpace "App", the Page
        ' directive comes out as <%@ Page Language="VB" MasterPageFile="~/MasterPage.master"
        ' AutoEventWireup="false" CodeFile="CatMetaDataEdit.aspx.vb"
        ' Inherits="App.CatMetaDataEdit" %>. PageSuffix is appended after "CatMetaDataEdit.aspx.",
        ' so it has to name the extension of the code-behind file.
        Generator.Write("<%@ Page Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatMetaDataEdit.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        ' The NameSpace value is followed directly by ".CatMetaDataEdit", so it must not end with
        ' a dot. An empty value yields ".CatMetaDataEdit", which is not a valid type name.
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(".CatMetaDataEdit"" %>")
        Generator.Write("<%@ MasterType TypeName=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")
        ' The Register directives bind the "Include" tag prefix to user controls. They must appear
        ' before any Include: tag below, or the page fails to parse.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""RolesEdit"" Src=""~/_uc/RolesEdit.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""RegexBusinessRule"" Src=""~/_uc/RegexBusinessRule.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""RangeBusinessRule"" Src=""~/_uc/RangeBusinessRule.ascx"" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        ' Imports the generated namespace, so inline and data-binding expressions in this page can
        ' use its types without qualifying them.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(""" %>")
        ' Everything from here to the closing tag on the last line fills the PageContent
        ' placeholder of the master page. The master must define a ContentPlaceHolder with that
        ' id.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        ' A server TextBox with visible false is not rendered to the browser. Its Text still stays
        ' available to server code across postbacks, which makes it a server-only store for a
        ' value.
        Generator.WriteLine("<asp:textbox id=""_txtSortField"" runat=""server"" CssClass=""TextBoxStyle"" visible=""false""></asp:textbox>")
        ' Each runat server hidden input is rendered as a hidden form field. Its value is posted
        ' back, so it can be set by client script or by server code and read on the next request.
        Generator.WriteLine("<input id=""NavToSub"" type=""hidden"" name=""NavToSub"" runat=""server"" />")
        Generator.WriteLine("<input id=""TableNodeIndex"" type=""hidden"" name=""TableNodeIndex"" runat=""server"" />")
        Generator.WriteLine("<input id=""AttributeNodeIndex"" type=""hidden"" name=""AttributeNodeIndex"" runat=""server"" />")
        Generator.WriteLine("<input id=""ConnectionName"" type=""hidden"" name=""ConnectionName"" runat=""server"" />")
        Generator.WriteLine("<input id=""TableName"" type=""hidden"" name=""TableName"" runat=""server"" />")
        Generator.WriteLine("<input id=""AttributeCategory"" type=""hidden"" name=""AttributeCategory"" runat=""server"" />")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<asp:textbox id=""_txtReferrerURL"" runat=""server"" CssClass=""TextBoxStyle"" visible=""False""></asp:textbox><asp:textbox id=""_txtAddMode"" runat=""server"" CssClass=""TextBoxStyle"" visible=""False""></asp:textbox>")
        Generator.WriteLine("<asp:textbox id=""txtOriginalValueProjectName"" runat=""server"" CssClass=""TextBoxStyle"" visible=""false""></asp:textbox>")
        ' Four-column header table: label, value, label, value. The value labels are left empty
        ' here and get their text from server code.
        Generator.WriteLine("<table class=""DefaultText"" width=""500px"" border=""0"" cellpadding=""2"" cellspacing=""2"">")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblLabelProjectName"" runat=""server"" CssClass=""LabelStyle"">Project Name:</asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblProjectName"" runat=""server"" CssClass=""TextBoxStyle""></asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblLabelConnectionName"" runat=""server"" CssClass=""LabelStyle"">Connection Name:</asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        ' The tabs at the end of this literal only add whitespace to the generated file and do not
        ' change the rendered page.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblConnectionName"" runat=""server"" CssClass=""TextBoxStyle""></asp:label>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>" & vbTab)
        Generator.WriteLine(vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblLabelTableName"" runat=""server"" CssClass=""LabelStyle"">Table/View Name:</asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "<td>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblTableName"" runat=""server"" CssClass=""TextBoxStyle""></asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblLabelAttributeCategory"" runat=""server"" CssClass=""LabelStyle"">Attribute Category:</asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "<td>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblAttributeCategory"" runat=""server"" CssClass=""TextBoxStyle""></asp:label>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        ' colspan 4 makes the error label span all four columns of the rows above.
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""4""><asp:label id=""lblSystemError"" runat=""server"" forecolor=""red""></asp:label></td>")
        Generator.WriteLine(vbTab & "</tr>" & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""4"" valign=""bottom"" align=""right"" style=""white-space:nowrap;"">")
        ' Apply posts back with validation on, so any validators on the page run before its
        ' handler.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:button id=""cmdUpdate"" runat=""server"" CssClass=""ButtonStyle"" Text=""Apply"" ToolTip=""Save these colour settings to system""></asp:button>")
        ' CausesValidation False lets Cancel post back even when fields on the page would fail
        ' validation.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:button id=""cmdCancel"" runat=""server"" CssClass=""ButtonStyle"" Text=""Cancel"" ToolTip=""Cancel this change and return to previous screen"" CausesValidation=""False""></asp:button>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine("</table>")
        ' The div runs on the server so its visibility can be switched from code. That shows or
        ' hides the two trees and the grid together.
        Generator.WriteLine("<div id=""GridContainer"" runat=""server"">")
        Generator.WriteLine(vbTab & "<table class=""DefaultText"" border=""0"">")
        Generator.WriteLine(vbTab & vbTab & "<tr valign=""top"">")
        ' The <%= %> block is written out literally. It is evaluated each time the page renders,
        ' not when this generator runs, so the colour follows Settings at request time.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td style=""width:230px;background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<b>Connections/Tables/Views:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div id=""TableListWrapper"" runat=""server"" style=""overflow:auto;width:200px;height:400px;"">")
        ' The TreeView has no static nodes in this markup; its nodes come from server code.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TreeView id=""tvwTableListTree"" runat=""server"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OnSelectedNodeChanged=""tvwTableListTree_SelectedNodeChanged"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td style=""background-color:<%=Settings.NavBodyColor%>; border:1px solid silver;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<b>Attribute Catagories:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div id=""divAttributes"" runat=""server"" style=""overflow:auto;width:160px;height:400px;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TreeView id=""tvwAttributesTree"" runat=""server"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OnSelectedNodeChanged=""tvwAttributesTree_SelectedNodeChanged"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td style=""width:100%; border:1px solid silver;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<b>Available Attributes</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:label CssClass=""GridInfoNoResults"" id=""lblNoResults"" runat=""server"" visible=""false"">There are no attributes specified</asp:label>")
        ' AutoGenerateColumns False means only the two TemplateColumns below appear, whatever
        ' columns the bound data has.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:datagrid id=""grdAttributes"" runat=""server"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ShowFooter=""True""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AutoGenerateColumns=""False"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PagerStyle-Mode=""NumericPages""  ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "cellpadding=""2"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AllowSorting=""True"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Width=""100%"" GridLines=""None"" CssClass=""GridStyle""")
        ' <%# %> is a data-binding expression. The page size is set from Settings.ItemsPerPage
        ' only when DataBind runs on the grid or the page; until then the grid keeps its default.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "pagesize=""<%# Settings.ItemsPerPage %>"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<headerstyle CssClass=""GridHeaderStyle""></headerstyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<footerstyle CssClass=""GridFooterStyle""></footerstyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemstyle CssClass=""GridItemStyle""></itemstyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<alternatingitemstyle CssClass=""GridAlternatingItemStyle""></alternatingitemstyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<Columns>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TemplateColumn HeaderText=""Attribute Name"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
        ' The hidden TextBoxes hold each row's identifying fields from the bound item. On
        ' postback, server code can find them in a grid row to tell which attribute was edited.
        ' Because they are not visible, they are kept through view state and not sent as HTML.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtProjectName"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""ProjectName"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtConnectionName"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""ConnectionName"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtTableName"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""TableName"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtColumnName"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""ColumnName"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtAttributeName"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""AttributeName"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtAttributeScope"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""AttributeScope"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtColumnType"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""ColumnType"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtAttributeType"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""AttributeType"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtListItems"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""ListItems"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtDefaultValue"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""DefaultValue"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtInheritFrom"" Runat=""server"" Visible=""False"" Text='<%# DataBinder.Eval(Container.DataItem, ""InheritFrom"") %>' />")
        ' The only visible content in the name column is the row's ColumnName.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblrColumnName"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""ColumnName"") %>' />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</itemtemplate>")
        ' These style lines use spaces instead of tabs; that changes only the indentation of the
        ' generated file.
        Generator.WriteLine("                                <ItemStyle Font-Bold=""False"" Font-Italic=""False"" Font-Overline=""False"" Font-Strikeout=""False""")
        Generator.WriteLine("                                    Font-Underline=""False"" VerticalAlign=""Top"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TemplateColumn>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TemplateColumn HeaderText=""Attribute Value"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
        ' Every row gets all seven editors for the attribute value, each with its own id, and none
        ' is hidden in this markup. The single-line and multi-line TextBoxes both bind
        ' AttributeValue, so each starts with the same text.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox cssclass=""GridTextBoxStyle"" id=""txtAttributeValue"" Runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem, ""AttributeValue"") %>' Columns=""50"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox cssclass=""GridTextBoxStyle"" id=""txtMLAttributeValue"" Runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem, ""AttributeValue"") %>' Columns=""50"" Rows=""5"" TextMode=""MultiLine"" />")
        ' The DropDownList and CheckBox have no binding expression here. Their items and checked
        ' state have to be set by server code, or they render empty and unchecked.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:DropDownList cssclass=""GridTextBoxStyle"" id=""cboAttributeValue"" Runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBox cssclass=""GridTextBoxStyle"" id=""chkAttributeValue"" Runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:RolesEdit id=""redAttributeValue"" runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:RegexBusinessRule id=""rgxbrAttributeValue"" runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:RangeBusinessRule id=""rngbrAttributeValue"" runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</itemtemplate>")
        Generator.WriteLine("                                <ItemStyle Font-Bold=""False"" Font-Italic=""False"" Font-Overline=""False"" Font-Strikeout=""False""")
        Generator.WriteLine("                                    Font-Underline=""False"" VerticalAlign=""Top"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TemplateColumn>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</Columns>")
        ' The PagerStyle element repeats the NumericPages mode already set on the grid's opening
        ' tag and adds colours and alignment. Both places give the same mode.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PagerStyle HorizontalAlign=""Center"" ForeColor=""Black"" BackColor=""#999999"" Mode=""NumericPages"" CssClass=""GridPagerStyle"" Font-Italic=""False""></PagerStyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:datagrid>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & "</table>")
        Generator.WriteLine("</div>")
        Generator.WriteLine("</asp:Content>")
    End Sub

End Class
