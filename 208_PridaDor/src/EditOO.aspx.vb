' Writes the ASP.NET markup of a single-record edit page for the generator's current table,
' appending text through Generator.Write and WriteLine in exactly the order it should appear in
' the page. The method refuses tables without a primary key or that are not updatable, then
' settles the button options and whether child tabs are needed. It has ProcessDisplayColumns build
' the form rows that sit inside the main layout table. After that it emits one editable DataGrid
' per qualifying child relationship. The control ids it writes, such as cmdUpdate, grd<prefix> and
' celE<prefix><column>, must match those used by the code-behind file named in the Page directive.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

Partial Public Class Template

	'------------------------------------------------------------------------------
	' GenerateCode
	'------------------------------------------------------------------------------
	Public Overloads Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

		'If there is no PK then get out
		If Generator.Table.PKColumns.Count = 0 Or Not Generator.Table.IsUpdatable Then
			' Both conditions are combined with Or, so both are always evaluated, and either one
			' aborts generation before anything has been written to the output.
			Throw New GenerateAbortException("This template can only be run against Tables with Primary Keys")
		End If

		' These string buffers start empty and are handed to ProcessDisplayColumns; of them,
		' ChildGridTop1 is written below as the rows of form controls inside the main layout
		' table.
		Dim ChildGridTop1 As String
		Dim ChildGridTop2 As String
		Dim ChildGridMiddle As String
		Dim ChildGridBottom As String
		Dim ChildSortFieldsTop As String
		Dim ChildSortFieldsBottom As String
		Dim ChildPageSize As String
		Dim ChildCloseEditPanel As String
		Dim ChildGridFormatting As String
		Dim ChildTabDataSource As Boolean
		Dim ShowDeleteButton As Boolean
		Dim ShowPrintButton As Boolean

		'get package parameters for the current CATItemTemplate
		ShowDeleteButton = Generator.Table.FindCustomParamBooleanWithDefault("EditDeleteButton", True)
		' Both buttons default to shown when the table carries no EditDeleteButton or
		' EditPrintButton parameter.
		ShowPrintButton = Generator.Table.FindCustomParamBooleanWithDefault("EditPrintButton", True)

		Dim CascadeItems As New CascadeItems(Generator, Generator.Table)
		' By default there are no child relationships
		ChildTabDataSource = False

		' HasChildrenCheck must be called here so it's known whether the
		' rectangle around the child tabs is required
		ChildTabDataSource = HasChildrenCheck(Generator)

		' When the global UseDBMetaData parameter is True, both buttons are forced on and the
		' table-level settings read just above are overridden, so this must run after those reads.
		Dim useDBMetaData As Boolean = Generator.ParametersBooleanWithDefault("UseDBMetaData", False)
		If useDBMetaData = True Then
			ShowDeleteButton = True
			ShowPrintButton = True
		End If

		'Set up variable to hold column level info
		ChildGridTop1 = ""
		ChildGridTop2 = ""
		ChildGridMiddle = ""
		ChildGridBottom = ""
		ChildSortFieldsTop = ""
		ChildSortFieldsBottom = ""
		ChildCloseEditPanel = ""
		ChildGridFormatting = ""
		ChildPageSize = ""

		' Process the display type columns - a simplified version because
		' the rules for EditOO are different from EditSP
		ProcessDisplayColumns(Generator, Generator.Table, useDBMetaData, _
			"EditSelect", _
			ChildGridTop1, ChildGridTop2, ChildGridMiddle, ChildGridBottom, _
			ChildSortFieldsTop, ChildSortFieldsBottom, ChildCloseEditPanel, _
			ChildGridFormatting, ChildPageSize, "")

		' Builds the Page directive from the generator's parameters; for example PascalCaseName
		' "Customer", PageSuffix "vb" and Namespace "MyApp" give CodeFile="CustomerEdit.aspx.vb"
		' and Inherits="MyApp.CustomerEdit".
		Generator.Write("<%@ Page Language=""")
		Generator.Write(Generator.Parameters("PageLanguage"))
		Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""")
		Generator.Write(Generator.Table.PascalCaseName)
		Generator.Write("Edit.aspx.")
		Generator.Write(Generator.Parameters("PageSuffix"))
		Generator.Write(""" ValidateRequest=""false"" Inherits=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.Write(".")
		Generator.Write(Generator.Table.PascalCaseName)
		Generator.WriteLine("Edit""%>")
		' Types the page's Master property as the namespace's CATBaseMaster class, which is what
		' gives the code-behind typed access to the master page.
		Generator.Write("<%@ MasterType TypeName=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(".CATBaseMaster"" %>")
		' Registers user controls under the Include prefix; the tag names must match the ones used
		' further down, including the grid edit templates, where tags such as treepopupbox and
		' timepicker are written in lower case and still resolve because ASP.NET tag names are
		' case-insensitive.
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""ImageField"" Src=""~/_uc/CatImageField.ascx"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
		If ChildTabDataSource Then
			' Registered only under the same ChildTabDataSource flag that later writes the
			' Include:childtabs tag, so that tag is never emitted without its registration.
			Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""ChildTabs"" Src=""~/_uc/ChildTabs.ascx"" %>")
		End If
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""MandatoryField"" Src=""~/_uc/MandatoryField.ascx"" %>")
		Generator.Write("<%@ Import Namespace=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(""" %>")
		Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
		Generator.WriteLine("<%@ Register Assembly=""AjaxControlToolkit"" Namespace=""AjaxControlToolkit"" TagPrefix=""ajaxToolkit"" %>")
		Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
		' Server text boxes with visible False are not rendered to the browser; they exist only as
		' server-side controls under these fixed ids.
		Generator.WriteLine("<asp:TextBox id=""_txtPG"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtTab"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtSortField"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtPrintViewURL"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtAction"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
		' Unlike the hidden text boxes above, this hidden input is rendered into the HTML, so its
		' value is present on the client page.
		Generator.WriteLine("<input type=""hidden"" name=""NavToSub"" id=""NavToSub"" runat=""server"" />")
		Generator.Write(Generator.CodePreservationRegion("ExtraHiddenFields"))
		' Ends the line after the preserved region text so that the next tag starts on a fresh
		' line; the same pairing follows every CodePreservationRegion call.
		Generator.WriteLine("")
		Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
		Generator.WriteLine("<br/>")
		Generator.WriteLine("<asp:TextBox id=""_txtReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtAddModeReferrerURL"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtAddMode"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Generator.WriteLine("<asp:TextBox id=""_txtEditAddNavigate"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")

		'generate hidden text boxes for the columns that have no control
		For Each oColumn As ADOColumn In Generator.Table.Columns
			' The comparison with "none" is exact and case-sensitive; a column named OrderDate
			' with that control type gets a hidden box with the id txtOrderDate.
			If oColumn.DefaultControlType = "none" Then
				Generator.Write("<asp:TextBox id=""txt")
				Generator.Write(oColumn.PascalCaseName)
				Generator.WriteLine(""" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:TextBox>")
			End If
		Next 'oColumn
		' One box is written per key column, so a composite key made of OrderId and LineNo yields
		' txtOriginalValueOrderId and txtOriginalValueLineNo.
		For Each oColumn As ADOColumn In Generator.Table.PKColumns
			Generator.Write("<asp:TextBox id=""txtOriginalValue")
			Generator.Write(oColumn.PascalCaseName)
			Generator.WriteLine(""" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
		Next 'oColumn

		' The layout table holds an error row, the form rows from ChildGridTop1 and a button row,
		' with preservation regions between them; ChildGridTop1 is written inside this table, so
		' it must consist of table rows.
		Generator.WriteLine("<table class=""DefaultText"">")
		Generator.Write(Generator.CodePreservationRegion("BeforeError"))
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & "<tr valign=""top"">")
		Generator.WriteLine(vbTab & vbTab & "<td colspan=""3"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Label id=""lblSystemError"" forecolor=""red"" runat=""server""/>")
		Generator.WriteLine(vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & "</tr>")
		Generator.Write(Generator.CodePreservationRegion("BeforeControls"))
		Generator.WriteLine("")
		Generator.Write(ChildGridTop1)
		Generator.WriteLine("")
		Generator.Write(Generator.CodePreservationRegion("BeforeButtons"))
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & "<tr valign=""top"">")
		Generator.WriteLine(vbTab & vbTab & "<td colspan=""3"">")
		Generator.Write(vbTab & vbTab & vbTab & "<asp:Button id=""cmdUpdate"" runat=""server"" ToolTip=""Save this record back to the database"" Text=""")
		' The update button's text defaults to "Edit" and its CSS class to ButtonStyle when the
		' table has no overriding parameters.
		Generator.Write(Generator.Table.FindCustomParamWithDefault("EditUpdateButtonText", "Edit"))
		Generator.Write(""" CssClass=""")
		Generator.Write(Generator.Table.FindCustomParamWithDefault("EditUpdateButtonStyle", "ButtonStyle"))
		Generator.WriteLine("""></asp:Button>")
		' Delete and Cancel set CausesValidation to False so that these buttons post back even
		' when the form's validators would fail; Update keeps validation on.
		If ShowDeleteButton Then
			Generator.Write(vbTab & vbTab & vbTab & "<asp:Button id=""cmdDelete"" runat=""server"" ToolTip=""Delete this record from the database"" Text=""")
			Generator.Write(Generator.Table.FindCustomParamWithDefault("EditDeleteButtonText", "Delete"))
			Generator.Write(""" CausesValidation=""False"" CssClass=""")
			Generator.Write(Generator.Table.FindCustomParamWithDefault("EditDeleteButtonStyle", "ButtonStyle"))
			Generator.WriteLine("""></asp:Button>" & vbTab & vbTab & vbTab)
		End If
		Generator.Write(vbTab & vbTab & vbTab & "<asp:Button id=""cmdCancel"" runat=""server"" ToolTip=""Cancel this change and return to previous screen"" Text=""")
		Generator.Write(Generator.Table.FindCustomParamWithDefault("EditCancelButtonText", "Cancel"))
		Generator.Write(""" CausesValidation=""False"" CssClass=""")
		Generator.Write(Generator.Table.FindCustomParamWithDefault("EditCancelButtonStyle", "ButtonStyle"))
		Generator.WriteLine("""></asp:Button>")
		' Close is a plain HTML input that calls CloseScreen() in the browser instead of raising a
		' server-side click event.
		Generator.Write(vbTab & vbTab & vbTab & "<input type=""button"" id=""cmdClose"" onclick=""CloseScreen();"" runat=""server"" value=""")
		Generator.Write(Generator.Table.FindCustomParamWithDefault("EditCloseButtonText", "Close"))
		Generator.Write(""" class=""")
		Generator.Write(Generator.Table.FindCustomParamWithDefault("EditCloseButtonStyle", "ButtonStyle"))
		Generator.WriteLine(""" name=""cmdClose"" />")
		' The print button has no onclick written here, and it is omitted entirely when
		' ShowPrintButton is False.
		If ShowPrintButton Then
			Generator.Write(vbTab & vbTab & vbTab & "<input type=""button"" title=""Print this record"" id=""cmdPrint"" runat=""server"" class=""")
			Generator.Write(Generator.Table.FindCustomParamWithDefault("EditPrintButtonStyle", "ButtonStyle"))
			Generator.Write(""" name=""cmdPrint"" value=""")
			Generator.Write(Generator.Table.FindCustomParamWithDefault("EditPrintButtonText", "Print"))
			Generator.WriteLine("""/>")
		End If
		Generator.Write(Generator.CodePreservationRegion("ExtraButtons"))
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & "</tr>")
		Generator.WriteLine("</table>")
		Generator.WriteLine("<span class=""ReqField""><Include:MandatoryField id=""IndicatorMandatoryField"" runat=""server""></Include:MandatoryField> Indicates required field</span>")

		' If the table has any child relationships we'll need to generate code
		If Generator.Table.ChildRelationships.Count > 0 Then
			' These message labels are written once for the whole child section whenever the table
			' has any child relationships, even if none of them later qualifies for a grid.
			Generator.WriteLine("<br/>")
			Generator.WriteLine("<asp:label id=""lblGridErrorMessage"" runat=""server"" CssClass=""ErrorMessage""></asp:label>")
			Generator.WriteLine("<asp:label id=""lblGridUpdateMessage"" runat=""server"" CssClass=""SuccessMessage""></asp:label>")
			Generator.WriteLine("<br/>")
			Generator.WriteLine("<asp:label id=""lblNoResults"" runat=""server"" CssClass=""GridInfo"" visible=""false"">The specified search criteria produces no matches.</asp:label>")
			Generator.WriteLine("<asp:label id=""lblSortText"" runat=""server"" CssClass=""GridInfo"" visible=""false"">Clicking on a column heading sorts the table on that column. A tick denotes a row that has been amended.</asp:label>")
			Generator.WriteLine("<br/>")

			' If the table has child relationships, and they are to be generated as child tabs, 
			' then we need to generate other new Include and asp.net containers
			If ChildTabDataSource = True Then
				' The ChildTabs control and the GridContainer div wrap every grid written below;
				' the div is closed after the loop under the same flag, so the flag must not
				' change in between.
				Generator.WriteLine("<Include:childtabs id=""ChildTabs1"" runat=""server"" />")
				Generator.WriteLine("<div id=""GridContainer"" runat=""server"">")
			End If

			' Generate an ASP.net datagrid to display the child records,
			' when allowed by the relationship and requested by the user
			Dim oRelationship As ADORelationship
			' Each child relationship produces at most one DataGrid, and only if every check below
			' passes.
			For Each oRelationship In Generator.Table.ChildRelationships

				' Relationships whose child table is not among Generator.Tables are skipped
				' entirely.
				If TableExists(oRelationship.FKTableName, Generator.Tables) Then

					' Populate common values
					Dim ucPrefix As String = oRelationship.PascalCaseFKTableName & oRelationship.RelationshipTableSequenceFormatted
					Dim relationshipParams As String = oRelationship.FindCustomParam("SelectRelationship")

					' Output a datagrid when indicated by the SelectRelationship command
					If Generator.GetXMLElement(relationshipParams, "RelationshipSelect", "True") = "True" _
					And oRelationship.FKTable.PKColumns.Count > 0 _
					AndAlso Generator.GetXMLElement(relationshipParams, "RelationshipChildCollection", "True") = "True" Then

						' To reach this point, RelationshipSelect and RelationshipChildCollection
						' must both be "True" (the value used when absent), and the child table
						' must have a key, which PKColumns(0) below depends on. A grid is then
						' written only if RelationshipChildTabControl is exactly "Show As Grid".
						If (Generator.GetXMLElement(relationshipParams, "RelationshipChildTabControl") = "Show As Grid") Then
							Generator.Write("<asp:datagrid id=""grd")
							Generator.Write(ucPrefix)
							Generator.WriteLine(""" runat=""server"" ")
							Generator.WriteLine(vbTab & "AllowPaging=""true"" ")
							Generator.WriteLine(vbTab & "AutoGenerateColumns=""false"" ")
							Generator.WriteLine(vbTab & "PagerStyle-Mode=""NumericPages"" ")
							Generator.WriteLine(vbTab & "cellspacing=""0"" ")
							Generator.WriteLine(vbTab & "cellpadding=""2"" ")
							Generator.WriteLine(vbTab & "AllowSorting=""true"" ")
							Generator.WriteLine(vbTab & "Width=""100%"" GridLines=""Horizontal"" CssClass=""GridStyle"" ")
							Generator.WriteLine(vbTab & "BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
							' A data-binding expression is used for pagesize, so the value is only
							' applied when DataBind runs on the grid.
							Generator.Write(vbTab & "pagesize=""<%# Settings.ItemsPerPage %>"" DataKeyField=""")
							' Only the first key column becomes DataKeyField; for composite keys,
							' every key column's value is also bound into the hidden litR and litE
							' literals written in the column templates.
							Generator.Write(oRelationship.FKTable.PKColumns(0).ColumnName)
							Generator.WriteLine(""">" & vbTab)
							Generator.WriteLine(vbTab & "<HeaderStyle CssClass=""GridHeaderStyle""></HeaderStyle>")
							Generator.WriteLine(vbTab & "<PagerStyle  CssClass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
							Generator.WriteLine(vbTab & "<ItemStyle CssClass=""GridItemStyle""></ItemStyle>")
							Generator.WriteLine(vbTab & "<AlternatingItemStyle CssClass=""GridAlternatingItemStyle""></AlternatingItemStyle>")
							Generator.WriteLine(vbTab & "<Columns>")
							' This first column holds the command buttons. Edit, Update, Cancel
							' and Delete are the DataGrid's built-in command names and raise its
							' matching events, while Add arrives through ItemCommand. Only Update
							' leaves validation on, so the edit row's validators run when it is
							' clicked.
							Generator.WriteLine(vbTab & vbTab & "<asp:templatecolumn ItemStyle-Wrap=""false"">")
							Generator.WriteLine(vbTab & vbTab & vbTab & "<headertemplate>")
							' Button ids are built from the same parts as ucPrefix, giving names
							' such as grdOrderLine1AddButton.
							Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Add a new record"" AlternateText=""Add"" id=""grd")
							Generator.Write(oRelationship.PascalCaseFKTableName)
							Generator.Write(oRelationship.RelationshipTableSequenceFormatted)
							Generator.WriteLine("AddButton"" CommandName=""Add"" CausesValidation=""false"" />")
							Generator.WriteLine(vbTab & vbTab & vbTab & "</headertemplate>")
							Generator.WriteLine(vbTab & vbTab & vbTab & "<itemtemplate>")
							Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Edit this record"" AlternateText=""Edit"" id=""grd")
							Generator.Write(oRelationship.PascalCaseFKTableName)
							Generator.Write(oRelationship.RelationshipTableSequenceFormatted)
							Generator.WriteLine("EditButton"" CommandName=""Edit"" CausesValidation=""false"" />")
							Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Delete this record"" AlternateText=""Delete"" id=""grd")
							Generator.Write(oRelationship.PascalCaseFKTableName)
							Generator.Write(oRelationship.RelationshipTableSequenceFormatted)
							Generator.WriteLine("DeleteButton"" CommandName=""Delete"" CausesValidation=""false"" />")
							Generator.WriteLine(vbTab & vbTab & vbTab & "</ItemTemplate>")
							Generator.WriteLine(vbTab & vbTab & vbTab & "<edititemtemplate>")
							Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Update this record"" AlternateText=""Update"" id=""grd")
							Generator.Write(oRelationship.PascalCaseFKTableName)
							Generator.Write(oRelationship.RelationshipTableSequenceFormatted)
							Generator.WriteLine("UpdateButton"" CommandName=""Update"" />")
							Generator.Write(vbTab & vbTab & vbTab & vbTab & "&nbsp;<asp:imagebutton runat=""server"" Tooltip=""Cancel editing this record"" AlternateText=""Cancel"" id=""grd")
							Generator.Write(oRelationship.PascalCaseFKTableName)
							Generator.Write(oRelationship.RelationshipTableSequenceFormatted)
							Generator.WriteLine("CancelButton"" CommandName=""Cancel"" CausesValidation=""false"" />")
							Generator.WriteLine(vbTab & vbTab & vbTab & "</EditItemTemplate>")
							Generator.WriteLine(vbTab & vbTab & "</asp:templatecolumn>")

							' Repeat the same table and row data for each column
							For Each oColumn As ADOColumn In oRelationship.FKTable.Columns

								' Find the display options
								Dim param As String = oColumn.FindCustomParam("ColumnDisplayType")
								' ControlType and DateControl come from the column's
								' ColumnDisplayType XML, and only the exact values compared below
								' select a branch.
								Dim ControlType As String = Generator.GetXMLElement(param, "ControlType")
								Dim DateControl As String = Generator.GetXMLElement(param, "DateControl")

								' Escape the column name
								Dim ColumnNameEscapedXML As String = Generator.EscapedXML(oColumn.ColumnName)
								' The header uses the Description parameter, or the column name
								' when that is absent; both values are XML-escaped because they go
								' inside attribute values.
								Dim ColumnDescription As String = Generator.EscapedXML(oColumn.FindCustomParamWithDefault("Description", oColumn.ColumnName))

								' Set the ColumnNameEscaped variable to be PascalCase
								Dim ColumnNameEscaped As String = ""
								' PageSuffix is compared without regard to case, so "vb" and "VB"
								' both pick the VB-escaped column name; any other suffix leaves
								' ColumnNameEscaped as the empty string set above.
								If Generator.Parameters("PageSuffix").ToUpper() = "VB" Then
									ColumnNameEscaped = oColumn.ColumnNameEscapedVB
								ElseIf Generator.Parameters("PageSuffix").ToUpper() = "CS" Then
									ColumnNameEscaped = oColumn.ColumnNameEscapedCS
								End If

								' ListGrid defaults to True, and a non-nullable column is shown
								' even when ListGrid is False; a nullable column with ListGrid
								' False is written with visible="False".
								Dim datagridvisibility As Boolean = oColumn.FindCustomParamBooleanWithDefault("ListGrid", True)
								If Not datagridvisibility Then
									If Not oColumn.AllowDBNull Then
										' column has been forced, as it is not null
										datagridvisibility = True
									End If
								End If

								Generator.Write(vbTab & vbTab & vbTab & "<asp:TemplateColumn HeaderText=""")
								Generator.Write(ColumnDescription)
								Generator.Write(""" SortExpression=""")
								Generator.Write(ColumnNameEscapedXML)
								Generator.Write(""" visible=""")
								' Boolean.ToString writes "True" or "False", which ASP.NET accepts
								' for the visible attribute.
								Generator.Write(datagridvisibility.ToString)
								Generator.WriteLine(""">")

								' Instruction from code editor to add nowrap tags to date cells for both readonly and edit modes
								If oColumn.DefaultControlType = "DatePicker" Then
									Generator.WriteLine(vbTab & vbTab & vbTab & "<itemstyle Wrap=""false""></itemstyle>")
								End If
								' The read-only branches are tested in order: DatePicker, then
								' checkbox, then image, then plain text. A column whose default
								' control is DatePicker but whose ControlType is CheckBox
								' therefore shows as a formatted date.
								Generator.WriteLine(vbTab & vbTab & "  <itemtemplate>")

								' Pickers etc give a lomg time with the template code, which is changed to just essential text for the grid

								' Generate readonly code for datepicker (date and time) column control
								If oColumn.DefaultControlType = "DatePicker" Then
									' Time columns use the fixed 24-hour pattern, for example
									' 14:05. Date columns build their format at run time from
									' Settings.DateFormat, so a value of dd/MM/yyyy gives
									' "{0:dd/MM/yyyy}".
									If DateControl = "TimePicker" Then
										Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblR")
										Generator.Write(ucPrefix)
										Generator.Write(oColumn.PascalCaseName)
										Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
										Generator.Write(ColumnNameEscaped)
										Generator.WriteLine(""", ""{0:HH:mm}"") %>' />" & vbTab & vbTab & " ")
									Else
										Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblR")
										Generator.Write(ucPrefix)
										Generator.Write(oColumn.PascalCaseName)
										Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
										Generator.Write(ColumnNameEscaped)
										Generator.WriteLine(""", ""{0:"" + Settings.DateFormat + ""}"") %>' />" & vbTab & vbTab & " ")
									End If
								' Generate readonly code for checkbox column control
								ElseIf oColumn.DefaultControlType = "checkbox" _
								Or ControlType = "CheckBox" Then
									' The read-only checkbox is disabled and uses the same Checked
									' binding expression as the editable checkbox in the edit
									' template.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:checkbox id=""chkR")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.Write(""" enabled=""false"" runat=""server"" Checked='<%# (TypeConversion.ConvertToBoolean(DataBinder.Eval(Container.DataItem,""")
									Generator.Write(ColumnNameEscaped)
									Generator.WriteLine("""), ""1"")) %>' />")
								' Generate readonly code for text cell
								ElseIf oColumn.DataType = "image" Then
									' Image columns get an empty label, and no data is bound into
									' them.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:label id=""lblR")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.WriteLine(""" CssClass=""GridLabelStyle"" runat=""server"" Text='' />" & vbTab & vbTab & vbTab & vbTab)
								Else
									' Convert.ToString turns DBNull into an empty string, and
									' HtmlEncode makes any markup stored in the data display as
									' text instead of being rendered.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:label id=""lblR")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# Server.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem,""")
									Generator.Write(ColumnNameEscaped)
									Generator.WriteLine("""))) %>' />" & vbTab & vbTab & vbTab & vbTab)
								End If
								' protection if a pk is hidden
								If oColumn.IsPrimaryKeyColumn Then
									' The key value is bound into a hidden literal whichever
									' display branch ran above, so it is present even for image or
									' checkbox key columns.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Literal id=""litR")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.Write(""" visible=""false"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
									Generator.Write(ColumnNameEscaped)
									Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
								End If
								Generator.WriteLine(vbTab & vbTab & vbTab & "</itemtemplate>")
								Generator.WriteLine(vbTab & vbTab & vbTab & "<EditItemTemplate>")

								' protection if a pk is hidden
								If oColumn.IsPrimaryKeyColumn Then
									' A row in edit mode is built from EditItemTemplate rather
									' than ItemTemplate, so the key literal has to be repeated
									' here under the litE prefix.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Literal id=""litE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.Write(""" visible=""false"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
									Generator.Write(ColumnNameEscaped)
									Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
								End If

								' Generate edit code for dropdown column control
								If ControlType = "DropDown" Then
									' The edit branches are tested in this order: DropDown, Popup,
									' TreePopup, checkbox, ListBox, image, "none", and finally
									' date or text. The list, lookup and popup controls are
									' written empty with no data binding. Required and numeric
									' validators are only written in the final branch.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:DropDownList id=""cboE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.WriteLine(""" CssClass=""GridTextBoxStyle"" runat=""server""></asp:DropDownList>")
								' Generate edit code for popup and zoom-out column control
								ElseIf ControlType = "Popup" Then
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:LookupBox id=""lkbE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.WriteLine(""" runat=""server""></Include:LookupBox>")
								' Generate edit code for tree popup column control
								ElseIf ControlType = "TreePopup" Then
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:treepopupbox id=""tpbE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.WriteLine(""" runat=""server""></Include:treepopupbox>")
								' Generate edit code for checkbox column control
								ElseIf oColumn.DefaultControlType = "checkbox" _
								Or ControlType = "CheckBox" Then
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:checkbox id=""chkE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.Write(""" runat=""server"" Checked='<%# (TypeConversion.ConvertToBoolean(DataBinder.Eval(Container.DataItem,""")
									Generator.Write(ColumnNameEscaped)
									Generator.WriteLine("""), ""1"")) %>' />")
								' Generate edit code for listbox column control
								ElseIf ControlType = "ListBox" Then
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:ListBox id=""lstE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.WriteLine(""" runat=""server""></asp:ListBox>")
								' Generate edit code for text cell
								ElseIf oColumn.DataType = "image" Then
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.WriteLine(""" CssClass=""GridLabelStyle"" runat=""server"" Text='' />" & vbTab & vbTab & vbTab & vbTab)
								ElseIf oColumn.DefaultControlType = "none" Then
									' In edit mode, columns without a control stay as read-only
									' encoded labels; because the image test comes first, an image
									' column with control type "none" gets the empty label
									' instead.
									Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblE")
									Generator.Write(ucPrefix)
									Generator.Write(oColumn.PascalCaseName)
									Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# Server.HtmlEncode(Convert.ToString(DataBinder.Eval(Container.DataItem,""")
									Generator.Write(ColumnNameEscaped)
									Generator.WriteLine("""))) %>' />" & vbTab & vbTab & vbTab & vbTab)
								Else
									' Generate edit code for date and timepicker column control
									If oColumn.DefaultControlType = "DatePicker" Then
										' Time columns get a timepicker with the tmpE prefix, and
										' date columns get a DateBox with the celE prefix; the
										' required validator below depends on this prefix split.
										If DateControl = "TimePicker" Then
											Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:timepicker id=""tmpE")
											Generator.Write(ucPrefix)
											Generator.Write(oColumn.PascalCaseName)
											Generator.WriteLine(""" runat=""server""></Include:timepicker>" & vbTab & vbTab)
										Else
											Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:DateBox id=""celE")
											Generator.Write(ucPrefix)
											Generator.Write(oColumn.PascalCaseName)
											Generator.WriteLine(""" runat=""server"" />")
										End If
									' Generate edit code for text cell
									Else
										' The width grows with the display length: a length of 10
										' gives 10 * 5 + 20 = 70px and MaxLength 10. CInt requires
										' DefaultDisplayLength to be numeric text.
										Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""celE")
										Generator.Write(ucPrefix)
										Generator.Write(oColumn.PascalCaseName)
										Generator.Write(""" CssClass=""GridTextBoxStyle"" runat=""server"" Width=""")
										Generator.Write(((CInt(oColumn.DefaultDisplayLength) * 5) + 20).ToString())
										Generator.Write("px"" MaxLength=""")
										Generator.Write(oColumn.DefaultDisplayLength)
										Generator.Write(""" Text='<%# DataBinder.Eval(Container.DataItem,""")
										Generator.Write(ColumnNameEscaped)
										Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
									End If 'textbox
									' Generate code to implement required field validation when appropriate
									If oColumn.AllowDBNull = False Then
										' The validator targets tmpE only for time pickers and
										' celE otherwise, matching the ids written just above; for
										' example a non-nullable Quantity column under prefix
										' OrderLine1 is checked through celEOrderLine1Quantity.
										Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:RequiredFieldValidator SetFocusOnError=""true"" id=""valRFcelE")
										Generator.Write(ucPrefix)
										Generator.Write(oColumn.PascalCaseName)
										Generator.Write(""" runat=""server""  CssClass=""ErrorMessage""" & vbTab & "ErrorMessage=""<br/>Required field""" & vbTab & "Display=""Dynamic"" controltovalidate=""")
										Generator.Write(If(oColumn.DefaultControlType = "DatePicker" AndAlso DateControl = "TimePicker", "tmpE", "celE"))
										Generator.Write(ucPrefix)
										Generator.Write(oColumn.PascalCaseName)
										Generator.WriteLine("""></asp:RequiredFieldValidator>")
									End If 'required
									' Generate code to implement numeric data validation for numeric datatypes
									If oColumn.IsNumeric Then
										' RegularExpressionValidator must match the whole input
										' and skips empty input, which is left to the required
										' validator. This pattern accepts 12.5, .5 and 12. and
										' rejects a minus sign.
										If oColumn.IsDecimal = True Then
											Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:RegularExpressionValidator SetFocusOnError=""true"" id=""valREcelE")
											Generator.Write(ucPrefix)
											Generator.Write(oColumn.PascalCaseName)
											Generator.Write(""" Display=""Dynamic"" runat=""server"" ErrorMessage=""<br/>Numbers only"" ControlToValidate=""celE")
											Generator.Write(ucPrefix)
											Generator.Write(oColumn.PascalCaseName)
											Generator.WriteLine(""" ValidationExpression=""\d*\.?\d*"" CssClass=""ErrorMessage""></asp:RegularExpressionValidator>")
										Else
											' The digit limit comes from the display length; a
											' length of 5 gives \d{1,5}, which accepts 1 to 5
											' digits and rejects -3 and 123456.
											Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:RegularExpressionValidator SetFocusOnError=""true"" id=""valREcelE")
											Generator.Write(ucPrefix)
											Generator.Write(oColumn.PascalCaseName)
											Generator.Write(""" Display=""Dynamic"" runat=""server"" ErrorMessage=""<br/>Whole numbers only"" ControlToValidate=""celE")
											Generator.Write(ucPrefix)
											Generator.Write(oColumn.PascalCaseName)
											Generator.Write(""" ValidationExpression=""\d{1,")
											Generator.Write(oColumn.DefaultDisplayLength)
											Generator.WriteLine("}"" CssClass=""ErrorMessage""></asp:RegularExpressionValidator>")
										End If
									End If
								End If
								' Every child column, visible or not, gets exactly one
								' TemplateColumn with both an item template and an edit template.
								Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</EditItemTemplate>")
								Generator.WriteLine(vbTab & vbTab & vbTab & "</asp:TemplateColumn>")
							Next
							Generator.WriteLine(vbTab & vbTab & "</Columns>")
							Generator.WriteLine(vbTab & "</asp:datagrid>")
						End If 'grid
						Generator.WriteLine(vbTab)
					End If 'select relationship
				End If 'table exists
			Next 'oRelationship

			' end of the div added for ChildTabs
			If ChildTabDataSource = True Then
				' Closes the GridContainer div opened before the relationship loop, under the same
				' flag.
				Generator.WriteLine(vbTab & "</div>")
			End If
		End If 'equality check
		' The closing break and the Content end tag are written on every run, whether or not any
		' child grids were produced.
		Generator.WriteLine(vbTab & "<br/>")
		Generator.WriteLine("</asp:Content>")
	End Sub

End Class
