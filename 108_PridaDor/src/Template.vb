' Generates the markup of an ASP.NET Web Forms page for changing a password, writing each piece to
' the SchemaGenerator it is given. Page directives come first, then a content block for a master
' page, then a layout table around a ChangePassword control with its own change and success
' templates. Only three generator parameters are inserted: PageLanguage, PageSuffix and Namespace.
' Write and WriteLine calls are mixed so that a directive is built from literal pieces and
' parameter values before WriteLine ends it.
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
    ''' <summary>
    ''' Generator is passed ByRef but never reassigned. Its Parameters collection must supply
    ''' PageLanguage, PageSuffix and Namespace, because they are read while the page directives are
    ''' written.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
      With Generator

        ' Builds the Page directive from parts. CodeFile is "ChangePassword.aspx." followed by
        ' PageSuffix, so a suffix of "vb" gives ChangePassword.aspx.vb. Inherits is Namespace
        ' followed by ".ChangePassword", so "Site" gives Site.ChangePassword.
        .Write("<%@ Page Language=""")
        .Write(.Parameters("PageLanguage"))
        .Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""ChangePassword.aspx.")
        .Write(.Parameters("PageSuffix"))
        .Write(""" Inherits=""")
        .Write(.Parameters("Namespace"))
        .WriteLine(".ChangePassword"" %> ")
        ' The MasterType directive uses the same Namespace value, so the page's Master property is
        ' typed as Namespace.CATBaseMaster, for example Site.CATBaseMaster.
        .Write("<%@ MasterType TypeName=""")
        .Write(.Parameters("Namespace"))
        .WriteLine(".CATBaseMaster"" %>")
        ' This Register directive defines the Include tag prefix. Without it the
        ' Include:PageGroupTabs tag written below would not resolve when the page is parsed.
        .WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        .WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        ' Imports the generated namespace into the page, so inline code can use its types without
        ' qualifying them.
        .Write("<%@ Import Namespace=""")
        .Write(.Parameters("Namespace"))
        .WriteLine(""" %>")

        ' ContentPlaceHolderid must match a placeholder named PageContent in MasterPage.master,
        ' the master page named in the Page directive.
        .WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        .WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server"" />")
        .WriteLine("<br />")

        ' The outer layout table holds the tab control output above it and the password control in
        ' a single full-width cell.
        .WriteLine("<table class=""DefaultText"" border=""0"" cellpadding=""0"" cellspacing=""0"" style=""width: 100%;"">")
        .WriteLine("  <tr>")
        .WriteLine("    <td>")

        ' These style child elements set how the control's built-in parts look. The templates that
        ' follow replace the default layout.
        .WriteLine("			<asp:ChangePassword id=""ChangePassword1"" runat=""server"" BackColor=""#F7F6F3"" BorderColor=""#E6E2D8"" BorderPadding=""4"" BorderStyle=""Solid"" BorderWidth=""1px"" Font-Names=""Verdana"" Font-Size=""1em"" Width=""400px"">")
        .WriteLine("				<CancelButtonStyle BackColor=""#FFFBFF"" BorderColor=""#CCCCCC"" BorderStyle=""Solid""")
        .WriteLine("					BorderWidth=""1px"" Font-Names=""Verdana"" Font-Size=""1em"" ForeColor=""#284775"" />")
        .WriteLine("				<InstructionTextStyle Font-Italic=""True"" ForeColor=""Black"" />")
        .WriteLine("				<PasswordHintStyle Font-Italic=""True"" ForeColor=""#888888"" />")
        .WriteLine("				<ChangePasswordButtonStyle BackColor=""#FFFBFF"" BorderColor=""#CCCCCC"" BorderStyle=""Solid""")
        .WriteLine("					BorderWidth=""1px"" Font-Names=""Verdana"" Font-Size=""1em"" ForeColor=""#284775"" />")
        .WriteLine("				<ContinueButtonStyle BackColor=""#FFFBFF"" BorderColor=""#CCCCCC"" BorderStyle=""Solid""")
        .WriteLine("					BorderWidth=""1px"" Font-Names=""Verdana"" Font-Size=""1em"" ForeColor=""#284775"" />")
        .WriteLine("				<TitleTextStyle BackColor=""#5D7B9D"" Font-Bold=""True"" Font-Size=""1em"" ForeColor=""White"" />")
        ' ChangePasswordTemplate replaces the control's default form. The ChangePassword control
        ' looks up child controls by ID: CurrentPassword, NewPassword, ConfirmNewPassword and
        ' FailureText. Renaming any of them stops the control from reading input or showing
        ' errors.
        .WriteLine("				<ChangePasswordTemplate>")
        .WriteLine("					<table border=""0"" cellpadding=""4"" cellspacing=""0"" style=""border-collapse: collapse;"">")
        .WriteLine("						<tr>")
        .WriteLine("							<td>")
        .WriteLine("								<table border=""0"" cellpadding=""0"" style=""width: 400px;"">")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""center"" colspan=""2"" style=""font-weight: bold; font-size: 1em; color: white;")
        .WriteLine("											background-color: #5d7b9d"">")
        .WriteLine("											Change Your Password</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""right"">")
        .WriteLine("											<asp:Label id=""CurrentPasswordLabel"" runat=""server"" AssociatedControlid=""CurrentPassword"">Password:</asp:Label></td>")
        .WriteLine("										<td>")
        .WriteLine("											<asp:TextBox id=""CurrentPassword"" runat=""server"" Font-Size=""1em"" TextMode=""Password""></asp:TextBox>")
        ' Every validator shares ValidationGroup "ChangePassword1" with the Change Password
        ' button. That button therefore checks all three required fields and the comparison, and
        ' no other button on the master page does.
        .WriteLine("											<asp:RequiredFieldValidator id=""CurrentPasswordRequired"" runat=""server"" ControlToValidate=""CurrentPassword""")
        .WriteLine("												ErrorMessage=""Password is required."" ToolTip=""Password is required."" ValidationGroup=""ChangePassword1"">*</asp:RequiredFieldValidator>")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""right"">")
        .WriteLine("											<asp:Label id=""NewPasswordLabel"" runat=""server"" AssociatedControlid=""NewPassword"">New Password:</asp:Label></td>")
        .WriteLine("										<td>")
        .WriteLine("											<asp:TextBox id=""NewPassword"" runat=""server"" Font-Size=""1em"" TextMode=""Password""></asp:TextBox>")
        .WriteLine("											<asp:RequiredFieldValidator id=""NewPasswordRequired"" runat=""server"" ControlToValidate=""NewPassword""")
        .WriteLine("												ErrorMessage=""New Password is required."" ToolTip=""New Password is required."" ValidationGroup=""ChangePassword1"">*</asp:RequiredFieldValidator>")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""right"">")
        .WriteLine("											<asp:Label id=""ConfirmNewPasswordLabel"" runat=""server"" AssociatedControlid=""ConfirmNewPassword"">Confirm New Password:</asp:Label></td>")
        .WriteLine("										<td>")
        .WriteLine("											<asp:TextBox id=""ConfirmNewPassword"" runat=""server"" Font-Size=""1em"" TextMode=""Password""></asp:TextBox>")
        .WriteLine("											<asp:RequiredFieldValidator id=""ConfirmNewPasswordRequired"" runat=""server"" ControlToValidate=""ConfirmNewPassword""")
        .WriteLine("												ErrorMessage=""Confirm New Password is required."" ToolTip=""Confirm New Password is required.""")
        .WriteLine("												ValidationGroup=""ChangePassword1"">*</asp:RequiredFieldValidator>")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""center"" colspan=""2"">")
        ' The CompareValidator checks that ConfirmNewPassword equals NewPassword. Display Dynamic
        ' means the message takes no space until the check fails.
        .WriteLine("											<asp:CompareValidator id=""NewPasswordCompare"" runat=""server"" ControlToCompare=""NewPassword""")
        .WriteLine("												ControlToValidate=""ConfirmNewPassword"" Display=""Dynamic"" ErrorMessage=""The Confirm New Password must match the New Password entry.""")
        .WriteLine("												ValidationGroup=""ChangePassword1""></asp:CompareValidator>")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""center"" colspan=""2"" style=""color: red"">")
        ' The control writes its failure message into this Literal. Because EnableViewState is
        ' False, the message is not kept and does not reappear on the next postback.
        .WriteLine("											<asp:Literal id=""FailureText"" runat=""server"" EnableViewState=""False""></asp:Literal>")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""right"">")
        ' CommandName "ChangePassword" is the command the control handles to attempt the change.
        ' This button has no CausesValidation setting, so it runs the validation group.
        .WriteLine("											<asp:Button id=""ChangePasswordPushButton"" runat=""server"" CommandName=""ChangePassword""")
        .WriteLine("												CssClass=""LongButtonStyle"" Text=""Change Password"" ValidationGroup=""ChangePassword1"" />")
        .WriteLine("										</td>")
        .WriteLine("										<td>")
        ' The Cancel button sets CausesValidation to False, so it works even when the required
        ' fields are empty.
        .WriteLine("											<asp:Button id=""CancelPushButton"" runat=""server"" CausesValidation=""False"" CommandName=""Cancel""")
        .WriteLine("												CssClass=""ButtonStyle"" Text=""Cancel"" />")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("								</table>")
        .WriteLine("							</td>")
        .WriteLine("						</tr>")
        .WriteLine("					</table>")
        .WriteLine("				</ChangePasswordTemplate>")
        .WriteLine("				<TextBoxStyle Font-Size=""1em"" />")
        ' The control shows SuccessTemplate in place of the change form once the password change
        ' succeeds. Its Continue command is the only way forward from here.
        .WriteLine("				<SuccessTemplate>")
        .WriteLine("					<table border=""0"" cellpadding=""4"" cellspacing=""0"" style=""border-collapse: collapse"">")
        .WriteLine("						<tr>")
        .WriteLine("							<td>")
        .WriteLine("								<table border=""0"" cellpadding=""0"" style=""width: 400px;"">")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""center"" colspan=""2"" style=""font-weight: bold; font-size: 1em; color: white;")
        .WriteLine("											background-color: #5d7b9d"">")
        .WriteLine("											Change Password Complete</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td>")
        .WriteLine("											Your password has been changed!</td>")
        .WriteLine("									</tr>")
        .WriteLine("									<tr>")
        .WriteLine("										<td align=""right"" colspan=""2"">")
        ' CausesValidation is False here too, since the success view contains no fields to
        ' validate.
        .WriteLine("											<asp:Button id=""ContinuePushButton"" runat=""server"" CausesValidation=""False"" CommandName=""Continue""")
        .WriteLine("											CssClass=""ButtonStyle"" Text=""Continue"" />")
        .WriteLine("										</td>")
        .WriteLine("									</tr>")
        .WriteLine("								</table>")
        .WriteLine("							</td>")
        .WriteLine("						</tr>")
        .WriteLine("					</table>")
        .WriteLine("				</SuccessTemplate>")
        .WriteLine("			</asp:ChangePassword>")

        ' Closes the layout table and then the Content block, in the reverse of the order they
        ' were opened, so the output stays well formed.
        .WriteLine("    </td>")
        .WriteLine("  </tr>")
        .WriteLine("</table>")
        .WriteLine("</asp:Content>")

      End With
    End Sub
End Class
