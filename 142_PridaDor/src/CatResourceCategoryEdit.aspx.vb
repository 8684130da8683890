''' <summary>
''' Emits the markup of an ASP.NET content page for editing a resource's category assignments,
''' writing it line by line through the supplied generator. Values from the generator's parameter
''' collection are spliced into the page, master-type and import directives, so the page binds to a
''' code-behind file and namespace chosen at generation time. The output is one content block for
''' the master page's PageContent placeholder, holding hidden fields, a resource label, an error
''' label, a button row and a category tree. Text is emitted in call order, so the sequence of Write
''' calls is the layout of the resulting file.
''' </summary>
Public Class Template

Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

' Write ends this line with an explicit vbcrlf, which lets parameter values be concatenated in.
' CodeFile joins the page name with PageSuffix, so a suffix of vb gives
' CatResourceCategoryEdit.aspx.vb. With AutoEventWireup false, the code-behind must attach its
' event handlers explicitly.
Generator.Write("<%@ Page Language=""" & Generator.Parameters("PageLanguage") & """ MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceCategoryEdit.aspx." & Generator.Parameters("PageSuffix") & """ Inherits=""" & Generator.Parameters("NameSpace") & ".CatResourceCategoryEdit""%>" & vbcrlf)
Generator.Write("<%@ MasterType TypeName=""" & Generator.Parameters("Namespace") & ".CATBaseMaster"" %>" & vbcrlf)
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
Generator.Write("<%@ Import Namespace=""" & Generator.Parameters("NameSpace") & """ %>" & vbcrlf)
Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
Generator.WriteLine("<asp:Content id=""Content1"" contentplaceholderid=""PageContent"" runat=""Server"">")
Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
' Invisible server text boxes are not rendered, but they keep their values in view state across
' postbacks. This lets them carry the return target and the original key values between requests.
Generator.WriteLine("<asp:textbox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:textbox>")
Generator.WriteLine("<asp:TextBox id=""txtOriginalValueResourceId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<asp:TextBox id=""txtOriginalValueResourceTypeId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<br />")
Generator.WriteLine("<b>Resource:</b><asp:Label id=""lblResourceName"" runat=""server"" cssclass=""TextBoxStyle""></asp:Label>")
Generator.WriteLine("<br />")
Generator.WriteLine("<table class=""NormalText"">")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td colspan=""2"">")
Generator.WriteLine("			<asp:Label id=""lblSystemError"" runat=""Server"" CssClass=""ErrorMessage"" />")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td colspan=""2"">")
Generator.WriteLine("			<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save this record back to the database"" Text=""Update"" CssClass=""ButtonStyle""></asp:Button>	")
Generator.WriteLine("			<asp:Button id=""cmdManageResourceType"" runat=""server"" ToolTip=""Manage associated Resource Type"" Text=""Manage Type"" CssClass=""LongButtonStyle""></asp:Button>	")
Generator.WriteLine("			<asp:Button id=""cmdView"" runat=""server"" ToolTip=""View resource"" Text=""View"" CausesValidation=""true"" CssClass=""ButtonStyle""></asp:Button>")
' Cancel skips validation, so the user can leave even when the form holds invalid input.
Generator.WriteLine("			<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" Text=""Cancel"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("	<tr valign=""top"">")
' The <%= %> expression is written literally into the generated file and is evaluated when the
' page renders, not during generation.
Generator.WriteLine("		<td style=""width:230px;background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
Generator.WriteLine("			<b>Categories:</b>")
Generator.WriteLine("			<div id=""CategoriesListWrapper"" runat=""server"" style=""overflow:auto;width:200px;height:400px;"">")
' ExpandDepth 0 shows the top-level nodes collapsed. With PopulateOnDemand on the binding, a
' node's children are fetched only when it is expanded. An empty NavigateUrlField binds no link,
' so nodes act as selectable items.
Generator.WriteLine("				<asp:TreeView id=""tvwCategories"" runat=""server"" ")
Generator.WriteLine("					NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
Generator.WriteLine("					HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
Generator.WriteLine("					SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true"" ExpandDepth=""0"">")
Generator.WriteLine("					<DataBindings>  ")
Generator.WriteLine("						<asp:TreeNodeBinding PopulateOnDemand=""True"" ToolTipField=""ResourceCategoryName"" TextField=""ResourceCategoryName"" NavigateUrlField="""" />")
Generator.WriteLine("					</DataBindings>")
Generator.WriteLine("				 </asp:TreeView>")
Generator.WriteLine("			</div>")
Generator.WriteLine("		</td>")
Generator.WriteLine("		<td>&nbsp;</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("</table>")
Generator.WriteLine("</asp:Content>")

End Sub


End Class
