''' <summary>
''' Writes the markup of an ASP.NET content page that edits one resource category shown in a tree,
''' sending each piece of text to the supplied generator in the order it must appear. Generator
''' parameters are read by key and spliced into the page, master-type and import directives, so the
''' generated page binds to the code-behind and master page of the target namespace. The emitted
''' page has a tree pane on the left and an edit form on the right. Embedded client script reads and
''' writes hidden inputs so that picking a new parent in the browser is carried back on the next
''' postback.
''' </summary>
Public Class Template
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        ' Write does not end the line, so the Page directive is built from the pieces on this line
        ' and the next two. For example, with PageLanguage "VB" and PageSuffix "vb" the output
        ' ends in CodeFile="CatResourceCategoryTreeEdit.aspx.vb". Each doubled quote in the VB
        ' literal comes out as one quote character.
        Generator.Write("<%@ Page Language=""") : Generator.Write(Generator.Parameters("PageLanguage"))
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceCategoryTreeEdit.aspx.") : Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""") : Generator.Write(Generator.Parameters("NameSpace")) : Generator.WriteLine(".CatResourceCategoryTreeEdit""%>")

        ' The MasterType directive is split between this line and the WriteLine two lines down;
        ' the blank source line between them adds nothing to the output, because Write leaves the
        ' line open.
        Generator.Write("<%@ MasterType TypeName=""") : Generator.Write(Generator.Parameters("Namespace"))

        Generator.WriteLine(".CATBaseMaster"" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        ' The closing literal joins a lone quote character with " %>", which closes the Namespace
        ' attribute and then the directive.
        Generator.Write("<%@ Import Namespace=""") : Generator.Write(Generator.Parameters("NameSpace")) : Generator.WriteLine("""" & " %>")
        ' The Include prefix registered here must match the tags written further down for
        ' PageGroupTabs and MandatoryField, or the generated page will not compile.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")

        ' The script below hard-codes client ids prefixed MasterPage_PageContent_. Renaming this
        ' placeholder, or the server ids of the hidden inputs, changes the rendered ids, and the
        ' getElementById lookups then return null.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")

        Generator.WriteLine("<script type=""text/javascript"" language=""javascript"">")
        ' reParent compares the clicked entity with the stored old parent id. If they differ, it
        ' shows the old and new parent, stores the new id in NewParentId so the next postback
        ' carries it, and clears any earlier warning. For example, with OldParentId "12", clicking
        ' entity 7 sets NewParentId to 7, while clicking 12 only shows the already-parent message.
        ' The != test is loose, so 12 and "12" count as equal.
        Generator.WriteLine("  function reParent(strParentName, EntityId)")
        Generator.WriteLine("  {")
        Generator.WriteLine("    var strOldParentId = document.getElementById('MasterPage_PageContent_OldParentId').value;")
        Generator.WriteLine("    if (EntityId != strOldParentId)")
        Generator.WriteLine("    {")
        Generator.WriteLine("	    var strOldParent = document.getElementById('MasterPage_PageContent_OldParentName').value;")
        ' ParentName is an asp:label, which renders as a span, so its whole content is replaced
        ' and strParentName is inserted as HTML.
        Generator.WriteLine("      document.getElementById('MasterPage_PageContent_ParentName').innerHTML = '[Old parent was ' + strOldParent + '] New parent will be ' + strParentName;")
        Generator.WriteLine("      document.getElementById('MasterPage_PageContent_NewParentId').value = EntityId;")
        Generator.WriteLine("      document.getElementById(""MasterPage_PageContent_TreeViewInfo"").innerHTML = """";")
        Generator.WriteLine("    }")
        Generator.WriteLine("    else")
        Generator.WriteLine("    {")
        Generator.WriteLine("      document.getElementById(""MasterPage_PageContent_TreeViewInfo"").innerHTML = ""["" + strParentName + ""] is already this item's parent!"";")
        Generator.WriteLine("    }")
        Generator.WriteLine("  }")

        ' currentNode only shows a message and leaves NewParentId untouched, so any parent chosen
        ' earlier stays pending.
        Generator.WriteLine("  function currentNode()")
        Generator.WriteLine("  {")
        Generator.WriteLine("		document.getElementById(""MasterPage_PageContent_TreeViewInfo"").innerHTML = ""You cannot re-parent an entry underneath itself!"";		")
        Generator.WriteLine("  }")

        ' treeonclick reloads this same page with PG=CatResources and the clicked id as
        ' ResourceCategoryid; the empty catch swallows any navigation error without telling the
        ' user.
        Generator.WriteLine("  function treeonclick(Id)")
        Generator.WriteLine("	{")
        Generator.WriteLine("		try")
        Generator.WriteLine("			{					")
        Generator.WriteLine("				window.location.href=""CatResourceCategoryTreeEdit.aspx?PG=CatResources&ResourceCategoryid="" + Id;")
        Generator.WriteLine("			}")
        Generator.WriteLine("		catch (error) {}	")
        Generator.WriteLine("	}")

        Generator.WriteLine("</script>")

        ' With visible=false these text boxes are not rendered to the browser, so any value they
        ' hold stays on the server side.
        Generator.WriteLine("<asp:TextBox id=""_txtSortField"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' These hidden inputs are rendered and posted back. The script reads OldParentId and
        ' OldParentName and writes NewParentId, so their ids must stay in step with the script
        ' above.
        Generator.WriteLine("<input type=""hidden"" name=""NavToSub"" id=""NavToSub"" runat=""server"" />")
        Generator.WriteLine("<input type=""hidden"" id=""NodeIndex"" name=""NodeIndex"" runat=""server"" />")
        Generator.WriteLine("<input type=""hidden"" id=""OldParentName"" name=""OldParentName"" runat=""server"" />")
        Generator.WriteLine("<input type=""hidden"" id=""OldParentId"" name=""OldParentId"" runat=""server"" />")
        Generator.WriteLine("<input type=""hidden"" id=""NewParentId"" name=""NewParentId"" runat=""server"" />")

        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<br/>")
        Generator.WriteLine("<asp:TextBox id=""_txtReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("<asp:TextBox id=""_txtAddMode"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")

        Generator.WriteLine("<asp:TextBox id=""txtOriginalValueResourceCategoryId"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")

        Generator.WriteLine("<table class=""DefaultText"">")
        Generator.WriteLine("  <tr valign=""top"">")
        Generator.WriteLine("    <td colspan=""2"">")
        Generator.WriteLine("			<asp:label id=""lblDatabaseError"" runat=""server"" forecolor=""red""></asp:label>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")

        Generator.WriteLine("	<tr valign=""top"">")
        Generator.WriteLine("    <td colspan=""2"">")
        ' New Node is emitted disabled; the markup alone never enables it.
        Generator.WriteLine("			<asp:Button id=""cmdAddNode"" runat=""server"" ToolTip=""Create a new item"" Text=""New Node"" enabled=""false"" CssClass=""ButtonStyle""></asp:Button>")
        ' Ok, Delete and Cancel set CausesValidation to False so the validators on the form cannot
        ' block them; Update is left validating.
        Generator.WriteLine("			<asp:Button id=""cmdOk"" runat=""server"" ToolTip=""Return to previous screen"" Text=""Ok"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>				")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")

        Generator.WriteLine("  <tr valign=""top"">  ")
        ' The <%= %> expression is written out literally; it is evaluated when the generated page
        ' runs, not during generation.
        Generator.WriteLine("    <td style=""height:100%;width:230px; background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
        Generator.WriteLine("      <asp:label id=""TreeViewCaption"" runat=""server""></asp:label>")
        Generator.WriteLine("      <br/>")
        Generator.WriteLine("      <asp:label id=""TreeViewInfo"" forecolor=""red"" runat=""server""></asp:label>")
        Generator.WriteLine("      <div id=""TreeEditWrapper"" runat=""server"" style=""overflow:scroll;width:230px;height:500px;"">")
        ' With client script and view state off, each expand or select posts back, and the nodes
        ' are not restored from view state, so the tree has to be filled again on every request.
        Generator.WriteLine("        <asp:TreeView id=""tvwEdit"" runat=""server"" EnableClientScript=""false""")
        Generator.WriteLine("					NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
        Generator.WriteLine("					HoverNodeStyle-ForeColor=""red"" ShowLines=""True"" ")
        Generator.WriteLine("					SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true""")
        Generator.WriteLine("					EnableViewState=""False"" />")
        Generator.WriteLine("      </div>")
        Generator.WriteLine("    </td>")
        Generator.WriteLine("    <td>")
        Generator.WriteLine("      <div id=""TreeEditForm"" runat=""server"">")

        Generator.WriteLine("				<table class=""DefaultText"">")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td colspan=""3"">")
        Generator.WriteLine("							<asp:Label id=""lblSystemError"" forecolor=""red"" runat=""server""/>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td><asp:label id=""lblLabelParentId"" runat=""server"" CssClass=""LabelStyle"">Parent:</asp:label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:label id=""ParentName"" CssClass=""TextBoxStyle"" runat=""server"" />")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:Label id=""lblLabelResourceCategoryId"" runat=""server"" CssClass=""LabelStyle"">Resource Category:</asp:Label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:Label id=""lblResourceCategoryId"" runat=""server"" CssClass=""TextBoxStyle""></asp:Label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:Label id=""lblLabelResourceCategoryName"" runat=""server"" CssClass=""LabelStyle"">Resource Category Name:</asp:Label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<Include:MandatoryField id=""MandatoryResourceCategoryName"" runat=""server""></Include:MandatoryField>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        ' maxlength limits input in the browser. RequiredFieldValidator trims the value before
        ' checking, so a name of only spaces is treated as blank.
        Generator.WriteLine("							<asp:TextBox id=""txtResourceCategoryName"" runat=""server"" Columns=""60"" maxlength=""60"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("							<asp:RequiredFieldValidator id=""valRFResourceCategoryName"" runat=""server""  CssClass=""errorMessage""")
        Generator.WriteLine("								ErrorMessage=""<br/>'ResourceCategoryName' cannot be left blank""")
        Generator.WriteLine("								Display=""Dynamic""")
        Generator.WriteLine("								controltovalidate=""txtResourceCategoryName"">")
        Generator.WriteLine("							</asp:RequiredFieldValidator>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:Label id=""lblLabelParentResourceCategoryId"" runat=""server"" CssClass=""LabelStyle"">Parent Resource Category:</asp:Label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        ' Nine characters match the validator's \d{1,9}, which caps the value at 999,999,999,
        ' inside the Int32 range. "123" passes, while "12a" and "-5" fail. An empty box passes,
        ' because regular expression validators skip empty input.
        Generator.WriteLine("							<asp:TextBox id=""txtParentResourceCategoryId"" runat=""server"" Columns=""9"" maxlength=""9"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' VB string literals have no backslash escapes, so \d reaches the page unchanged. The
        ' whole value must match the pattern, not just part of it.
        Generator.WriteLine("							<asp:RegularExpressionValidator id=""valREParentResourceCategoryId"" Display=""Dynamic"" runat=""server"" ErrorMessage=""<br/>The 'ParentResourceCategoryID' field must be a integer"" ControlToValidate=""txtParentResourceCategoryId"" ValidationExpression=""\d{1,9}""  CssClass=""errorMessage""></asp:RegularExpressionValidator>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:Label id=""lblLabelHideOnSearch"" runat=""server"" CssClass=""LabelStyle"">Hide On Search:</asp:Label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        ' A CheckBox posts no value when unchecked, so on the server the unchecked state is read
        ' from the control's Checked property rather than from form data.
        Generator.WriteLine("							<asp:CheckBox id=""chkHideOnSearch"" runat=""server""></asp:CheckBox>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("							<asp:Label id=""lblLabelDescription"" runat=""server"" CssClass=""LabelStyle"">Description:</asp:Label>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("						<td>")
        ' MultiLine renders a textarea, which ignores maxlength here; the description has no
        ' length or content check in this markup.
        Generator.WriteLine("							<asp:TextBox id=""txtDescription"" runat=""server"" TextMode=""MultiLine"" Columns=""50"" Rows=""8"" CssClass=""TextBoxStyle""></asp:TextBox>")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("					<tr valign=""top"">")
        Generator.WriteLine("						<td colspan=""3"">")
        ' Update is the only form button that validates, so the required name and the numeric
        ' parent id are checked just before a save.
        Generator.WriteLine("							<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save this record back to the database"" Text=""Update"" CssClass=""ButtonStyle""></asp:Button>")
        Generator.WriteLine("							<asp:Button id=""cmdDelete"" runat=""server"" ToolTip=""Delete this record from the database"" Text=""Delete"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>			")
        Generator.WriteLine("							<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" Text=""Cancel"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>")
        ' cmdClose is a plain HTML button that runs the client function CloseScreen() without
        ' posting back.
        Generator.WriteLine("							<input type=""button"" id=""cmdClose"" onclick=""CloseScreen();"" runat=""server"" value=""Close"" class=""ButtonStyle"" name=""cmdClose"" />")
        Generator.WriteLine("						</td>")
        Generator.WriteLine("					</tr>")
        Generator.WriteLine("				</table>")
        ' The second MandatoryField instance is the legend that explains the marker shown beside
        ' the required name field.
        Generator.WriteLine("				<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")

        ' These closing tags must balance, in reverse order, the div, cell, row and outer table
        ' opened above, and finally the Content element.
        Generator.WriteLine("			</div>")
        Generator.WriteLine("		</td>")
        Generator.WriteLine("	</tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("</asp:Content>")

    End Sub

End Class
