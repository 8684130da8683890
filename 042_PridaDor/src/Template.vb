''' <summary>
''' Generates the markup of an ASP.NET Web Forms content page that edits a resource type. The page
''' has a name field, a description, an attribute grid, a category tree and checklist, two image
''' slots, and Update, Delete and Cancel buttons. GenerateCode writes everything as one ordered
''' sequence of Write and WriteLine calls on the supplied generator, so the emitted text follows
''' exactly the order of the calls. Only three values come from Generator.Parameters: PageLanguage,
''' PageSuffix and NameSpace. Every other character is a literal, so changing the page means editing
''' these strings.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Generator.Write("<%@ Page Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        ' The page name CatResourceTypeEdit is fixed. PageSuffix only supplies the code-behind
        ' file's extension, so it must match the file the caller produces alongside this page.
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceTypeEdit.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(".CatResourceTypeEdit"" %>")
        ' Both user controls and the assembly below share the Include tag prefix. Any Include: tag
        ' in the body has to resolve through one of these three Register directives.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
        Generator.WriteLine("<%@ Register Assembly=""Cyralor.Framework"" Namespace=""Cyralor.Framework.Web"" TagPrefix=""Include"" %>")
        ' Importing the generated namespace lets the data-binding expressions further down use its
        ' types without qualification.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(""" %>")
        Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        Generator.WriteLine(vbTab & "<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        ' With server-side visible False, these text boxes are not rendered into the HTML. Their
        ' values therefore persist only through the page's server-side state across postbacks.
        Generator.WriteLine(vbTab & "<asp:textbox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:textbox>")
        Generator.WriteLine(vbTab & "<asp:textbox id=""txtUpdateMode"" runat=""server"" visible=""False""></asp:textbox>")
        Generator.WriteLine(vbTab & "<asp:textbox id=""txtKeyResourceTypeID"" runat=""server"" visible=""false""></asp:textbox>")
        Generator.WriteLine(vbTab & "<asp:label id=""lblSystemError"" runat=""server"" font-bold=""true"" forecolor=""red""></asp:label>")
        Generator.WriteLine(vbTab & "<b>Type ID:</b>&nbsp;&nbsp;<asp:label id=""lblResourceTypeID"" runat=""server"" cssclass=""TextBoxStyle""><i>&lt;New ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Record&gt;</i></asp:label>")
        Generator.WriteLine(vbTab & "<asp:Label id=""lblResourceTypeName"" runat=""server"" cssclass=""TextBoxStyle"" ></asp:Label>")
        Generator.WriteLine(vbTab & "<br />")
        Generator.WriteLine(vbTab & "<br />")
        Generator.WriteLine(vbTab & "<table class=""NormalText"">")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"" style=""white-space:nowrap;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<b>Type Name:</b><Include:MandatoryField id=""MandatoryFieldTypeName"" runat=""server""></Include:MandatoryField>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"">")
        ' Columns sets the visible width. maxlength caps browser input at 60 characters.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtResourceTypeName"" cssclass=""TextBoxStyle"" runat=""server"" Columns=""60"" maxlength=""60""></asp:TextBox>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<br />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:RequiredFieldValidator id=""valRFResourceTypeName"" runat=""server"" CssClass=""errorMessage"" ErrorMessage=""'ResourceTypeName' can't be Blank"" Display=""Dynamic"" controltovalidate=""txtResourceTypeName""></asp:RequiredFieldValidator>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<b>Description:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtDescription"" cssclass=""TextBoxStyle"" runat=""server"" TextMode=""MultiLine"" Columns=""52"" Rows=""11""></asp:TextBox>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td>&nbsp;</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top""><b>Attributes:</b></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td>")
        ' The notice label is emitted with Visible True. The grid after it carries no Visible
        ' attribute, so both render unless the page's code changes them.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblNewAttributes"" Runat=""server"" Visible=""True"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<i>&lt;You must save your new type before you can add attributes to it&gt;</i></asp:Label>")
        ' AutoGenerateColumns is false, so only the four columns declared under Columns appear.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:DataGrid id=""grdAttributes"" runat=""server"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "AllowPaging=""false"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "AutoGenerateColumns=""false"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "PagerStyle-Mode=""NumericPages"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "cellspacing=""0"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "cellpadding=""2"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "AllowSorting=""false"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "GridLines=""Horizontal"" CssClass=""GridStyle"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
        ' The <%# %> pagesize expression is evaluated only when the grid is data-bound.
        ' DataKeyField makes the grid record each row's ResourceAttributeID in DataKeys, which is
        ' how row commands can tell which attribute was clicked.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "pagesize=""<%# Settings.ItemsPerPage %>"" DataKeyField=""ResourceAttributeID"">" & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<HeaderStyle CssClass=""GridHeaderStyle""></HeaderStyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<PagerStyle  CssClass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<ItemStyle CssClass=""GridItemStyle""></ItemStyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<AlternatingItemStyle CssClass=""GridAlternatingItemStyle""></AlternatingItemStyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<Columns>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:templatecolumn ItemStyle-Wrap=""False"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<headertemplate>" & vbTab & vbTab & vbTab & vbTab & vbTab)
        ' The Add button sits in the header template, so it appears once rather than per row.
        ' CausesValidation false lets it post back even while the required name is blank.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Add a new record"" AlternateText=""Add"" id=""grdAttributesAddButton"" CommandName=""Add"" CausesValidation=""false"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</headertemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<itemtemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:linkbutton runat=""server"" style=""Text-Decoration:none;"" tooltip=""Move up above previous"" id=""SeqUpButton"" Font-Names=""Webdings"" Font-Size=""12pt"" Text=""5"" CommandName=""MoveUp"" CausesValidation=""false""></asp:linkbutton>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:templatecolumn>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TemplateColumn ItemStyle-Wrap=""false"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:linkbutton runat=""server"" style=""Text-Decoration:none;"" tooltip=""Move down below next"" id=""SeqDownButton"" Font-Names=""Webdings"" Font-Size=""12pt"" Text=""6"" CommandName=""MoveDown"" CausesValidation=""false""></asp:linkbutton>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ItemTemplate>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TemplateColumn>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TemplateColumn HeaderText=""Attribute Name"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ItemTemplate>")
        ' The href uses single quotes so the double quotes inside the Eval expression do not end
        ' the attribute early. Example: a row with ResourceAttributeID 12, on a page whose
        ' lblResourceTypeID shows 7, links to
        ' CatResourceTypeAttributeEdit.aspx?ResourceAttributeid=12&ResourceTypeid=7.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href='CatResourceTypeAttributeEdit.aspx?ResourceAttributeid=<%# DataBinder.Eval(Container.DataItem, ""ResourceAttributeID"") %>&ResourceTypeid=<%# lblResourceTypeID.Text %>'>")
        ' Angle brackets in the name are turned into entities so they display as text. For
        ' example, Size<10> is emitted as Size&lt;10&gt;.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<%# DataBinder.Eval(Container.DataItem, ""ResourceAttributeName"").ToString().Replace(""<"",""&lt;"").Replace("">"",""&gt;"") %>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</a>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ItemTemplate>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TemplateColumn>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:BoundColumn DataField=""ResourceAttributeDisplayTypeName"" HeaderText=""Display Type""></asp:BoundColumn>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</Columns>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<PagerStyle HorizontalAlign=""Right"" ForeColor=""Black"" BackColor=""White""></PagerStyle>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</asp:DataGrid>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td>&nbsp;</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top""><b>Categories:</b></td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td>")
        ' As with the attributes section, this label is visible by default. The div below starts
        ' with server-side visible false, so the category tree and checklist are not rendered
        ' until code shows the div.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblNewCategories"" Runat=""server"" Visible=""True"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<i>&lt;You must save your new type before you can add categories to it&gt;</i></asp:Label>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<div id=""divCategoriesTable"" runat=""server"" visible=""false"" style=""width:230px;"">")
        ' With ShowLines True, the tree draws its connector lines from images in LineImagesFolder,
        ' so ~/Images/Treeview has to exist in the site.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TreeView id=""tvwCategories"" runat=""server"" BackColor=""#E0E0E0"" ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "LineImagesFolder=""~/Images/Treeview"" ShowLines=""True"" ImageSet=""Msdn"" NodeIndent=""10"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ParentNodeStyle Font-Bold=""False"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<HoverNodeStyle BackColor=""Silver"" Font-Underline=""True"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<SelectedNodeStyle Font-Underline=""True"" HorizontalPadding=""0px"" VerticalPadding=""0px"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<NodeStyle Font-Names=""Arial"" Font-Size=""10pt"" ForeColor=""Black"" HorizontalPadding=""5px""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "NodeSpacing=""0px"" VerticalPadding=""0px"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TreeView>")
        ' The category checklist lives in the same hidden div as the tree, so both appear or stay
        ' hidden together.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBoxList id=""chkCategories"" Runat=""server"" Cssclass=""DefaultText""></asp:CheckBoxList>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td>&nbsp;</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"" style=""height:25px""><b>Small Image:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"" style=""width:100%"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<img alt=""Small Image"" src="""" runat=""server"" id=""imgSmall"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<include:FileSaver id=""fsvImageSmall"" runat=""server"" CssClass=""NormalText""></include:FileSaver>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"" style=""height:25px;""><b>Large Image:</b>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td valign=""top"" style=""width:100%;"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<img alt=""Large Image"" src="""" runat=""server"" id=""imgLarge"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<include:FileSaver id=""fsvImageLarge"" runat=""server"" CssClass=""NormalText""></include:FileSaver>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & vbTab & "<tr>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<td colspan=""2"">")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:button id=""cmdUpdate"" cssclass=""ButtonStyle"" runat=""server"" Text=""Update""></asp:button>")
        ' CausesValidation False lets Delete and Cancel post back even when the type name is
        ' empty.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:button id=""cmdDelete"" cssclass=""ButtonStyle"" runat=""server"" Text=""Delete"" CausesValidation=""False""></asp:button>")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:button id=""cmdCancel"" cssclass=""ButtonStyle"" runat=""server"" Text=""Cancel"" CausesValidation=""False""></asp:button>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & vbTab & "</tr>")
        Generator.WriteLine(vbTab & "</table>")
        Generator.WriteLine(vbTab & "<br />")
        Generator.WriteLine(vbTab & "<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")
        Generator.WriteLine(vbTab & "<br />")
        Generator.WriteLine(vbTab & "<br />")
        ' A content page allows only Content controls at the top level, so nothing may be written
        ' after this closing tag.
        Generator.WriteLine("</asp:Content>")
    End Sub

End Class
