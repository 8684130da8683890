' Produces the markup of an ASP.NET Web Forms edit page by streaming text lines into the supplied
' SchemaGenerator. The page edits one resource-type attribute, and a data grid on it manages the
' attribute's list items. Four values come from Generator.Parameters: the page language, the
' code-behind file suffix, and the namespace under the keys "NameSpace" and "Namespace". The rest
' of the output is fixed text. Write appends to the current output line and WriteLine ends it, so
' the order of calls is exactly the order of the emitted page.
Imports System
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Holds the single generation routine, which the generator framework drives through GenerateCode.
''' </summary>
Public Class Template

	''' <summary>
	''' Emits the whole page in one pass with no branching, so the same parameters always produce
	''' the same markup. Generator is only written to and read for Parameters.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

	
    With Generator
	
'Begin generation process

'Write file 

	Generator.Write("<%@ Page Language=" & """" & Generator.Parameters("PageLanguage") & """ MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceTypeAttributeEdit.aspx.")
	' Completes the Page directive begun on the previous line. With PageSuffix "vb" and NameSpace
	' "MyApp", CodeFile becomes CatResourceTypeAttributeEdit.aspx.vb and Inherits becomes
	' MyApp.CatResourceTypeAttributeEdit, so the code-behind class must exist under that name.
	Generator.Write(Generator.Parameters("PageSuffix") & """ Inherits=""" & Generator.Parameters("NameSpace") & ".CatResourceTypeAttributeEdit"" %>")
	' Ends the directive line, because the two Write calls above put all their text on a single
	' output line.
	Generator.WriteLine("")
	' The MasterType directive is split over two Write calls and then closed by the WriteLine
	' below. It gives the page a strongly typed Master property of type <namespace>.CATBaseMaster.
	Generator.Write("<%@ MasterType TypeName=""") 
	Generator.Write(Generator.Parameters("Namespace") & ".CATBaseMaster"" %>") 
	Generator.WriteLine("")
	Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
	Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
	Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
    ' Imports the generated namespace into the page so that inline expressions can use its types
    ' without qualification.
    Generator.Write("<%@ Import Namespace=""" & Generator.Parameters("NameSpace") & """ %>") 
	Generator.WriteLine("")
	Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
    ' ContentPlaceHolderid must match a placeholder named PageContent in ~/MasterPage.master.
    ' Everything up to the closing tag at the end of the method lands inside it.
    Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
    Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
    ' These server textboxes have Visible False, so ASP.NET does not render them. Their Text still
    ' round-trips in view state, which lets the code-behind keep the return address, update mode,
    ' original key, parent type ID and sequence across postbacks.
    Generator.WriteLine("<asp:textbox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:textbox>")
    Generator.WriteLine("<asp:textbox id=""txtUpdateMode"" runat=""server"" visible=""False""></asp:textbox>")
    Generator.WriteLine("<asp:textbox id=""txtOriginalValueResourceAttributeId"" runat=""server"" visible=""false""></asp:textbox><asp:textbox id=""txtResourceTypeID"" runat=""server"" visible=""False""></asp:textbox>")
    Generator.WriteLine("<asp:textbox id=""txtResourceAttributeSequence"" runat=""server"" visible=""False""></asp:textbox>")
    ' Left empty in the markup; the code-behind fills it with a red bold error text when needed.
    Generator.WriteLine("<asp:label id=""lblSystemError"" runat=""server"" forecolor=""red"" font-bold=""true""></asp:label>")
    Generator.WriteLine("<table class=""NormalText"">")
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><b>Resource Type:</b>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top"">")
    ' A read-only label showing the parent resource type name; the user cannot edit it.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label cssclass=""TextBoxStyle"" id=""lblResourceTypeName"" Runat=""server""></asp:label>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td>&nbsp;</td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top"">")
    Generator.WriteLine(vbTab & vbTab & vbTab & "<b>Attribute ID:</b>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    ' Defaults to "New Record" until the code-behind replaces it with the ID of an existing
    ' attribute.
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><asp:label id=""lblResourceAttributeID"" runat=""server"" Cssclass=""TextBoxStyle"">New Record</asp:label></td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    ' The MandatoryField user control marks the row as required; the actual enforcement is the
    ' validator two lines below.
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><b>Attribute Name:</b><Include:MandatoryField id=""MandatoryAttributeName"" runat=""server""></Include:MandatoryField>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    ' maxlength 60 caps client input at 60 characters, and Columns only sets the visible width.
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><asp:textbox cssclass=""TextBoxStyle"" id=""txtResourceAttributeName"" runat=""server"" maxlength=""60"" Columns=""60""></asp:textbox><br />")
    ' This validator has no ValidationGroup, so it belongs to the default group. Any control that
    ' causes validation also checks it, including the grid's Update image button.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:requiredfieldvalidator id=""valRFResourceAttributeName"" runat=""server"" CssClass=""errorMessage"" controltovalidate=""txtResourceAttributeName"" Display=""Dynamic"" ErrorMessage=""'Attribute Name' can't be Blank""></asp:requiredfieldvalidator></td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><b>Display Type:</b><Include:MandatoryField id=""MandatoryDisplayType"" runat=""server""></Include:MandatoryField>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top"">")
    ' AutoPostBack posts the form as soon as the selection changes. The code-behind can then react
    ' to the chosen display type, for example by switching the server-side rows divContentType and
    ' divListItems on or off.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:dropdownlist cssclass=""TextBoxStyle"" id=""cboResourceAttributeDisplayTypeID"" AutoPostBack=""true"" runat=""server""></asp:dropdownlist>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & "</tr>")
    ' This row has runat server and an ID, so the code-behind can hide or show the Content Type
    ' row as a whole.
    Generator.WriteLine(vbTab & "<tr id=""divContentType"" runat=""server"">")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><b>Content Type:</b>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    ' Empty in the markup; its items must be bound by the code-behind.
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><asp:dropdownlist cssclass=""TextBoxStyle"" id=""cboResourceAttributeContentID"" runat=""server""></asp:dropdownlist></td>")
    Generator.WriteLine(vbTab & "</tr>" & vbTab)
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><b>Default Value:</b>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><asp:textbox cssclass=""TextBoxStyle"" id=""txtDefaultValue"" runat=""server"" maxlength=""60"" Columns=""60""></asp:textbox></td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><b>Description:</b>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top""><asp:textbox cssclass=""TextBoxStyle"" id=""txtDescription"" runat=""server"" Columns=""32"" Rows=""5"" TextMode=""MultiLine""></asp:textbox></td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td>&nbsp;</td>")
    Generator.WriteLine(vbTab & "</tr>" & vbTab)
    ' Starts hidden; the list items section only appears when the code-behind sets Visible to
    ' true.
    Generator.WriteLine(vbTab & "<tr id=""divListItems"" runat=""server"" visible=""false"">")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top"" style=""width:140px;""><b>List Items:</b>" & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & vbTab & "<td valign=""top"">" & vbTab & vbTab)
    ' Shown by default. It explains that list items need a saved attribute, since a new attribute
    ' has no key yet to attach items to.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Label id=""lblNewListItems"" Runat=""server"" Visible=""True"">")
    Generator.WriteLine(vbTab & vbTab & vbTab & "<i>&lt;You must save the new attribute before you can add list items&gt;</i></asp:Label>")
    ' The error and success labels are empty placeholders for messages from grid edit operations.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblGridErrorMessage"" runat=""server"" CssClass=""ErrorMessage""></asp:label>")
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblGridUpdateMessage"" runat=""server"" CssClass=""SuccessMessage""></asp:label>")
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:label id=""lblNoResults"" runat=""server"" CssClass=""GridInfo"" visible=""false"">The specified search criteria produces no matches.</asp:label>")
    ' AutoGenerateColumns is false, so only the three template columns declared below appear,
    ' whatever fields the data source has.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:datagrid id=""grdListItems"" runat=""server"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "AllowPaging=""false"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "AutoGenerateColumns=""false"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "PagerStyle-Mode=""NumericPages"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cellspacing=""0"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cellpadding=""2"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "AllowSorting=""false"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Width=""100%"" GridLines=""Horizontal"" CssClass=""GridStyle"" ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
    ' The pagesize value is a data-binding expression and is evaluated only when DataBind runs.
    ' DataKeyField makes the grid keep each row's ResourceAttributeID in DataKeys for the edit,
    ' update and delete handlers.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "pagesize=""<%# Settings.ItemsPerPage %>"" DataKeyField=""ResourceAttributeID"">" & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<HeaderStyle CssClass=""GridHeaderStyle""></HeaderStyle>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<PagerStyle  CssClass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<ItemStyle CssClass=""GridItemStyle""></ItemStyle>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<AlternatingItemStyle CssClass=""GridAlternatingItemStyle""></AlternatingItemStyle>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<Columns>")
    ' The first column holds the command buttons. Wrapping is off so the image buttons stay on one
    ' line.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:templatecolumn ItemStyle-Wrap=""false"">")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<headertemplate>")
    ' "Add" is not one of the DataGrid's built-in command names, so it arrives only through
    ' ItemCommand. It skips validation so an empty edit row cannot block it.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Add a new record"" AlternateText=""Add"" id=""grdListItemsAddButton"" CommandName=""Add"" CausesValidation=""false"" />")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</headertemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
    ' CommandName Edit and Delete raise the grid's EditCommand and DeleteCommand events. Both skip
    ' validation so a pending invalid edit does not block them.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Edit this record"" AlternateText=""Edit"" id=""grdListItemsEditButton"" CommandName=""Edit"" CausesValidation=""false"" />")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Delete this record"" AlternateText=""Delete"" id=""grdListItemsDeleteButton"" CommandName=""Delete"" CausesValidation=""false"" />")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ItemTemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<edititemtemplate>")
    ' Update is the only grid button that causes validation, so the Required field check on the
    ' item value must pass before UpdateCommand fires.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Update this record"" AlternateText=""Update"" id=""grdListItemsUpdateButton"" CommandName=""Update"" />")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;<asp:imagebutton runat=""server"" Tooltip=""Cancel editing this record"" AlternateText=""Cancel"" id=""grdListItemsCancelButton"" CommandName=""Cancel"" CausesValidation=""false"" />")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</EditItemTemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:templatecolumn>")
    ' SortExpression is set, but it has an effect only if sorting is turned on for the grid.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TemplateColumn HeaderText=""List Item Text"" SortExpression=""ResourceAttributeListItemText"" visible=""True"">")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
    ' The bound data rows must expose a ResourceAttributeListItemText field, or Eval fails when
    ' binding. The hidden Literal beside it carries the same value for the code-behind to read.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:label id=""lblRResourceAttributeListItemText"" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""ResourceAttributeListItemText"") %>' />" & vbTab & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Literal id=""litRResourceAttributeListItemText"" visible=""false"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""ResourceAttributeListItemText"") %>' />" & vbTab & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</itemtemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<EditItemTemplate>")
    ' The hidden Literal keeps the value as bound at edit time, next to the editable textbox. The
    ' code-behind can then compare the original and new text on update.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Literal id=""litEResourceAttributeListItemText"" visible=""false"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""ResourceAttributeListItemText"") %>' />" & vbTab & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Textbox id=""txtEResourceAttributeListItemText"" CssClass=""GridTextBoxStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""ResourceAttributeListItemText"") %>' />" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</EditItemTemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TemplateColumn>")
    ' The value column mirrors the text column but has no hidden Literal in either template.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TemplateColumn HeaderText=""List Item Value"" SortExpression=""ResourceAttributeListItemValue"" visible=""True"">")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:label id=""lblRResourceAttributeListItemValue"" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""ResourceAttributeListItemValue"") %>' />" & vbTab & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</itemtemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<EditItemTemplate>")
    ' Width 320px and MaxLength 60 limit the edited value. The code-behind finds this textbox by
    ' the ID celEResourceAttributeListItemValue.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""celEResourceAttributeListItemValue"" CssClass=""GridTextBoxStyle"" runat=""server"" Width=""320px"" MaxLength=""60"" Text='<%# DataBinder.Eval(Container.DataItem,""ResourceAttributeListItemValue"") %>' />" & vbTab & vbTab & vbTab & vbTab)
    ' The error text starts with <br/>, so the message appears under the textbox. Display Dynamic
    ' reserves no space until the message is shown, and SetFocusOnError moves the focus to the
    ' textbox when it is empty.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:RequiredFieldValidator SetFocusOnError=""true"" id=""valRFcelEResourceAttributeListItemValue"" runat=""server""  CssClass=""ErrorMessage""" & vbTab & "ErrorMessage=""<br/>Required field""" & vbTab & "Display=""Dynamic"" controltovalidate=""celEResourceAttributeListItemValue""></asp:RequiredFieldValidator>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</EditItemTemplate>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TemplateColumn>")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</Columns>")
    ' The tabs written after many tags only add trailing whitespace to the generated file; the
    ' browser does not render them.
    Generator.WriteLine(vbTab & vbTab & vbTab & "</asp:datagrid>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & "</tr>" & vbTab)
    Generator.WriteLine(vbTab & "<tr>")
    Generator.WriteLine(vbTab & vbTab & "<td>&nbsp;</td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine(vbTab & "<tr>")
    ' The button row spans both table columns so the three buttons sit on the left edge under the
    ' form.
    Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"">")
    ' cmdUpdate causes validation, so the attribute name validator and any grid edit validator
    ' must pass before its Click handler runs.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdUpdate"" cssclass=""ButtonStyle"" runat=""server"" Text=""Update""></asp:Button>")
    ' Delete and Cancel skip validation so the user can leave or remove a record even when
    ' required fields are empty.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdDelete"" cssclass=""ButtonStyle"" runat=""server"" Text=""Delete"" CausesValidation=""False""></asp:Button>")
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdCancel"" cssclass=""ButtonStyle"" runat=""server"" Text=""Cancel"" CausesValidation=""False""></asp:Button>")
    Generator.WriteLine(vbTab & vbTab & "</td>")
    Generator.WriteLine(vbTab & "</tr>")
    Generator.WriteLine("</table>")
    Generator.WriteLine("<br />")
    ' A legend for the MandatoryField marker used next to the required labels above.
    Generator.WriteLine("<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")
    Generator.WriteLine("<br />")
    Generator.WriteLine("<br />")
    ' Closes the Content element opened near the top of the output; nothing is written after it.
    Generator.WriteLine("</asp:Content>")
	
    End With
	End Sub

End Class
