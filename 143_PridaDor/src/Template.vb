' Writes out, as text, the markup of an ASP.NET Web Forms content page that adds new roles and
' lists existing roles with links to manage or delete each one. GenerateCode is the only entry
' point. It reads three values from Generator.Parameters (PageLanguage, PageSuffix and Namespace)
' and splices them into the page directives. Everything else is fixed text, emitted in the same
' order as the calls. Write adds no line break, so a directive built over several Write calls
' comes out as one line once WriteLine closes it.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

Public Class Template
    ''' <summary>
    ''' Generator is never reassigned here, so every call appends to the same generator's output, in
    ''' call order.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        Generator.Write("<%@ Page language=""" & Generator.Parameters("PageLanguage"))
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" CodeFile=""ManageAllRoles.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix") & """ AutoEventWireup=""false"" Inherits=""")
        Generator.WriteLine(Generator.Parameters("Namespace") & ".ManageAllRoles"" %>")

        ' Types the page's Master property as CATBaseMaster in the same Namespace parameter, so
        ' the master class must be declared in that namespace.
        Generator.Write("<%@ MasterType TypeName=""" & Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")

        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        Generator.WriteLine("<%@ Import Namespace=""" & Generator.Parameters("Namespace") & """ %>")
        ' The ContentPlaceHolderid must match a placeholder in MasterPage.master. Everything up to
        ' the closing tag written last lies inside this block.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server"" />")
        Generator.WriteLine("<br />")
        Generator.WriteLine("<table cellspacing=""0"" cellpadding=""5"" class=""lrbBorders"" style=""width:580px;"">")
        Generator.WriteLine("  <tr valign=""top"">")
        Generator.WriteLine("    <td>")
        ' Server control ids such as lblSystemError, NewRoleName, cmdAdd, errorMessage and
        ' grdRoles are how the ManageAllRoles code-behind reaches these controls, so a rename here
        ' must be matched there.
        Generator.WriteLine("			<asp:label id=""lblSystemError"" runat=""server"" forecolor=""red"" cssclass=""ErrorMessage""></asp:label>")
        Generator.WriteLine("    </td>")
        Generator.WriteLine("  </tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td class=""TextBoxStyle"">")
        Generator.WriteLine("			<asp:literal id=""Literal1"" runat=""server"" text=""You can optionally add roles, or groups, that enable you to allow or deny groups of users access to specific folders in your Web site. For example, you might create roles such as 'managers', 'sales', or 'members', each with different access to specific folders."" />")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td class=""callOutStyle""><asp:literal runat=""server"" text=""Create New Role"" /></td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr >")
        Generator.WriteLine("		<td class=""bodyTextNoPadding"">")
        Generator.WriteLine("			<asp:Label runat=""server"" AssociatedControlid=""NewRoleName"" Text=""New Role Name""/>			")
        Generator.WriteLine("			<asp:textBox runat=""server"" id=""NewRoleName"" maxlength=""256""/>			")
        Generator.WriteLine("			<asp:button runat=""server"" id=""cmdAdd"" text=""Add Role"" cssclass=""ButtonStyle"" /><br/>")
        ' Because the validator is emitted invisible and with client script disabled, it stays
        ' inactive until server code makes it visible.
        Generator.WriteLine("			<asp:requiredfieldvalidator visible=""false"" id=""rfvNewRoleName"" runat=""server"" controltovalidate=""NewRoleName"" enableclientscript=""false"" errormessage=""Role Name is Required"" display=""dynamic"" />")
        Generator.WriteLine("			<asp:label runat=""server"" id=""errorMessage"" enableViewState=""false"" forecolor=""Red"" visible=""false""/>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("<%-- Cause the textbox to submit the page on enter, raising server side onclick--%>")
        ' This is a plain HTML input, not a server control, so it never reaches the code-behind.
        ' Only its presence matters, as the server-side comment written just above explains.
        Generator.WriteLine("<input type=""text"" style=""visibility:hidden""/>")
        Generator.WriteLine("<br/>")
        Generator.WriteLine("<table cellspacing=""0"" cellpadding=""0"" border=""0"" style=""width: 400px;"">")
        Generator.WriteLine("	<tbody>")
        Generator.WriteLine("		<tr valign=""top"">")
        Generator.WriteLine("			<td style=""height:100%;"" class=""lrbBorders"">")
        ' Only the three template columns below are shown, because autogeneratecolumns is False.
        ' Roles are paged seven per page, with numbered pager links.
        Generator.WriteLine("				<asp:gridView runat=""server"" id=""grdRoles"" allowpaging=""true"" GridLines=""Horizontal"" ")
        Generator.WriteLine("					autogeneratecolumns=""False"" cellpadding=""5"" cellspacing=""0"" pagesize=""7"" ")
        Generator.WriteLine("					width=""100%"" UseAccessibleHeader=""true"" HorizontalAlign=""Left"" >")
        Generator.WriteLine("					<rowStyle cssClass=""gridRowStyle"" />")
        Generator.WriteLine("					<alternatingRowStyle cssClass=""gridAlternatingRowStyle"" />")
        Generator.WriteLine("					<footerStyle forecolor=""#003399"" backcolor=""#99CCCC""/>")
        Generator.WriteLine("					<headerStyle cssClass=""callOutStyle"" font-bold=""true"" HorizontalAlign=""Left""/>")
        Generator.WriteLine("					<selectedRowStyle font-bold=""True"" forecolor=""#CCFF99"" backcolor=""#009999""/>")
        Generator.WriteLine("					<pagerStyle forecolor=""#000000"" backcolor=""#EEEEEE""/>")
        Generator.WriteLine("					<pagersettings mode=""Numeric""/>")
        Generator.WriteLine("					<columns>")
        Generator.WriteLine("						<asp:templateField headerText=""Add/Remove Users"" >")
        Generator.WriteLine("							<itemTemplate>")
        ' The row's DataItem itself is bound as the command argument, so the grid is expected to
        ' be bound to plain role names. For example, a row for "sales" raises command ManageRole
        ' with argument "sales".
        Generator.WriteLine("								<asp:linkButton runat=""server"" id=""grdRolesManageLink"" text=""Manage"" commandName=""ManageRole"" toolTip='<%# String.Format(""Manage"",Container.DataItem.ToString()) %>' commandArgument='<%#Container.DataItem%>' />")
        Generator.WriteLine("              </itemTemplate>")
        Generator.WriteLine("            </asp:templateField>")
        Generator.WriteLine("						<asp:templateField headerText=""Remove Role"" >")
        Generator.WriteLine("							<itemTemplate>")
        ' CausesValidation false lets a delete postback go through without running the new-role
        ' validator. The manage link above leaves validation at its default.
        Generator.WriteLine("								<asp:linkButton runat=""server"" id=""grdRolesDeleteLink"" text=""Delete"" commandName=""DeleteRole"" toolTip='<%# String.Format(""Delete"",Container.DataItem.ToString()) %>' commandArgument='<%#Container.DataItem%>' CausesValidation=""false"" />")
        Generator.WriteLine("              </itemTemplate>")
        Generator.WriteLine("            </asp:templateField>")
        Generator.WriteLine("						<asp:templateField headerText=""Role Name"" >")
        Generator.WriteLine("							<itemTemplate>")
        ' Shows the bound item as the role name, so this column displays the same value the two
        ' links send as their command argument.
        Generator.WriteLine("								<%# Container.DataItem %>")
        Generator.WriteLine("							</itemTemplate>")
        Generator.WriteLine("						</asp:templateField>")
        Generator.WriteLine("          </columns>")
        Generator.WriteLine("        </asp:gridView>")
        Generator.WriteLine("      </td>")
        Generator.WriteLine("    </tr>")
        Generator.WriteLine("	</tbody>")
        Generator.WriteLine("</table>")
        ' Closes the asp:Content block opened near the top. Nothing is written after it.
        Generator.WriteLine("</asp:Content>")
    End Sub
End Class
