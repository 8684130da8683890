' Produces the markup of an ASP.NET Web Forms edit page for a resource record by streaming literal
' text through a SchemaGenerator. GenerateCode is the single entry point: it fills the page
' directives from three generator parameters, then writes a fixed two-column-plus-marker table of
' labelled inputs, a validator, and the action buttons. Nothing is read from a schema or database,
' so every generated page is identical apart from the language, code-file suffix and namespace
' values. Output order is the order of the Write calls, which must follow valid markup nesting
' because nothing checks it.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

''' <summary>
''' Keeps no fields, so one instance can generate any number of pages; everything varies only with
''' the generator handed to GenerateCode.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Empty parameterless constructor; there is no setup to perform before GenerateCode.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Generator is passed ByRef, but the method only calls Write, WriteLine and Parameters on it
    ''' and never assigns the parameter, so the caller's reference is left unchanged. The Parameters
    ''' lookups are the only inputs.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Write appends without a line break, so these seven calls build one directive line. With
        ' PageLanguage "vb", PageSuffix "vb" and NameSpace "App" the line reads <%@ Page
        ' Language="vb" MasterPageFile="~/MasterPage.master" AutoEventWireup="false"
        ' CodeFile="CatResourceEdit.aspx.vb" Inherits="App.CatResourceEdit"%>. Doubled quotes
        ' inside the VB literals emit single quote characters.
        Generator.Write("<%@ Page Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        ' The code file name is built by appending PageSuffix to CatResourceEdit.aspx., so the
        ' suffix must match the extension of the code-behind file that actually exists.
        ' AutoEventWireup="false" means page events are not bound by method name.
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceEdit.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        ' Inherits must name the class in that code file, so NameSpace plus .CatResourceEdit has
        ' to match its declared namespace and class.
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(".CatResourceEdit""%>")
        ' MasterType makes the page's Master property typed as the named CATBaseMaster class, so
        ' code-behind can call its members without casting.
        Generator.Write("<%@ MasterType TypeName=""")
        ' This lookup spells the key "Namespace", while the Page and Import directives use
        ' "NameSpace"; whether both spellings yield the same value depends on how the Parameters
        ' collection compares keys.
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")
        ' Each Register line maps an Include: tag name to a user control file; every Include tag
        ' written below needs its matching registration here or the page fails to parse.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""ChildTabs"" Src=""~/_uc/ChildTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
        ' Importing the generated namespace lets inline expressions in the page use its types
        ' without qualification.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(""" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        'Use the html and javascript from the designs and make it a template to be re-used by the wizard
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        ' Server controls with visible false are not rendered to the browser, but their Text
        ' survives postbacks in view state, which suits values such as sort field, referrer URL
        ' and add mode that only server code reads.
        Generator.WriteLine("<asp:TextBox id=""_txtSortField"" runat=""server"" visible=""false"" cssclass=""TextBoxStyle""></asp:TextBox>")
        ' Unlike the hidden TextBoxes, this input is rendered, so client script can set it before
        ' a postback and server code reads it back; inside a content placeholder its rendered id
        ' and name receive a naming-container prefix.
        Generator.WriteLine("<input type=""hidden"" name=""NavToSub"" id=""NavToSub"" runat=""server"" />")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<br />")
        Generator.WriteLine("<asp:TextBox id=""_txtReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("<asp:TextBox id=""_txtAddMode"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' Keeps the record's resource id across postbacks without showing it, alongside the
        ' visible read-only label below.
        Generator.WriteLine("<asp:TextBox id=""txtOriginalValueResourceId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")

        ' Every row follows the same three-cell pattern: caption label, an optional mandatory
        ' marker cell, then the editing control. A new field should repeat that pattern so the
        ' columns stay aligned.
        Generator.WriteLine("<table class=""DefaultText"">")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td colspan=""3"">")
        ' Spans all three columns so an error message written here by server code is not squeezed
        ' into the caption column.
        Generator.WriteLine("			<asp:Label id=""lblSystemError"" forecolor=""red"" runat=""server""/>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceId"" runat=""server"" CssClass=""LabelStyle"">Resource:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' Shown as a Label rather than a TextBox, so the resource id is displayed but cannot be
        ' edited.
        Generator.WriteLine("		<asp:Label id=""lblResourceId"" runat=""server"" CssClass=""TextBoxStyle""></asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceTypeId"" runat=""server"" CssClass=""LabelStyle"">Resource Type:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' The MandatoryField control only marks the field visually; the one validator in this
        ' markup belongs to txtResourceName.
        Generator.WriteLine("			<Include:MandatoryField id=""MandatoryResourceTypeId"" runat=""server""></Include:MandatoryField>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' Writes a whitespace-only line, which has no effect on the rendered page.
        Generator.WriteLine("		")
        ' Written in lower case; ASP.NET matches tag prefixes and names without regard to case, so
        ' this still resolves to the LookupBox registered as Include.
        Generator.WriteLine("	<include:lookupbox id=""lkbResourceTypeId"" runat=""server""></include:lookupbox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceName"" runat=""server"" CssClass=""LabelStyle"">Resource Name:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<Include:MandatoryField id=""MandatoryResourceName"" runat=""server""></Include:MandatoryField>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' Columns sets the visible width and maxlength stops the browser accepting more than 60
        ' characters; the same pair is repeated on the other single-line text fields.
        Generator.WriteLine("		<asp:TextBox id=""txtResourceName"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' The validator runs on each postback from a button whose CausesValidation is true and
        ' blocks it while txtResourceName is empty. Display Dynamic reserves space only when the
        ' message shows, and the leading <br> in ErrorMessage puts it on its own line.
        Generator.WriteLine("		<asp:RequiredFieldValidator id=""valRFResourceName"" runat=""server""  CssClass=""errorMessage""")
        Generator.WriteLine("			ErrorMessage=""<br>'ResourceName' cannot be left blank""")
        Generator.WriteLine("			Display=""Dynamic""")
        Generator.WriteLine("			controltovalidate=""txtResourceName"">")
        Generator.WriteLine("		</asp:RequiredFieldValidator>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceText"" runat=""server"" CssClass=""LabelStyle"">Resource Text:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' MultiLine renders a textarea, where maxlength has no effect, so this field is given Rows
        ' and Columns only and no length limit.
        Generator.WriteLine("			<asp:TextBox id=""txtResourceText"" runat=""server"" TextMode=""MultiLine"" Columns=""50"" Rows=""8"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceDate"" runat=""server"" CssClass=""LabelStyle"">Resource Date:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' DateBox user controls supply the date inputs; their own markup decides how values are
        ' entered and formatted.
        Generator.WriteLine("		<Include:DateBox id=""dtbResourceDate"" runat=""server"" />")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceKeywords"" runat=""server"" CssClass=""LabelStyle"">Resource Keywords:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtResourceKeywords"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelAuthor"" runat=""server"" CssClass=""LabelStyle"">Author:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtAuthor"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelOrganisation"" runat=""server"" CssClass=""LabelStyle"">Organisation:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtOrganisation"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelEmail"" runat=""server"" CssClass=""LabelStyle"">Email:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtEmail"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelAddedBy"" runat=""server"" CssClass=""LabelStyle"">Added By:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtAddedBy"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelAddedDateTime"" runat=""server"" CssClass=""LabelStyle"">Added Date Time:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<Include:DateBox id=""dtbAddedDateTime"" runat=""server"" />")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelLastUpdatedBy"" runat=""server"" CssClass=""LabelStyle"">Last Updated By:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtLastUpdatedBy"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelLastUpdatedDateTime"" runat=""server"" CssClass=""LabelStyle"">Last Updated Date Time:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' Uses the explicit closing-tag form and a lowercase prefix, both equivalent to the
        ' self-closing Include:DateBox form used above.
        Generator.WriteLine("		<include:DateBox id=""dtbLastUpdatedDateTime"" runat=""server""></include:DateBox>")
        Generator.WriteLine("		")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelIsApproved"" runat=""server"" CssClass=""LabelStyle"">Is Approved:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        ' Boolean fields use CheckBox controls, so code-behind reads their Checked state rather
        ' than parsing text.
        Generator.WriteLine("		<asp:CheckBox id=""chkIsApproved"" runat=""server""></asp:CheckBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelApprovedBy"" runat=""server"" CssClass=""LabelStyle"">Approved By:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<asp:TextBox id=""txtApprovedBy"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelApprovedDateTime"" runat=""server"" CssClass=""LabelStyle"">Approved Date Time:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		<include:DateBox id=""dtbApprovedDateTime"" runat=""server""></include:DateBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelResourceSourceId"" runat=""server"" CssClass=""LabelStyle"">Resource Source:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		")
        ' Second lookup box, written the same way as lkbResourceTypeId; the ids must stay distinct
        ' because the page uses ids to tell controls apart.
        Generator.WriteLine("	<include:lookupbox id=""lkbResourceSourceId"" runat=""server""></include:lookupbox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:Label id=""lblLabelShowOnSearch"" runat=""server"" CssClass=""LabelStyle"">Show On Search:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:CheckBox id=""chkShowOnSearch"" runat=""server""></asp:CheckBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td>")
        ' The caption text here is longer than the field name implies, which shows that captions
        ' are written freely and are not generated from the id.
        Generator.WriteLine("			<asp:Label id=""lblLabelShowIndexing"" runat=""server"" CssClass=""LabelStyle"">Show Indexing information:</asp:Label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("		<td>")
        Generator.WriteLine("			<asp:CheckBox id=""chkShowIndexing"" runat=""server""></asp:CheckBox>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("		<td colspan=""3"">")
        ' cmdUpdate keeps the default CausesValidation of true, so it cannot post while the
        ' required name is blank.
        Generator.WriteLine("			<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save this record back to the database"" Text=""Update"" CssClass=""ButtonStyle""></asp:Button>	")
        ' Delete and Cancel turn validation off so a record with an empty name can still be
        ' removed or abandoned.
        Generator.WriteLine("			<asp:Button id=""cmdDelete"" runat=""server"" ToolTip=""Delete this record from the database"" Text=""Delete"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>			")
        Generator.WriteLine("			<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" Text=""Cancel"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>")
        ' View sets CausesValidation true explicitly, so like Update it is blocked by the
        ' required-name validator.
        Generator.WriteLine("			<asp:Button id=""cmdView"" runat=""server"" ToolTip=""View resource"" Text=""View"" CausesValidation=""true"" CssClass=""ButtonStyle""></asp:Button>")
        ' A plain HTML button that runs the client function CloseScreen() instead of posting back;
        ' runat server still exposes it to code-behind, for example to hide it.
        Generator.WriteLine("			<input type=""button"" id=""cmdClose"" onclick=""CloseScreen();"" runat=""server"" value=""Close"" class=""ButtonStyle"" name=""cmdClose"" />")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("</table>")
        ' Legend for the mandatory markers, written outside the table so it sits under the
        ' buttons.
        Generator.WriteLine("<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")
        ' Closes the Content element opened before the table; every markup line has to be written
        ' before this one to land inside the master page placeholder.
        Generator.WriteLine("</asp:Content>")

    End Sub

End Class
