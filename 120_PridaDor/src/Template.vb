''' <summary>
''' Builds the text of an ASP.NET Web Forms page for creating and editing a membership user, with a
''' panel of role checkboxes and a row of action buttons. GenerateCode sends every piece of markup,
''' in order, to the SchemaGenerator it is given. The emitted text is fixed except for three values
''' taken from Generator.Parameters: "PageLanguage", "PageSuffix" and "Namespace". The output is
''' only correct as a whole: the ids, event handler names and class names written here must match
''' the page's code-behind, master page and user controls, so changing any of them here means
''' changing those too.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Writes the whole page in one pass with no branching, so the same parameters always give the
    ''' same markup. Write appends text to the current output line and WriteLine also ends that
    ''' line, so a directive split over several calls still comes out as one line. "Namespace" is
    ''' read three times here and must name the namespace that holds both CatUserEdit and
    ''' CATBaseMaster.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Assembles the Page directive from pieces, and each doubled quote becomes one literal
        ' quote. For example, PageLanguage "VB", PageSuffix "vb" and Namespace "MyApp" give: <%@
        ' Page Language="VB" MasterPageFile="~/MasterPage.master" AutoEventWireup="false"
        ' CodeFile="CatUserEdit.aspx.vb" Inherits="MyApp.CatUserEdit" %>.
        Generator.Write("<%@ Page Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        ' With AutoEventWireup set to false, ASP.NET does not bind methods such as Page_Load by
        ' name, so the code-behind has to attach its page events itself. The CodeFile name is
        ' always CatUserEdit.aspx followed by PageSuffix, so the suffix has to match the extension
        ' of the code-behind file.
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatUserEdit.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CatUserEdit"" %>")
        ' The MasterType directive gives the page a strongly typed Master property of type
        ' Namespace.CATBaseMaster, so that class must exist and be the class of the master page
        ' named above.
        Generator.Write("<%@ MasterType TypeName=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")
        ' The "Include" tag prefix registered here is the one used below for PageGroupTabs and
        ' MandatoryField. Each Src is rooted at the application, so these .ascx files must exist
        ' under ~/_uc when the page compiles.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
        ' The imports let unqualified type names in the page's binding expressions, such as
        ' Settings in the role checkbox, resolve without a namespace prefix.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(""" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        ' ContentPlaceHolderid has to match a ContentPlaceHolder id in MasterPage.master.
        ' Otherwise the page fails to compile, because a content page may only supply content for
        ' placeholders that its master declares.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        ' A server TextBox with visible="false" is not rendered to the browser, but its Text still
        ' round-trips in view state. This lets the code-behind carry values such as this sort
        ' field across postbacks without showing them to the user.
        Generator.WriteLine("<asp:TextBox id=""_txtSortField"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' Unlike the invisible TextBoxes, this hidden input is rendered. Client script can
        ' therefore set its value, which is posted back and read on the server through the
        ' runat="server" control.
        Generator.WriteLine("<input type=""hidden"" name=""NavToSub"" id=""NavToSub"" runat=""server"" />")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<asp:TextBox id=""_txtReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("<asp:TextBox id=""_txtAddMode"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' These two invisible boxes keep earlier user name and password values across postbacks,
        ' in the same way as the boxes above.
        Generator.WriteLine("<asp:TextBox id=""txtOriginalValueUserName"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("<asp:textbox id=""txtOriginalValuePassword"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:textbox>")
        ' The outer layout has three columns: the user panels on the left, a 5px spacer, and the
        ' roles box on the right. The error row, the instructions row and the button row each span
        ' all three columns using colspan="3".
        Generator.WriteLine("<table class=""DefaultText"" border=""0"">")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""3"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Label id=""lblSystemError"" cssclass=""ErrorMessage"" runat=""server""/>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>" & vbTab)
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""3"" class=""TextBoxStyle"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:literal runat=""server"" id=""Instructions"" />")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td class=""TextboxStyle"">")
        ' Both the create panel and the edit panel are always written. Any choice of which one the
        ' user sees happens at run time through their server-side Visible state, not in this
        ' generator.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Panel id=""NewUserPanel"" runat=""server"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<table cellspacing=""0"" cellpadding=""5"" class=""lrbBorders"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""callOutStyle""><asp:literal id=""Literal4"" runat=""server"" text=""Create User""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr >")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        ' The CreateUserWizard attributes name event handlers: cmdCancel_Click, CreatedUser,
        ' CreatingUser and SendingPasswordMail. Each one must exist in the code-behind with a
        ' matching signature, or the page fails to compile. continueDestinationPageUrl points back
        ' to this same page, so Continue reloads the editor.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:createUserWizard runat=""server"" id=""createUser"" displayCancelButton=""true"" CancelButtonStyle-CssClass=""ButtonStyle""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "cssclass=""bodyText"" continueDestinationPageUrl=""CatUserEdit.aspx"" CreateUserButtonStyle-CssClass=""LongButtonStyle"" ContinueButtonStyle-CssClass=""ButtonStyle""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "emailLabelText=""Email:"" emailRegularExpression=""\S+@\S+\.\S+"" OnCancelButtonClick=""cmdCancel_Click"" oncreateduser=""CreatedUser"" oncreatinguser=""CreatingUser""")
        ' The wizard creates users through the membership provider named
        ' AspNetSqlMembershipProvider, so the site's configuration must define a provider with
        ' that name.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "onSendingMail=""SendingPasswordMail"" MembershipProvider=""AspNetSqlMembershipProvider"" />" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</asp:Panel>")
        ' The edit panel holds the user's fields in a bordered box on the left, followed by the
        ' validators that check those fields on the server.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Panel id=""EditUserPanel"" runat=""server"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:literal runat=""server"" id=""DialogMessage"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<table cellspacing=""0"" cellpadding=""0"" border=""0"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr align=""left"" valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""height:100%;border: 1px solid silver;width:62%;"" class=""lbBorders"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table cellspacing=""0"" width=""100%"" cellpadding=""0"" border=""0"">")
        ' The indentation in the emitted markup is cosmetic only. Mixing spaces and tabs here has
        ' no effect on the rendered page.
        Generator.WriteLine("                <tr class=""callOutStyleLowLeftPadding"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""4"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:literal id=""Literal3"" runat=""server"" text=""User"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine("                </tr>")
        Generator.WriteLine("                <tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""bodyText"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:2em;""></td>")
        ' AssociatedControlid makes the Label render as an HTML label whose target is the named
        ' control, so the value must equal that control's id exactly. The tabindex values that
        ' follow, 101 and 102, set keyboard order from User ID to Email.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td><asp:Label id=""Label1"" runat=""server"" AssociatedControlid=""UserID"" Text=""User ID:""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:textbox runat=""server"" id=""UserID"" maxlength=""255"" tabindex=""101""/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        ' The required-field image appears only on the Email row. The footer legend written at the
        ' end of the page explains what the image means.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:2em;""><img id=""Img1"" runat=""server"" src=""../images/dots/requiredBang.gif"" alt=""Required""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td><asp:Label id=""Label2"" runat=""server"" AssociatedControlid=""Email"" Text=""Email address""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:textbox runat=""server"" id=""Email"" maxlength=""128"" tabindex=""102""/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        ' ActiveUser starts checked, so a new form treats the user as active unless the box is
        ' cleared.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3""><asp:checkbox runat=""server"" id=""ActiveUser"" text=""Active User"" checked=""true""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:2em;""></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td><asp:Label id=""Label3"" runat=""server"" AssociatedControlid=""Description"" Text=""Description""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        ' Description has no maxlength, so its length is limited only by whatever code stores it.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:textbox runat=""server"" id=""Description"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:2em;""></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td><asp:Label id=""Label4"" runat=""server"" AssociatedControlid=""NewPassword"" Text=""New Password""/></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        ' NewPassword is an output Label, not an input box. Its caption Label4 points at it
        ' through AssociatedControlid, and the code-behind fills in its text.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label cssclass=""ErrorMessage"" runat=""server"" id=""NewPassword"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        ' This message row spans six columns, which is wider than the three used by the rows
        ' above. In HTML a colspan larger than the row count simply fills the remaining width.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""6"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label cssclass=""ErrorMessage"" runat=""server"" id=""NewPasswordInfo""></asp:Label>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "          </td>")
        Generator.WriteLine("                </tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br/>")
        ' The validators below use display="none", so none of their messages appear inline. Each
        ' message appears only in this summary, under its header text.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:validationsummary id=""Validationsummary1"" runat=""server"" headertext=""Please correct the errors below.""/>")
        ' With enableclientscript="false", the browser posts the form even when fields are
        ' invalid. Validation then happens on the server, so the handler for the Save button has
        ' to check Page.IsValid before saving.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:requiredfieldvalidator id=""Requiredfieldvalidator1"" runat=""server"" controltovalidate=""UserID"" enableclientscript=""false"" errormessage=""User ID is Required"" display=""none""/>")
        ' A RegularExpressionValidator accepts empty input. A blank Email therefore passes this
        ' check, and the RequiredFieldValidator on the next line is what rejects it.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:regularexpressionvalidator id=""Regularexpressionvalidator1"" runat=""server"" controltovalidate=""Email"" enableclientscript=""false"" errormessage=""Email format is invalid"" display=""none"" validationexpression=""\S+@\S+\.\S+""/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:requiredfieldvalidator id=""Requiredfieldvalidator2"" runat=""server"" controltovalidate=""Email"" enableclientscript=""false"" errormessage=""Email Required"" display=""none""/>")
        ' Because this CustomValidator has controltovalidate set, ASP.NET skips
        ' ServerCustomValidate when UserID is empty. That empty case is reported only by
        ' Requiredfieldvalidator1. ServerCustomValidate must exist in the code-behind with the
        ' ServerValidate signature.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:customvalidator runat=""server"" id=""PlaceholderValidator"" controltovalidate=""UserID"" enableclientscript=""false"" errormessage=""Invalid Input"" onservervalidate=""ServerCustomValidate"" display=""none""/>" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "</asp:Panel>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        ' The spacer cell keeps a gap of 5px between the user box and the roles box.
        Generator.WriteLine(vbTab & vbTab & "<td style=""width: 5px;"">&nbsp;</td>")
        Generator.WriteLine(vbTab & vbTab & "<td style=""height:100%;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<table style=""border: 1px solid silver; height: 100%; width:120px;"" cellpadding=""0"" cellspacing=""0"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<tbody>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr class=""callOutStyleLowLeftPadding"" style=""height:1px;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:literal id=""Literal1"" runat=""server"" text=""Roles"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""userDetailsWithFontSize"" style=""height:100%;"">")
        ' scrollbars="auto" makes a long list of roles scroll inside the panel instead of
        ' stretching the 120px-wide column.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:panel runat=""server"" id=""RolesPanel"" scrollbars=""auto"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:label runat=""server"" id=""SelectRolesLabel"" text=""Select roles for this user:""/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br/>")
        ' The Repeater writes one checkbox and line break for each bound item. Because the
        ' Repeater is a naming container, the repeated id checkBox1 gets a unique client id in
        ' each item.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:repeater runat=""server"" id=""CheckBoxRepeater"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
        ' The binding expression uses no language-specific syntax, so the page compiles for
        ' either PageLanguage. A missing current user becomes "", so every role box renders
        ' unchecked. Otherwise a box is checked when Roles.IsUserInRole reports the user in
        ' that role. The item's ToString() serves as both the label and the role name, so the
        ' repeater must be bound to role-name strings.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:checkbox runat=""server"" id=""checkBox1"" text='<%# Container.DataItem.ToString()%>' checked='<%# Roles.IsUserInRole(Settings.CurrentUser + """", Container.DataItem.ToString())%>'/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br/>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</itemtemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:repeater>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:panel>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tbody>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""3"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Panel runat=""server"" id=""EditUserButtonsPanel"">")
        ' cmdUpdate keeps the default CausesValidation of true, so only Save runs the validators.
        ' Delete, Reset Password, Cancel and Unlock set it to False, so they work even when the
        ' fields are invalid. Setting enableViewState to false means the state of each button is
        ' rebuilt from this markup on every request.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save user"" text=""Save"" enableViewState=""false"" CssClass=""ButtonStyle"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Button id=""cmdDelete"" runat=""server"" ToolTip=""Delete this record from the database"" enableViewState=""false"" Text=""Delete"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>" & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:button id=""cmdReset"" runat=""server"" ToolTip=""Reset users password"" enableViewState=""false"" Text=""Reset Password"" CausesValidation=""False"" CssClass=""LongButtonStyle"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" enableViewState=""false"" Text=""Cancel"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>")
        ' Add another and Unlock start hidden, so they appear only if server code sets their
        ' Visible property to true.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Button id=""cmdAddAnother"" runat=""server"" ToolTip=""Add another user"" enableViewState=""false"" visible=""false"" Text=""Add another"" CssClass=""LongButtonStyle"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Button id=""cmdUnlock"" runat=""server"" ToolTip=""Unlock this User"" enableViewState=""false"" Text=""Unlock"" Visible=""false"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>")
        ' cmdClose is a plain HTML button, so it never posts back. It only calls the client-side
        ' function CloseScreen(), which must be available in the rendered page's script.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<input type=""button"" id=""cmdClose"" onclick=""CloseScreen();"" runat=""server"" value=""Close"" class=""ButtonStyle"" name=""cmdClose"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</asp:Panel>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine("</table>")
        ' The legend uses the MandatoryField user control registered at the top of the page,
        ' through the "Include" tag prefix.
        Generator.WriteLine("<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")
        ' This closes the Content element opened after the directives. Every element that
        ' GenerateCode opens is closed before this line, so any new markup must be inserted above
        ' it.
        Generator.WriteLine("</asp:Content>")
    End Sub

End Class
