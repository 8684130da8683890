''' <summary>
''' Writes the markup of an ASP.NET Web Forms edit page into the supplied generator as plain text,
''' in the order the page needs it. First come the page, master type, control registration and
''' import directives, with the language, code file suffix and namespace taken from the generator's
''' parameters. Then comes a content block filling the master page's PageContent placeholder with
''' tabs, hidden text boxes, an error label, buttons, a resource type drop-down and a related
''' resources checkbox list.
''' </summary>
Public Class Template		
	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		With Generator
		' Write appends text without ending the line, so each directive is built from several
		' Write calls and closed by one WriteLine. Doubled quotes in a VB string produce one quote
		' in the output.
		.Write("<%@ Page Language=""")
		.Write(.Parameters("PageLanguage"))
		' With PageSuffix "vb", the result reads
		' CodeFile="CatResourceRelatedResourceEdit.aspx.vb".
		.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceRelatedResourceEdit.aspx.")
		.Write(.Parameters("PageSuffix"))
		.Write(""" Inherits=""")
		.Write(.Parameters("NameSpace"))
		.WriteLine(".CatResourceRelatedResourceEdit"" %>")
		' The MasterType directive gives the page typed access to its master page as the
		' CATBaseMaster class in the configured namespace.
		.Write("<%@ MasterType TypeName=""")
		.Write(.Parameters("Namespace"))
		.WriteLine(".CATBaseMaster"" %>")
		' These registrations bind the Include tag prefix to user controls, and PageGroupTabs is
		' placed just below through that prefix.
		.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
		.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
		.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
		.Write("<%@ Import Namespace=""")
		.Write(.Parameters("NameSpace"))
		.WriteLine(""" %>")
		.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
		.WriteLine("<asp:Content id=""Content1"" contentplaceholderid=""PageContent"" runat=""Server"">")
		.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
		'Create a couple of hidden textboxes to store the value of the selected item in the lookup.
		'This also provides an easy way to save the screen after a lookup has occured.
		.WriteLine("<asp:textbox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:textbox>")
		' Because visible is false, ASP.NET does not render these boxes to the browser, but the
		' server can still read and set their values.
		.WriteLine("<asp:TextBox id=""txtOriginalValueResourceId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
		.WriteLine("<asp:TextBox id=""txtOriginalValueResourceTypeId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
		.WriteLine("<br />")
		.WriteLine("<b>Resource:</b><asp:Label id=""lblResourceName"" runat=""server"" cssclass=""TextBoxStyle""></asp:Label>")
		'Add a line break after all the form fields.
		.WriteLine("<br />")
		.WriteLine("<table class=""NormalText"">")
		.WriteLine("	<tr valign=""top"">")
		.WriteLine("		<td colspan=""2"">")
		.WriteLine("			<asp:Label id=""lblSystemError"" cssclass=""ErrorMessage"" runat=""server"" />")
		.WriteLine("		</td>")
		.WriteLine("	</tr>")
		.WriteLine("	<tr valign=""top"">")
		.WriteLine("		<td colspan=""2"">")
		.WriteLine("			<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save this record back to the database"" Text=""Update"" CssClass=""ButtonStyle""></asp:Button>	")
		.WriteLine("			<asp:Button id=""cmdManageResourceType"" runat=""server"" ToolTip=""Manage associated Resource Type"" Text=""Manage Type"" CssClass=""LongButtonStyle""></asp:Button>	")
		' View runs the page's validators, while Cancel turns them off so the user can leave with
		' invalid input.
		.WriteLine("			<asp:Button id=""cmdView"" runat=""server"" ToolTip=""View resource"" Text=""View"" CausesValidation=""true"" CssClass=""ButtonStyle""></asp:Button>")
		.WriteLine("			<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" Text=""Cancel"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>			")
		.WriteLine("		</td>")
		.WriteLine("	</tr>")
		.WriteLine("	<tr valign=""top"">")
		.WriteLine("		<td>")
		.WriteLine("			<table style=""border: solid 1px silver; border-collapse:collapse; width: 400px;"" cellpadding=""4"" class=""DefaultText"">")
		.WriteLine("				<tr valign=""top"">")
		.WriteLine("					<td>")
		.WriteLine("						<b>Select Resource Type:</b>")
		.WriteLine("					</td>")
		.WriteLine("					<td>")
		' AutoPostBack sends the form back to the server each time the selected type changes.
		.WriteLine("						<asp:DropDownList id=""cboRelatedType"" Runat=""server"" AutoPostBack=""True""></asp:DropDownList>")
		.WriteLine("					</td>")
		.WriteLine("				</tr>")
		.WriteLine("				<tr>")
		.WriteLine("					<td valign=""top"">")
		.WriteLine("						<b>Select related resources:</b>")
		.WriteLine("					</td>")
		.WriteLine("					<td>")
		' The tag runs over two lines and is closed by the "/>" on the next line. With four
		' horizontal columns, ten items fall into rows of 4, 4 and 2.
		.WriteLine("						<asp:CheckBoxList id=""chkRelatedResource"" Runat=""server"" CssClass=""DefaultText"" ")
		.WriteLine("							RepeatColumns=""4"" RepeatDirection=""Horizontal"" CellPadding=""2"" />")
		.WriteLine("					</td>")
		.WriteLine("				</tr>	")
		.WriteLine("			</table>")
		.WriteLine("		</td>")
		.WriteLine("	</tr>")
		.WriteLine("</table>")
		' This closes the content block opened for the PageContent placeholder.
		.WriteLine("</asp:Content>")
		End With
	End Sub
End Class
