' Generates the markup of an ASP.NET content page that edits one table's rows beside a tree of
' those rows, writing it through the SchemaGenerator passed in. GenerateCode rejects tables
' without primary keys or that are not updatable, reads the table's custom parameters, and asks
' ProcessDisplayColumns for per-column fragments before any markup is written, because the
' controls fragment is spliced into the middle of the form. ProcessDisplayColumns builds one
' ColumnExtender per column, skipping the tree's parent column, and trims each fragment with
' RemoveTrailingNewLine. TableExists and HasMandatoryFields are standalone helpers that
' GenerateCode does not call.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO  ' Templates only use SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator


Partial Public Class Template
  Public Sub GenerateCode(ByRef Generator as SchemaGenerator)
    ' This section checks to see if the template can handle the table
    ' If not, then a description of the problem will be written, and 
    ' an abort of the template signaled.
    If Generator.Table.PKColumns.Count = 0 Or Not Generator.Table.IsUpdatable Then
      ' Both conditions are evaluated because Or does not short-circuit, and either one aborts
      ' generation with this single message, so a keyed but non-updatable table is rejected too.
      Throw New GenerateAbortException("This template can only be run against Tables with Primary Keys")
    End If

    ' These strings are filled through the ByRef parameters of ProcessDisplayColumns, and only
    ' ctlRenderControls is written into the page markup below.
    Dim ctlRenderControls As String
    Dim ctlRenderApplyMetadata As String
    Dim ctlExtractControlValues As String
    Dim ctlRenderAddModeBusinessRules As String
    Dim ctlRenderUpdateModeBusinessRules As String
    Dim ctlInitializeDisplayFields As String
    Dim ctlLoadDisplayFields As String
    Dim ctlFieldDefinition As String
    Dim ctlCopyTempImages As String
    Dim bSupportsDelete As Boolean
    Dim bSupportsPrint As Boolean
    Dim objCascadeItems As CascadeItems

    ' Check Table custom parameters for this template
    bSupportsDelete = Generator.Table.FindCustomParamBooleanWithDefault("EditDeleteButton", True)
    ' Both button flags default to True when the table has no such custom parameter, so the
    ' buttons appear unless a parameter turns them off.
    bSupportsPrint = Generator.Table.FindCustomParamBooleanWithDefault("EditPrintButton", True)
    objCascadeItems = New CascadeItems(Generator, Generator.Table)

    ' Get the XML Element Values from the column
    Dim sEditUseTree As String = Generator.Table.FindCustomParam("EditUseTree")
    ' The child column becomes the query-string key in the generated treeonclick script, and the
    ' parent column is passed to ProcessDisplayColumns as the column to skip, so the parent gets
    ' no input control and is shown through the ParentName label instead.
    Dim childColumnName As String = Generator.GetXMLElement(sEditUseTree, "TreeChildColumn")
    Dim parentColumnName As String = Generator.GetXMLElement(sEditUseTree, "TreeParentColumn")

    ' When the UseDBMetaData generator parameter is True, the table's EditDeleteButton and
    ' EditPrintButton settings are overridden and both buttons are forced on.
    Dim bUseDBMetaData As Boolean = Generator.ParametersBooleanWithDefault("UseDBMetaData", False)

    ' This section generates the page layout

    ' This experience can be enhanced a great deal, but this is just a simple, generic edit page, so we will
    ' not be putting forth any extra effort into making errors look pretty.
    If (bUseDBMetaData = True) Then
      bSupportsDelete = True
      bSupportsPrint = True
    End If

    ' Generate the Aspx coding
    ' -----------------------------------------------
    ctlRenderControls = ""
    ctlRenderApplyMetadata = ""
    ctlExtractControlValues = ""
    ctlRenderAddModeBusinessRules = ""
    ctlRenderUpdateModeBusinessRules = ""
    ctlInitializeDisplayFields = ""
    ctlLoadDisplayFields = ""
    ctlFieldDefinition = ""
    ctlCopyTempImages = ""

    ' "EditSelect" names the column custom parameter each ColumnExtender receives, uppercased, as
    ' its select setting.
    ProcessDisplayColumns(Generator, Generator.Table, bUseDBMetaData, "EditSelect", ctlRenderControls, ctlRenderApplyMetadata, ctlExtractControlValues, _
      ctlRenderAddModeBusinessRules, ctlRenderUpdateModeBusinessRules, ctlInitializeDisplayFields, ctlLoadDisplayFields, ctlFieldDefinition, ctlCopyTempImages, parentColumnName)

    ' Doubled quotes emit one quote character. For a table whose PascalCaseName is Category and a
    ' PageSuffix of vb, CodeFile becomes CategoryTreeEdit.aspx.vb and Inherits becomes
    ' <Namespace>.CategoryTreeEdit, so the code-behind class must carry exactly that name.
    Generator.Write("<%@ Page Language=""")
    Generator.Write(Generator.Parameters("PageLanguage"))
    Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.Write("TreeEdit.aspx.")
    Generator.Write(Generator.Parameters("PageSuffix"))
    Generator.Write(""" Inherits=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.Write(".")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("TreeEdit""%>")

    Generator.Write("<%@ MasterType TypeName=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(".CATBaseMaster"" %>")

    ' Of these registered controls, only PageGroupTabs and MandatoryField appear in the markup
    ' this method writes directly; the other tags remain available to the controls fragment
    ' spliced in later.
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""ImageField"" Src=""~/_uc/CatImageField.ascx"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
    Generator.Write("<%@ Import Namespace=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(""" %>")
    Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
    Generator.WriteLine("<%@ Register Assembly=""AjaxControlToolkit"" Namespace=""AjaxControlToolkit"" TagPrefix=""ajaxToolkit"" %>")

    ' The placeholder ID PageContent also forms part of the client IDs hard-coded in the script
    ' below.
    Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
    Generator.WriteLine("<script type=""text/javascript"" language=""javascript"">")
    ' reParent compares the chosen node's id with the OldParentId hidden field; on a change it
    ' shows old and new parent names and stores the id in NewParentId for the postback, otherwise
    ' it only writes a warning into TreeViewInfo.
    Generator.WriteLine("  function reParent(strParentName, EntityId)")
    Generator.WriteLine("  {")
    ' The lookups assume client IDs of the form MasterPage_PageContent_<serverId>, so renaming the
    ' hidden inputs below or the PageContent placeholder breaks these getElementById calls.
    Generator.WriteLine("    var strOldParentId = document.getElementById('MasterPage_PageContent_OldParentId').value;")
    Generator.WriteLine("    if (EntityId != strOldParentId)")
    Generator.WriteLine("    {")
    Generator.WriteLine("	    var strOldParent = document.getElementById('MasterPage_PageContent_OldParentName').value;")
    Generator.WriteLine("      document.getElementById('MasterPage_PageContent_ParentName').innerHTML = '[Old parent was ' + strOldParent + '] New parent will be ' + strParentName;")
    Generator.WriteLine("      document.getElementById('MasterPage_PageContent_NewParentId').value = EntityId;")
    Generator.WriteLine("      document.getElementById(""MasterPage_PageContent_TreeViewInfo"").innerHTML = """";")
    Generator.WriteLine("    }")
    Generator.WriteLine("    else")
    Generator.WriteLine("    {")
    Generator.WriteLine("      document.getElementById(""MasterPage_PageContent_TreeViewInfo"").innerHTML = ""["" + strParentName + ""] is already this item's parent!"";")
    Generator.WriteLine("    }")
    Generator.WriteLine("  }")
    Generator.WriteLine("  function currentNode()")
    Generator.WriteLine("  {")
    Generator.WriteLine("		document.getElementById(""MasterPage_PageContent_TreeViewInfo"").innerHTML = ""You cannot re-parent an entry underneath itself!"";		")
    Generator.WriteLine("  }")

    ' treeonclick reloads this same page keyed by the clicked node; with table Category, child
    ' column CategoryId and Id 7, the browser goes to CategoryTreeEdit.aspx?CategoryId=7, and any
    ' script error is swallowed by the empty catch.
    Generator.WriteLine("  function treeonclick(Id)")
    Generator.WriteLine("	{")
    Generator.WriteLine("		try")
    Generator.WriteLine("			{					")
    Generator.Write("				window.location.href=""")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.Write("TreeEdit.aspx?")
    Generator.Write(childColumnName)
    Generator.WriteLine("="" + Id;")
    Generator.WriteLine("			}")
    Generator.WriteLine("		catch (error) {}	")
    Generator.WriteLine("	}")
    Generator.WriteLine("</script>")
    ' Server text boxes with visible="false" are not rendered to the browser, so their values
    ' travel only through server-side page state.
    Generator.WriteLine("<asp:TextBox id=""_txtSortField"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
    Generator.WriteLine("<asp:TextBox id=""_txtPrintViewURL"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
    ' These hidden inputs are runat="server" so the code-behind can read them; reParent reads
    ' OldParentName and OldParentId and writes NewParentId on the client.
    Generator.WriteLine("<input type=""hidden"" name=""NavToSub"" id=""NavToSub"" runat=""server"" />")
    Generator.WriteLine("<input type=""hidden"" id=""NodeIndex"" name=""NodeIndex"" runat=""server"" />")
    Generator.WriteLine("<input type=""hidden"" id=""OldParentName"" name=""OldParentName"" runat=""server"" />")
    Generator.WriteLine("<input type=""hidden"" id=""OldParentId"" name=""OldParentId"" runat=""server"" />")
    Generator.WriteLine("<input type=""hidden"" id=""NewParentId"" name=""NewParentId"" runat=""server"" />")
    ' The user can enter JavaScript functions and HTML input elements of type="hidden", that they would
    ' like code-generated added (and preserved).  Here, we will process the user's requests
    Generator.Write(Generator.CodePreservationRegion("ExtraHiddenFields"))
    Generator.WriteLine("")
    Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
    Generator.WriteLine("<br/>")
    Generator.WriteLine("<asp:TextBox id=""_txtReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
    Generator.WriteLine("<asp:TextBox id=""_txtAddMode"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")

    ' This code will add a Hidden Textbox for each Primary Key so that I can use it to Get/Set the Value
    Dim PC As ADOColumn
    ' One hidden text box is written per key column, so composite keys get several; a key column
    ' OrderId yields txtOriginalValueOrderId.
    For Each PC In Generator.Table.PKColumns
      Generator.Write("<asp:TextBox id=""txtOriginalValue")
      Generator.Write(PC.PascalCaseName)
      Generator.WriteLine(""" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
    Next

    ' The layout stacks the validation summary, the database error label and the New Node button,
    ' then a two-cell row with the tree on the left and the edit form on the right.
    Generator.WriteLine("<table class=""DefaultText"">")
    Generator.WriteLine("  <tr valign=""top"">")
    Generator.WriteLine("    <td id=""invalid_message"" colspan=""2"">")
    Generator.WriteLine("			<asp:validationsummary id=""valSummary"" runat=""server"" CssClass=""errorMessage"" forecolor=""red""></asp:validationsummary>")
    Generator.WriteLine("    </td>")
    Generator.WriteLine("  </tr>")
    Generator.WriteLine("  <tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">")
    Generator.WriteLine("			<asp:label id=""lblDatabaseError"" runat=""server"" forecolor=""red""></asp:label>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("	<tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">")
    ' The New Node button is rendered disabled.
    Generator.WriteLine("			<asp:Button id=""cmdAddNode"" runat=""server"" ToolTip=""Create a new item"" Text=""New Node"" enabled=""false"" CssClass=""ButtonStyle""></asp:Button>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("  <tr valign=""top"">  ")
    ' The <%= %> expression is plain text to the generator and is evaluated only when the
    ' generated page runs.
    Generator.WriteLine("    <td style=""height:100%;width:230px; background-color:<%=Settings.NavBodyColor%>; border: 1px solid silver;"">")
    Generator.WriteLine("      <asp:label id=""TreeViewCaption"" runat=""server""></asp:label>")
    Generator.WriteLine("      <br/>")
    Generator.WriteLine("      <asp:label id=""TreeViewInfo"" forecolor=""red"" runat=""server""></asp:label>")
    Generator.WriteLine("      <div id=""TreeEditWrapper"" runat=""server"" style=""overflow:scroll;width:230px;height:500px;"">")
    ' With EnableViewState off, the tree is not kept in view state across postbacks.
    Generator.WriteLine("        <asp:TreeView id=""tvwEdit"" runat=""server"" ")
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
    ' The parent is displayed only as a label because the parent column was skipped when the
    ' column fragments were built.
    Generator.WriteLine("						<td><asp:label id=""lblLabelParentId"" runat=""server"" CssClass=""LabelStyle"">Parent:</asp:label>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("						<td>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("						<td>")
    Generator.WriteLine("							<asp:label id=""ParentName"" CssClass=""TextBoxStyle"" runat=""server"" />")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    ' ProcessDisplayColumns trimmed the fragment's final newline, so the WriteLine below ends its
    ' last line before the button row starts.
    Generator.Write(ctlRenderControls)
    Generator.WriteLine("")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td colspan=""3"">")
    Generator.WriteLine("							<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save this record back to the database"" Text=""Update"" CssClass=""ButtonStyle""></asp:Button>")
    Generator.WriteLine("			")
    ' CausesValidation="False" on Delete and Cancel lets them post back even when required fields
    ' fail validation.
    If bSupportsDelete Then
      Generator.WriteLine("							<asp:Button id=""cmdDelete"" runat=""server"" ToolTip=""Delete this record from the database"" Text=""Delete"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>			")
    End If
    Generator.WriteLine("							<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" Text=""Cancel"" CausesValidation=""False"" CssClass=""ButtonStyle""></asp:Button>")
    ' The Close button only runs the client-side CloseScreen() call on click.
    Generator.WriteLine("							<input type=""button"" id=""cmdClose"" onclick=""CloseScreen();"" runat=""server"" value=""Close"" class=""ButtonStyle"" name=""cmdClose"" />")
    ' The Print input is written only when bSupportsPrint is set, which UseDBMetaData forces to
    ' True.
    If bSupportsPrint Then
      Generator.WriteLine("							<input type=""button"" title=""Print this record"" id=""cmdPrint"" runat=""server"" class=""ButtonStyle"" name=""cmdPrint"" value=""Print""/>")
    End If
    Generator.WriteLine("")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("				</table>")
    Generator.WriteLine("				<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")
    Generator.WriteLine("			</div>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("</table>")

    Generator.WriteLine("</asp:Content>")
    Generator.WriteLine("")
  End Sub

  ' This function will lookup the existence of a table based on the tblname parameter within a 
  ' given ADOTables Collection
  Function TableExists(ByVal tblname As String, ByVal tbls As ADOTables) As Boolean
   
    Dim tbl As ADOTable

    ' The scan returns on the first table whose TableName equals tblname, and an empty collection
    ' falls through to False.
    For Each tbl In tbls
      If tbl.TableName = tblname Then
        Return True

      End If
    Next

    'no tables found
    Return False
  End Function

  ' This function will check if any item has mandatory fields.
  Function HasMandatoryFields(ByRef objColumn As ADOColumn) As Boolean
    Dim bHasField As Boolean = False
    
    Dim bIsMandatoryInAdd As Boolean
    Dim bIsMandatoryInUpdate As Boolean

    bIsMandatoryInAdd = objColumn.SimpleBusinessRules.MandatoryOnAdd
    bIsMandatoryInUpdate = objColumn.SimpleBusinessRules.MandatoryOnUpdate
    ' A column counts only when it is updatable and mandatory on add or on update, so a
    ' non-updatable column flagged mandatory returns False.
    If objColumn.Updatable Then
      If bIsMandatoryInAdd = True Or bIsMandatoryInUpdate = True Then
        bHasField = True
      End If
    End If

    Return bHasField
  End Function

  ' This routine will Process all the columns within a given table, then render
  ' Portions of the template as a String of RenderControls, RenderApplyMetadata
  ' ExtractControlValues, RenderAddModeBusinessRules, RenderUpdateModeBusinessRules,
  ' InitializeDisplayFields, LoadDisplayFields, FieldDefinition and CopyTempImages
  ' based on a ColumnExtender object for each given column.
  Sub ProcessDisplayColumns(ByRef Generator as SchemaGenerator, _
      ByVal objTable As ADOTable, _
      ByVal UseMetaData As Boolean, _
      ByVal SelectStringTag As String, _
      ByRef RenderControls As String, _
      ByRef RenderApplyMetadata As String, _
      ByRef ExtractControlValues As String, _
      ByRef RenderAddModeBusinessRules As String, _
      ByRef RenderUpdateModeBusinessRules As String, _
      ByRef InitializeDisplayFields As String, _
      ByRef LoadDisplayFields As String, _
      ByRef FieldDefinition As String, _
      ByRef CopyTempImages As String, _
      ByVal SkipColumnName As String)

    Dim ObjColumn As ADOColumn
    Dim objColumnExtender As ColumnExtender
    Dim strSelect As String

    ' Whatever the caller's variables held before is discarded, so each call builds its fragments
    ' from scratch.
    RenderControls = ""
    RenderApplyMetadata = ""
    ExtractControlValues = ""
    RenderAddModeBusinessRules = ""
    RenderUpdateModeBusinessRules = ""
    InitializeDisplayFields = ""
    LoadDisplayFields = ""
    FieldDefinition = ""
    CopyTempImages = ""

    For Each ObjColumn In objTable.Columns

      ' The skip is an exact name comparison, so a column named differently from SkipColumnName is
      ' processed.
      If SkipColumnName <> ObjColumn.ColumnName Then
        strSelect = ObjColumn.FindCustomParam(SelectStringTag).ToUpper()
        ' A new extender is built for every column and each fragment is appended in
        ' objTable.Columns order, so the generated output follows the column order of the table.
        objColumnExtender = New ColumnExtender(Generator, objTable, ObjColumn, strSelect, UseMetaData)
        RenderControls = RenderControls & objColumnExtender.RenderControlCS()
        RenderApplyMetadata = RenderApplyMetadata & objColumnExtender.RenderApplyMetadataCS()
        ExtractControlValues = ExtractControlValues & objColumnExtender.ExtractControlValuesCS()
        RenderAddModeBusinessRules = RenderAddModeBusinessRules & objColumnExtender.RenderAddModeBusinessRulesCS()
        RenderUpdateModeBusinessRules = RenderUpdateModeBusinessRules & objColumnExtender.RenderUpdateModeBusinessRulesCS()
        InitializeDisplayFields = InitializeDisplayFields & objColumnExtender.InitializeDisplayFieldsCS()
        LoadDisplayFields = LoadDisplayFields & objColumnExtender.LoadDisplayFieldsCS()
        FieldDefinition = FieldDefinition & objColumnExtender.FieldDefinitionCS()
        CopyTempImages = CopyTempImages & objColumnExtender.CopyTempImagesCS()
      End If

    Next

    ' Clear trailing blank lines if any
    RenderControls = RemoveTrailingNewLine(RenderControls)
    RenderApplyMetadata = RemoveTrailingNewLine(RenderApplyMetadata)
    ExtractControlValues = RemoveTrailingNewLine(ExtractControlValues)
    RenderAddModeBusinessRules = RemoveTrailingNewLine(RenderAddModeBusinessRules)
    RenderUpdateModeBusinessRules = RemoveTrailingNewLine(RenderUpdateModeBusinessRules)
    InitializeDisplayFields = RemoveTrailingNewLine(InitializeDisplayFields)
    LoadDisplayFields = RemoveTrailingNewLine(LoadDisplayFields)
    ' CopyTempImages is not trimmed here: its last newline must stay so the closing brace added
    ' below starts on its own line.
    FieldDefinition = RemoveTrailingNewLine(FieldDefinition)

    ' Add the If stmt for image fields
    If CopyTempImages.Length <> 0 Then
      ' Put the if stmt statement at the top
      Dim strIfTop As String = ""
      ' The collected image-copy statements are wrapped in a C# block that runs only when
      ' _txtAddMode.Text is "true"; the tabs keep the generated code aligned with the surrounding
      ' template.
      strIfTop &= "						// Copy Temporay Images to the new record" & System.Environment.NewLine
      strIfTop &= "						if (_txtAddMode.Text == ""true"")" & System.Environment.NewLine
      strIfTop &= "						{" & System.Environment.NewLine
      Dim strIfBottom As String = ""
      strIfBottom &= "						}" & System.Environment.NewLine
      CopyTempImages = strIfTop & CopyTempImages & strIfBottom
    End If

    ' This trims the newline after the closing brace, or leaves an empty string unchanged when no
    ' column produced image-copy code.
    CopyTempImages = RemoveTrailingNewLine(CopyTempImages)
  End Sub

  ' This function takes a given string and checks if it already has a trailing new line.
  ' If so it removes the trailing new line.
  Private Function RemoveTrailingNewLine(ByVal RawText As String) As String
    Dim strText As String = RawText
    Dim strNewLine As String

    strNewLine = System.Environment.NewLine

    ' The text ends with a newline exactly when its last newline occurrence plus the newline's
    ' length equals the text length. With a CR LF newline, "a"+CRLF has length 3, LastIndexOf
    ' gives 1 and 1+2=3, so "a" is returned; text with no newline gives -1+2=1, which the length
    ' check rules out. Only one newline is removed, so text ending in two newlines keeps one.
    If (RawText.Length > 1) And (RawText.LastIndexOf(strNewLine) + strNewLine.Length) = RawText.Length Then
      strText = RawText.Substring(0, RawText.Length - strNewLine.Length)
    End If
    Return strText

  End Function

  Partial Public Class CascadeItems
  End Class
End Class
