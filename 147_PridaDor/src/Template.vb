' Writes the markup of an ASP.NET Web Forms content page for editing page tabs, entirely through
' calls on Generator. The page has directives, hidden state fields, a tree of tab groups on the
' left and a paged grid of tabs on the right. Only three values come from outside, read from
' Generator.Parameters; the rest is literal text. Text appears in call order, and Write adds no
' line break, so a directive built from several Write calls ends only at its final WriteLine.
Imports PelnoBex

Public Class Template
    ''' <summary>
    ''' Keeps no state of its own. Every character goes through Generator, so the page is built
    ''' wherever that object sends its output.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaHandler.SchemaHandlerADO.SchemaGenerator)
' Six calls build one Page directive; the doubled quotes in VB strings emit single quotes. For
' example, PageLanguage "VB", PageSuffix "vb" and NameSpace "MyApp" give Language="VB",
' CodeFile="CatPageTabEdit.aspx.vb" and Inherits="MyApp.CatPageTabEdit".
Generator.Write("<%@ Page Language=""")
Generator.Write(Generator.Parameters("PageLanguage"))
' With AutoEventWireup false, the code-behind must attach its own event handlers, since
' Page_Load-style names are not bound automatically.
Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatPageTabEdit.aspx.")
Generator.Write(Generator.Parameters("PageSuffix"))
Generator.Write(""" Inherits=""")
Generator.Write(Generator.Parameters("NameSpace"))
Generator.WriteLine(".CatPageTabEdit"" %>")
' Types the page's Master property as CATBaseMaster in the generated namespace, so that class must
' exist there for the page to compile.
Generator.Write("<%@ MasterType TypeName=""")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(".CATBaseMaster"" %>")
Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
' Importing the generated namespace lets inline code in this page use its types without
' qualification.
Generator.Write("<%@ Import Namespace=""")
Generator.Write(Generator.Parameters("NameSpace"))
Generator.WriteLine(""" %>")
' Each registration maps an Include:Name tag to an .ascx under ~/_uc. A registered file missing
' from the target site makes page compilation fail.
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
' The ContentPlaceHolderid must match a placeholder named PageContent in MasterPage.master, or the
' content has nowhere to go.
Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
' A server TextBox with visible false is not rendered to the browser, but its Text is still kept
' in view state across postbacks. That makes these boxes server-only storage for the code-behind.
Generator.WriteLine("<asp:TextBox id=""_txtSortField"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
' Unlike the invisible textboxes, these hidden inputs are rendered and posted back, so client
' script and server code can both read and set them.
Generator.WriteLine("<input type=""hidden"" name=""NavToSub"" id=""NavToSub"" runat=""server"" />")
Generator.WriteLine("<input type=""hidden"" id=""CheckedTabs"" name=""CheckedTabs"" runat=""server"" />")
Generator.WriteLine("<input type=""hidden"" id=""UnCheckedTabs"" name=""UnCheckedTabs"" runat=""server"" />")
Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
Generator.WriteLine("<br/>")
Generator.WriteLine("<asp:TextBox id=""_txtReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<asp:TextBox id=""_txtAddMode"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<asp:TextBox id=""txtOriginalValueCPGId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<table class=""DefaultText"">")
Generator.WriteLine("  <tr valign=""top"">")
Generator.WriteLine("    <td id=""invalid_message"" colspan=""2"">")
' Gathers the error messages of validators on the page, including the Label required-field
' validator in the grid's edit template.
Generator.WriteLine("			<asp:validationsummary id=""valSummary"" runat=""server"" CssClass=""errorMessage"" forecolor=""red""></asp:validationsummary>")
Generator.WriteLine("		</td>")
Generator.WriteLine("  </tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td colspan=""2"">")
Generator.WriteLine("			<asp:label id=""lblSystemError"" forecolor=""red"" runat=""server""/>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td colspan=""2"">")
Generator.WriteLine("			<asp:Label id=""lblTabPreview"" CssClass=""LabelStyle"" runat=""server"" />")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td colspan=""2"">")
Generator.WriteLine("			<div id=""CatPageTabEditContainer"">")
' A Literal emits whatever text the code-behind assigns without adding a wrapping element, so the
' tab markup here comes from code.
Generator.WriteLine("			  <asp:Literal id=""litActiveTabs"" runat=""server"" />")
Generator.WriteLine("			</div>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("  <tr valign=""top"">  ")
' The <%= %> expression is evaluated when the page renders, so the pane colour follows
' Settings.NavBodyColor at runtime rather than at generation time.
Generator.WriteLine("    <td style=""height:100%; width: 230px; background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
Generator.WriteLine("      <asp:label id=""TreeViewCaption"" runat=""server"">Choose the page tab group whose tabs you wish to hide or show</asp:label>")
Generator.WriteLine("      <br/>")
Generator.WriteLine("      <asp:label id=""TreeViewInfo"" forecolor=""red"" runat=""server""></asp:label>")
' TreeEditWrapper and EditForm are server-side divs, letting code show or hide the whole tree pane
' or edit pane at once.
Generator.WriteLine("      <div id=""TreeEditWrapper"" runat=""server"">")
Generator.WriteLine("				<asp:TreeView id=""tvwCatPageTabEditTree"" runat=""server"" ")
Generator.WriteLine("					NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
Generator.WriteLine("					HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
Generator.WriteLine("					SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true"" />")
Generator.WriteLine("      </div>")
Generator.WriteLine("    </td>")
Generator.WriteLine("    <td style=""width:500px;"">")
Generator.WriteLine("      <div id=""EditForm"" runat=""server"">")
Generator.WriteLine("				<table class=""DefaultText"">")
Generator.WriteLine("					<tr valign=""top"">")
Generator.WriteLine("						<td colspan=""3"">")
Generator.WriteLine("							<asp:label id=""lblGridInfo"" CssClass=""LabelStyle"" runat=""server"" text=""Tab Details"" />")
Generator.WriteLine("						</td>")
Generator.WriteLine("					</tr>")
Generator.WriteLine("					<tr valign=""top"">")
Generator.WriteLine("						<td colspan=""3"">")
' Paging shows 25 rows per page, and page changes must be handled in code. DataKeyField TabId
' fills the grid's DataKeys with each row's TabId, which command handlers use to know which tab
' was clicked.
Generator.WriteLine("							<asp:datagrid id=""grdPageTabs"" runat=""server"" ")
Generator.WriteLine("								AllowPaging=""true"" ")
Generator.WriteLine("								AutoGenerateColumns=""false"" ")
Generator.WriteLine("								PagerStyle-Mode=""NumericPages"" ")
Generator.WriteLine("								cellspacing=""0"" ")
Generator.WriteLine("								cellpadding=""2"" ")
Generator.WriteLine("								AllowSorting=""false"" ")
Generator.WriteLine("								pagesize=""25""								")
Generator.WriteLine("								BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
Generator.WriteLine("								GridLines=""Horizontal"" CssClass=""GridStyle"" DataKeyField=""TabId"">	")
Generator.WriteLine("								<headerstyle CssClass=""GridHeaderStyle""></headerstyle>")
Generator.WriteLine("								<Footerstyle CssClass=""GridHeaderStyle""></Footerstyle>")
Generator.WriteLine("								<pagerstyle  CssClass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></pagerstyle>")
Generator.WriteLine("								<itemstyle CssClass=""GridItemStyle""></itemstyle>")
Generator.WriteLine("								<alternatingitemstyle CssClass=""GridAlternatingItemStyle""></alternatingitemstyle>")
Generator.WriteLine("								<columns>")
Generator.WriteLine("									<asp:templatecolumn ItemStyle-Wrap=""False"">")
Generator.WriteLine("										<itemtemplate>")
' Edit, Update and Cancel are the DataGrid's built-in command names, so they raise its
' EditCommand, UpdateCommand and CancelCommand events. MoveUp and MoveDown arrive only through
' ItemCommand. Every button but Update sets CausesValidation false, so only Update runs the Label
' validator.
Generator.WriteLine("											<asp:linkbutton runat=""server"" Tooltip=""Edit this record"" Text=""Edit"" id=""grdPageTabsEditButton"" CommandName=""Edit"" CausesValidation=""false""></asp:linkbutton>")
' The text is drawn in the Webdings font, so a symbol is shown instead of the character. The
' tooltip and CommandName carry the meaning.
Generator.WriteLine("											<asp:linkbutton runat=""server"" style=""Text-Decoration:none;"" tooltip=""Move up above previous node"" id=""SeqUpButton"" Font-Names=""Webdings"" Font-Size=""12pt"" Text=""5"" CommandName=""MoveUp"" CausesValidation=""false""></asp:linkbutton>")
Generator.WriteLine("										</ItemTemplate>")
Generator.WriteLine("										<edititemtemplate>")
Generator.WriteLine("											<asp:linkbutton runat=""server"" Tooltip=""Update this record"" Text=""Update"" id=""grdPageTabsUpdateButton"" CommandName=""Update""></asp:linkbutton>")
Generator.WriteLine("											&nbsp;<asp:linkbutton runat=""server"" Tooltip=""Cancel editing this record"" Text=""Cancel"" id=""grdPageTabsCancelButton"" CommandName=""Cancel"" CausesValidation=""false""></asp:linkbutton>")
Generator.WriteLine("										</EditItemTemplate>")
Generator.WriteLine("									</asp:templatecolumn>")
Generator.WriteLine("									<asp:templatecolumn ItemStyle-Wrap=""False"">")
Generator.WriteLine("										<itemtemplate>")
Generator.WriteLine("											<asp:linkbutton runat=""server"" style=""Text-Decoration:none;"" tooltip=""Move down below next node"" id=""SeqDownButton"" Font-Names=""Webdings"" Font-Size=""12pt"" Text=""6"" CommandName=""MoveDown"" CausesValidation=""false""></asp:linkbutton>")
Generator.WriteLine("										</ItemTemplate>")
Generator.WriteLine("									</asp:templatecolumn>")
Generator.WriteLine("									<asp:templatecolumn HeaderText=""Label"" visible=""True"">")
Generator.WriteLine("										<itemtemplate>")
' Eval reads a Label field from each bound row, so the grid's data source must expose a column
' with that name or binding fails.
Generator.WriteLine("											<asp:label id=""lblRLabel"" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""Label"") %>' />				")
Generator.WriteLine("										</itemtemplate>")
Generator.WriteLine("										<edititemtemplate>")
' MaxLength 100 caps input in the browser only; the required-field validator below checks just
' that the box is not empty.
Generator.WriteLine("											<asp:textbox id=""celELabel"" CssClass=""GridTextBoxStyle"" runat=""server"" Width=""160px"" MaxLength=""100"" Text='<%# DataBinder.Eval(Container.DataItem,""Label"") %>' />															")
Generator.WriteLine("											<asp:requiredfieldvalidator id=""valREcelELabel"" runat=""server""  CssClass=""errorMessage""	ErrorMessage=""<br/>'Label' cannot be left blank"" Display=""Dynamic"" controltovalidate=""celELabel"" />							")
Generator.WriteLine("										</edititemtemplate>")
Generator.WriteLine("									</asp:templatecolumn>")
Generator.WriteLine("										<asp:templatecolumn HeaderText=""Visible"" visible=""True"">")
Generator.WriteLine("										<itemtemplate>")
' The read-only and editable checkboxes have no binding expression, so their Checked state must be
' set from code as rows are bound.
Generator.WriteLine("											<asp:checkbox id=""chkRDisplay"" enabled=""false"" CssClass=""GridLabelStyle"" runat=""server"" />				")
Generator.WriteLine("										</itemtemplate>")
Generator.WriteLine("										<edititemtemplate>								")
Generator.WriteLine("											<asp:checkbox id=""chkEDisplay"" CssClass=""GridLabelStyle"" runat=""server"" />				")
Generator.WriteLine("										</edititemtemplate>")
Generator.WriteLine("									</asp:templatecolumn>")
Generator.WriteLine("								</columns>")
Generator.WriteLine("							</asp:datagrid>")
Generator.WriteLine("						</td>")
Generator.WriteLine("					</tr>")
Generator.WriteLine("				</table>")
Generator.WriteLine("			</div>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("</table>")
' Closes the Content control opened after the directives; markup written after this line would
' fall outside the page content.
Generator.WriteLine("</asp:Content>")
    End Sub
End Class
