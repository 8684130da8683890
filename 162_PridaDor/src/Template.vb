' Builds the markup of an ASP.NET user-administration page and streams it to the supplied
' generator, one fragment per call, in the order the page reads. It reads three generator
' parameters. PageLanguage and PageSuffix fill the page directive. Namespace is spliced into the
' Inherits, MasterType and Import directives. Everything after the directives is fixed text: a
' search box with an alphabet repeater, a paged grid of users with per-row commands, a role panel,
' and Add and Clear buttons. The server-side names these controls declare must match the
' code-behind class.
Imports PelnoBex.SchemaHandler
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports System
Public Class Template
	''' <summary>
	''' Uses Write to keep adding to the current output line and WriteLine to end it. That is how
	''' each directive is assembled from literal pieces and parameter values. Doubled quotes in each
	''' literal become one quote character in the output.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
' With PageLanguage "VB", PageSuffix "vb" and Namespace "MyApp", these seven calls produce one
' line: Page Language="VB" ... CodeFile="CatUserList.aspx.vb" Inherits="MyApp.CatUserList".
Generator.Write("<%@ Page Language=""")
Generator.Write(Generator.Parameters("PageLanguage"))
Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatUserList.aspx.")
' The suffix is appended directly after "CatUserList.aspx.", so it is given without a leading dot
' and must name the code-behind file's extension.
Generator.Write(Generator.Parameters("PageSuffix"))
Generator.Write(""" Inherits=""")
' The same Namespace value is used here, in MasterType and in the Import directive, so the page,
' its master class and the imported types all resolve in one namespace.
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(".CatUserList"" %> ")
' MasterType gives the page a strongly typed Master property of the named class.
Generator.Write("<%@ MasterType TypeName=""")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(".CATBaseMaster"" %>")
' This registration defines the Include prefix used by the PageGroupTabs control inside the
' content block below.
Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
Generator.Write("<%@ Import Namespace=""")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(""" %>")
' The placeholder id must match a ContentPlaceHolder in MasterPage.master, or the page fails to
' compile.
Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
' Both text boxes are server controls with Visible false, so they are not rendered to the browser
' but remain available on the server.
Generator.WriteLine("<asp:TextBox id=""_txtSortOrder"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<asp:TextBox id=""_txtCurrentURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
Generator.WriteLine("<br />")
Generator.WriteLine("<table class=""DefaultText"">")
Generator.WriteLine("  <tr valign=""top"">")
Generator.WriteLine("    <td colspan=""2"">")
Generator.WriteLine("				<asp:label id=""lblSystemError"" runat=""server"" forecolor=""red"" cssclass=""ErrorMessage""></asp:label>")
Generator.WriteLine("    </td>")
Generator.WriteLine("  </tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td class=""TextBoxStyle"">")
' The angle brackets are written as entities so that the tags inside the text do not end the
' attribute value early.
Generator.WriteLine("			<asp:literal id=""Literal1"" runat=""server"" text=""Click a row to select a user and then click &lt;b&gt;Edit user&lt;/b&gt; to view or change the user's password or other properties.  To assign roles to the selected user, select the appropriate check boxes on the right.&lt;br&gt;&lt;br&gt;To prevent a user from logging into your application but retain his or her information in your database, set the status to inactive by clearing the check box."" />")
Generator.WriteLine("			<table cellspacing=""0"" cellpadding=""5"" class=""lrbBorders"" style=""border: 1px solid silver;"">")
Generator.WriteLine("				<tr>")
Generator.WriteLine("					<td class=""callOutStyle""><asp:literal id=""Literal2"" runat=""server"" text=""Search for Users""/></td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("				<tr>")
Generator.WriteLine("					<td class=""bodyTextLowTopPadding"">")
Generator.WriteLine("            <asp:Label id=""Label1"" runat=""server"" AssociatedControlid=""SearchByDropDown"" Text=""Search By:""/>")
' The list items have only text, so the selected value is the displayed text itself: "User name"
' or "Email".
Generator.WriteLine("            <asp:DropDownList runat=""server"" id=""SearchByDropDown"">")
Generator.WriteLine("            <asp:listItem text=""User name"" />")
Generator.WriteLine("            <asp:listitem text=""Email"" />")
Generator.WriteLine("            </asp:DropDownList>")
Generator.WriteLine("            &nbsp;&nbsp;<asp:Label id=""Label2"" runat=""server"" AssociatedControlid=""TextBox1"" Text=""For:""/>")
Generator.WriteLine("            <asp:textbox runat=""server"" id=""TextBox1""/>")
Generator.WriteLine("       			<asp:Button id=""cmdSearch"" runat=""server"" ToolTip=""Find User"" Text=""Find User"" CssClass=""ButtonStyle"" />")
Generator.WriteLine("            <br/>")
Generator.WriteLine("            <asp:Label runat=""server"" id=""AlphabetInfo"" Text=""Wildcard characters * and ? are permitted.""/><br/>")
' The code-behind must supply this repeater's data. Each item becomes a link whose CommandName is
' Display and whose argument and text are the item itself, and clicks reach RetrieveLetter through
' ItemCommand.
Generator.WriteLine("            <asp:repeater runat=""server"" id=""AlphabetRepeater"" onitemcommand=""RetrieveLetter"">")
Generator.WriteLine("            <itemtemplate>")
Generator.WriteLine("            <asp:linkbutton runat=""server"" id=""LinkButton1"" commandname=""Display"" commandargument=""<%#Container.DataItem%>"" text=""<%#Container.DataItem%>""/>")
Generator.WriteLine("            &nbsp;")
Generator.WriteLine("            </itemtemplate>")
Generator.WriteLine("            </asp:repeater>")
Generator.WriteLine("					</td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("			</table>")
Generator.WriteLine("			<br/>")
Generator.WriteLine("				<table cellspacing=""0"" cellpadding=""0"" border=""0"" id=""hook"">")
Generator.WriteLine("					<tbody>")
Generator.WriteLine("						<tr align=""left"" valign=""top"">")
Generator.WriteLine("							<td style=""height:100%;"" class=""lbBorders"">")
' The grid's opening tag is split over two output lines. Markup allows that, and the trailing
' space keeps the two attribute runs apart. Seven rows show per page with numeric paging.
Generator.WriteLine("								<asp:gridview runat=""server"" id=""grdUsers"" cellspacing=""0"" cellpadding=""4"" autogeneratecolumns=""False"" ")
Generator.WriteLine("									allowpaging=""true"" pagesize=""7"" UseAccessibleHeader=""true"" GridLines=""Horizontal"">")
Generator.WriteLine("									<rowstyle cssclass=""gridRowStyle"" />")
Generator.WriteLine("									<alternatingrowstyle cssclass=""gridAlternatingRowStyle"" />")
Generator.WriteLine("									<pagerstyle cssClass=""gridPagerStyle""/>")
Generator.WriteLine("									<pagersettings mode=""Numeric""/>")
Generator.WriteLine("									<headerstyle cssclass=""callOutStyle"" font-bold=""true"" />")
Generator.WriteLine("									<selectedrowstyle cssclass=""gridSelectedRowStyle""/>")
Generator.WriteLine("									<columns>                       ")
Generator.WriteLine("										<asp:templatefield headertext=""Active"">")
Generator.WriteLine("											<headerstyle horizontalalign=""center""/>")
Generator.WriteLine("											<itemstyle horizontalalign=""center""/>")
Generator.WriteLine("											<itemtemplate>")
' The checkbox is bound to IsApproved and posts back on each toggle to EnabledChanged. The handler
' receives the checkbox itself, so it must find its row to know which user changed.
Generator.WriteLine("											<asp:checkBox runat=""server"" id=""CheckBox1"" oncheckedchanged=""EnabledChanged"" autopostback=""true"" checked='<%#DataBinder.Eval(Container.DataItem, ""IsApproved"")%>'/>")
Generator.WriteLine("											</itemtemplate>")
Generator.WriteLine("										</asp:templatefield>")
Generator.WriteLine("										<asp:templatefield headertext=""User Name"">")
Generator.WriteLine("											<itemtemplate>")
Generator.WriteLine("												<asp:label runat=""server"" id=""UserNameLink"" text='<%#DataBinder.Eval(Container.DataItem, ""UserName"")%>'/>")
Generator.WriteLine("											</itemtemplate>")
Generator.WriteLine("										</asp:templatefield>")
Generator.WriteLine("										<asp:templatefield>")
Generator.WriteLine("											<itemtemplate>")
' The Edit, Delete and Edit Roles links all carry the row's UserName as their argument, so a grid
' RowCommand handler tells them apart only by CommandName.
Generator.WriteLine("												<asp:linkButton runat=""server"" id=""grdUsersEditLink"" text=""Edit User"" commandname=""EditUser"" commandargument='<%#DataBinder.Eval(Container.DataItem, ""UserName"")%>' />")
Generator.WriteLine("											</itemtemplate>")
Generator.WriteLine("										</asp:templatefield>")
Generator.WriteLine("										<asp:templatefield>")
Generator.WriteLine("											<itemtemplate>")
' CausesValidation is false, so deleting a row does not run page validators.
Generator.WriteLine("												<asp:linkButton runat=""server"" id=""grdUsersDeleteLink"" text=""Delete User"" commandname=""DeleteUser"" commandargument='<%#DataBinder.Eval(Container.DataItem, ""UserName"")%>' ")
Generator.WriteLine("												CausesValidation=""false"" />")
Generator.WriteLine("											</itemtemplate>")
Generator.WriteLine("										</asp:templatefield>")
Generator.WriteLine("										<asp:templatefield>")
Generator.WriteLine("											<itemtemplate>")
' This link also declares an onclick handler, so a click raises ButtonClick in addition to the
' grid's row command.
Generator.WriteLine("												<asp:linkbutton id=""grdUsersEditRolesLink"" runat=""server"" commandname=""EditRoles"" onclick=""ButtonClick"" text=""Edit Roles"" commandargument='<%# DataBinder.Eval(Container.DataItem, ""UserName"") %>'/>")
Generator.WriteLine("											</itemtemplate>")
Generator.WriteLine("										</asp:templatefield>")
Generator.WriteLine("									</columns>")
Generator.WriteLine("								</asp:gridview>				")
' View state is off and both labels start hidden, so the code-behind must set them visible again
' on every request where they should appear.
Generator.WriteLine("								<asp:label runat=""server"" id=""noUsers"" cssclass=""bodyTextNoPadding"" enableViewState=""false"" visible=""false"" text=""No users have been created.""/>")
Generator.WriteLine("								<asp:label runat=""server"" id=""notFoundUsers"" cssclass=""bodyTextNoPadding"" enableViewState=""false"" visible=""false"" text=""No users found for this search.""/>")
Generator.WriteLine("							</td>")
Generator.WriteLine("							<td style=""height:100%;"">")
Generator.WriteLine("								<asp:placeholder runat=""server"" id=""RolePlaceHolder"">")
Generator.WriteLine("									<table style=""border-right: 1px solid silver; border-bottom: 1px solid silver; height:100%; width:100%;"" cellpadding=""5"" cellspacing=""0"">")
Generator.WriteLine("										<tr class=""callOutStyle"">")
Generator.WriteLine("											<td align=""center""><asp:literal id=""Literal3"" runat=""server"" text=""Roles""/></td>")
Generator.WriteLine("										</tr>")
Generator.WriteLine("										<tr class=""userDetailsWithFontSize"" valign=""top"">")
Generator.WriteLine("											<td class=""lrbBorders"" style=""height:100%;"" >")
' View index 0 is the empty view, so the role panel shows nothing until the code-behind switches
' to view2.
Generator.WriteLine("												<asp:multiView runat=""server"" id=""multiView1"" activeviewindex=""0"">")
Generator.WriteLine("												<asp:view runat=""server"" id=""view1"">")
Generator.WriteLine("												</asp:view>")
Generator.WriteLine("												<asp:view runat=""server"" id=""view2"">")
Generator.WriteLine("												<asp:label runat=""server"" id=""AddToRole"" text=""Select a user by clicking 'Edit Roles'""/><br/>")
' Each repeater item is a role name. The checkbox inside is bound against the current user as
' described below.
Generator.WriteLine("												<asp:repeater runat=""server"" id=""CheckBoxRepeater"">")
Generator.WriteLine("												<itemtemplate>")
' Binding expressions compile in the page language, so this expression uses no language-specific
' syntax and compiles for either PageLanguage.
Generator.WriteLine("												<asp:checkBox runat=""server"" id=""CheckBox1"" autopostback=""true"" oncheckedchanged=""RoleMembershipChanged"" text='<%# Container.DataItem.ToString()%>' checked='<%# Roles.IsUserInRole(Settings.CurrentUser, Container.DataItem.ToString()) %>'/>")
Generator.WriteLine("												<br/>")
Generator.WriteLine("												</itemtemplate>")
Generator.WriteLine("												</asp:repeater>")
Generator.WriteLine("												</asp:view>")
Generator.WriteLine("												</asp:multiView>")
Generator.WriteLine("											</td>")
Generator.WriteLine("										</tr>")
Generator.WriteLine("									</table>")
Generator.WriteLine("								</asp:placeholder>")
Generator.WriteLine("							</td>")
Generator.WriteLine("						</tr>")
Generator.WriteLine("					</tbody>")
Generator.WriteLine("				</table>")
Generator.WriteLine("		</td>		")
Generator.WriteLine("	</tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td colspan=""2"">")
' The Add and Clear buttons span both columns below the grid and role panel. Clear skips
' validation so it works even when the search fields hold invalid input.
Generator.WriteLine("			<asp:Button id=""cmdAdd"" runat=""server"" ToolTip=""Add a new User record to the database"" Text=""Add User"" CssClass=""ButtonStyle""></asp:Button>")
Generator.WriteLine("			<asp:Button id=""cmdClear"" runat=""server"" ToolTip=""Clear these search criteria and start afresh"" Text=""Clear"" CssClass=""ButtonStyle"" causesvalidation=""False""></asp:Button>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("</table>")
' Closes the content block, which is the end of the page. The final WriteLine leaves the output
' ending with a line break.
Generator.WriteLine("</asp:Content>")
	End Sub
End Class
