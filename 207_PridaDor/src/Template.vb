' Generates the markup of an ASP.NET list page for the generator's current table: page directives,
' a search-criteria panel with one input row per qualifying column, action buttons, and a paged,
' sortable DataGrid with one template column per displayed column. GenerateCode writes everything
' in a single forward pass through Generator.Write and WriteLine, so the output order is exactly
' the order of the calls. Before any column is written it builds a CascadeItems object. That
' object scans every column's ColumnDisplayType settings and records which column drives which
' dependent dropdown, each with a generated C# snippet, and the criteria loop asks it which
' columns need AutoPostBack. Control ids follow fixed prefixes plus the column's PascalCaseName
' (txt, cbo, chk, lkb, cel, lblR and so on), so any code that finds these controls by id depends
' on those prefixes.
Option Strict On
Option Explicit On 

Imports System
Imports System.Collections
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Holds the GenerateCode entry point and the two nested cascade helper classes it uses.
''' </summary>
Public Class Template

    ' Don't change the name of this sub
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' Both flags default to True when the table has no such custom parameter, so export and
        ' keyword search are on unless a table turns them off.
        Dim AllowExportToCSV As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("ListExportCSV", True)
        Dim AllowKeywordSearch As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("ListKeywordSearch", True)

        ' Uses the table's Description parameter, or the table name when none is set, escaped for
        ' XML so it can sit inside markup.
        Dim FileDescription As String = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))

        ' Built before any column is written because IsCascadeFromColumn must know about
        ' dependents declared on any column, including ones that come later in column order than
        ' the column they depend on.
        Dim CascadeItems As CascadeItems = New CascadeItems(Generator, Generator.Table)

        ' Example: PascalCaseName "Customer", PageSuffix "cs" and Namespace "Sales" produce
        ' CodeFile="CustomerList.aspx.cs" and Inherits="Sales.CustomerList"; the "List" suffix in
        ' both places has to match the code file's class name.
        Generator.Write("<%@ Page Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("List.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("List""%>")
        ' The MasterType directive types the page's Master property as Namespace.CATBaseMaster, so
        ' the page can reach that master's members without a cast.
        Generator.Write("<%@ MasterType TypeName=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".CATBaseMaster"" %>")
        ' Registers the user controls under the Include tag prefix; the criteria panel and the
        ' grid below use the PageGroupTabs, LookupBox, TreePopupBox, TimePicker, DateBox and
        ' GridPageSizer tags.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TreePopupBox"" Src=""~/_uc/TreePopupBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""TimePicker"" Src=""~/_uc/TimePicker.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""DateBox"" Src=""~/_uc/DateBox.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""GridPageSizer"" Src=""~/_uc/GridPageSizer.ascx"" %>")
        ' Global switch, off by default. When on, it forces the keyword row, a criteria row for
        ' every column whose ControlType and DataType are not image, and a grid column for every
        ' column, regardless of their per-column settings.
        Dim UseDBMetaData As Boolean = Generator.ParametersBooleanWithDefault("UseDBMetaData", False)
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(""" %>")
        Generator.WriteLine("<%@ Register Assembly=""AjaxControlToolkit"" Namespace=""AjaxControlToolkit"" TagPrefix=""ajaxToolkit"" %>")
        ' Everything from here to the closing asp:Content goes into the master page's PageContent
        ' placeholder.
        Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
        ' Not rendered to the browser because visible is false, but it still exists for server
        ' code.
        Generator.WriteLine("<asp:TextBox id=""_txtSortOrder"" runat=""server"" visible=""false"" CssClass=""TextBoxStyle""></asp:TextBox>")
        ' Hidden inputs with runat="server", so server code can read and set them by id; their
        ' values travel with each postback.
        Generator.WriteLine("<input type=""hidden"" name=""CurrentlySelected"" id=""CurrentlySelected"" runat=""server"">")
        Generator.WriteLine("<input type=""hidden"" name=""GridCount"" id=""GridCount"" runat=""server"">")
        Generator.WriteLine("<input type=""hidden"" NAME=""ShowHideMode"" id=""ShowHideMode"" size=""4"" runat=""server"">")
        Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
        Generator.WriteLine("<br/>")
        ' Outer layout table: the error row, then the criteria panel, then the button row.
        Generator.WriteLine("<table class=""DefaultText"">")
        Generator.WriteLine(vbTab & "<tr vAlign=top>")
        Generator.WriteLine("    <td colSpan=""2"">")
        Generator.WriteLine("      <asp:label id=lblSystemError runat=""server"" forecolor=""red"" cssclass=""ErrorMessage""></asp:label>")
        Generator.WriteLine("    </td>")
        Generator.WriteLine("  </tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"">")
        ' The criteria panel has a fixed id and starts displayed (DISPLAY: block).
        Generator.WriteLine(vbTab & vbTab & vbTab & "<div id=""divListCriteria"" style=""DISPLAY: block; WIDTH: 100%; HEIGHT: auto;""> ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<table>")
        ' The keyword row is written when the table allows keyword search or when UseDBMetaData is
        ' on; txtKeywords is capped at 80 characters.
        If AllowKeywordSearch Or UseDBMetaData Then
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblLabelKeywords"" runat=""server"" CssClass=""LabelStyle"">Keyword Search:</asp:label>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txtKeywords"" runat=""server"" Columns=""40"" maxlength=""80"" CssClass=""TextBoxStyle""></asp:TextBox>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
        End If
        ' First column pass: one criteria row for each column that qualifies, with the control
        ' chosen from the column's settings.
        For Each Column As ADOColumn In Generator.Table.Columns

            Dim Cascade As String = ""
            ' A column gets AutoPostBack only if some column's CascadeColumn names it. The
            ' attribute is written only in the DropDown branch below, so other control types never
            ' receive it.
            If CascadeItems.IsCascadeFromColumn(Column.ColumnName) Then Cascade = " AutoPostBack=""True"""

            ' ListSelect defaults to True, so a column takes part in search unless it opts out.
            Dim UseDataBase As Boolean = Column.FindCustomParamBooleanWithDefault("ListSelect", True) 'databaseOOschema = true might be better
            ' ListLoadState chooses where the criterion value comes from, "QueryString" or
            ' "StateEngine"; any other value, or none, leaves both flags False.
            Dim UseQueryString As Boolean = (Column.FindCustomParam("ListLoadState") = "QueryString")
            Dim UseSessionState As Boolean = (Column.FindCustomParam("ListLoadState") = "StateEngine")

            Dim ItemHidden As Boolean
            Dim ItemReadOnly As Boolean = False
            ItemHidden = False

            ' Not selectable but loaded from the query string or state gives a hidden item,
            ' rendered as a plain label. Selectable and loaded from either source gives a
            ' read-only item. With no load state, both stay False. Example: ListSelect False and
            ' ListLoadState "QueryString" makes ItemHidden True.
            If Not UseDataBase And (UseQueryString Or UseSessionState) Then
                ItemHidden = True
            ElseIf UseQueryString Or UseSessionState Then
                ItemReadOnly = True
            End If

            ' Save off the description
            Dim ColumnDescription As String = Generator.EscapedXML(Column.FindCustomParamWithDefault("Description", Column.ColumnName))

            ' Does the application specify that this column has a drop down?
            Dim sColumnDisplayType As String = Column.FindCustomParam("ColumnDisplayType")
            ' Pulls the named values out of the column's ColumnDisplayType parameter; ControlType
            ' and DateControl drive the branch choices below.
            Dim ControlType As String = Generator.GetXMLElement(sColumnDisplayType, "ControlType")
            Dim LookupTable As String = Generator.GetXMLElement(sColumnDisplayType, "LookupTable")
            Dim LookupColumn As String = Generator.GetXMLElement(sColumnDisplayType, "LookupColumn")
            Dim DateControl As String = Generator.GetXMLElement(sColumnDisplayType, "DateControl")

            ' Precedence: And binds tighter than Or, and And and AndAlso evaluate left to right.
            ' So this reads (UseDBMetaData Or ((UseDataBase Or ItemReadOnly Or ItemHidden) And
            ' DefaultControlType <> "none")), and also requires that neither ControlType nor
            ' DataType is "image". Image columns never get a criteria row, even with
            ' UseDBMetaData; a column whose DefaultControlType is "none" gets one only under
            ' UseDBMetaData.
            If (UseDBMetaData Or _
                   (UseDataBase Or ItemReadOnly Or ItemHidden) _
                   And Column.DefaultControlType <> "none") _
                   AndAlso ControlType <> "image" _
                   And Column.DataType <> "image" _
            Then

                ' If the column is not to be diplayed, we don't need to add it to the gridview
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                ' The label id is lblLabel plus PascalCaseName, and its text is the escaped
                ' description followed by a colon.
                Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblLabel")
                Generator.Write(Column.PascalCaseName)
                Generator.Write(""" runat=""server"" CssClass=""LabelStyle"">")
                Generator.Write(ColumnDescription)
                Generator.WriteLine(":</asp:Label>")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
                ' Branch order matters. A hidden item always becomes a label. Next, a DatePicker
                ' default control type wins over any ControlType. Then the ControlType values are
                ' tried, and only after them the column's DefaultControlType of checkbox, text or
                ' textarea. RadioButton, or no match at all, leaves the input cell empty.
                If ItemHidden Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lbl")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server"" CssClass=""TextBoxStyle""></asp:Label>")
                ElseIf Column.DefaultControlType = "DatePicker" Then
                    ' DateControl picks the date input. Calendar writes a checkbox and a calendar
                    ' sharing the column name (chk and cal prefixes). DatePicker and TimePicker
                    ' write the registered user controls. Any other value, including none, falls
                    ' back to a text box with a format validator.
                    If DateControl = "Calendar" Then
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBox id=""chk")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" runat=""server""></asp:CheckBox>")
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Calendar id=""cal")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" runat=""server"" ")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Height=""180px"" Width=""200px"" BackColor=""White"" DayNameFormat=""FirstLetter"" ForeColor=""Black""")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Font-Size=""7pt"" Font-Names=""Verdana"" BorderColor=""#999999"" CellPadding=""4"">")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<todaydaystyle ForeColor=""Black"" BackColor=""#CCCCCC""></todaydaystyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<selectorstyle BackColor=""#CCCCCC""></selectorstyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<nextprevstyle VerticalAlign=""Bottom""></nextprevstyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<dayheaderstyle Font-Size=""7pt"" Font-Bold=""True"" BackColor=""#CCCCCC""></dayheaderstyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<selecteddaystyle Font-Bold=""True"" ForeColor=""White"" BackColor=""#666666""></selecteddaystyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<titlestyle Font-Bold=""True"" BorderColor=""Black"" BackColor=""#999999""></titlestyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<weekenddaystyle BackColor=""#FFFFCC""></weekenddaystyle>")
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<othermonthdaystyle ForeColor=""#808080""></othermonthdaystyle>" & vbTab & vbTab)
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:Calendar>")
                    ElseIf DateControl = "DatePicker" Then
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<Include:DateBox id=""dtb")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" runat=""server"" />")
                    ElseIf DateControl = "TimePicker" Then
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<include:timepicker id=""tmp")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" runat=""server""></include:timepicker>")
                    Else
                        ' The fallback date text box is 10 characters wide and accepts at most 10
                        ' characters.
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txt")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" runat=""server"" Columns=""10"" maxlength=""10"" CssClass=""TextBoxStyle""></asp:TextBox>")
                        ' The pattern checks only shape: 1-2 digits, slash, 1-2 digits, slash, 2-4
                        ' digits. "3/7/24" and "31/12/2024" pass, "2024-12-31" fails, and day and
                        ' month ranges are not checked. ControlToValidate must stay equal to the
                        ' txt id written just above.
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:RegularExpressionValidator SetFocusOnError=""true"" id=""valRE")
                        Generator.Write(Column.PascalCaseName)
                        Generator.Write(""" Display=""Dynamic"" runat=""server"" ErrorMessage=""Date must have the following syntax: dd/mm/yyyy"" ControlToValidate=""txt")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" ValidationExpression=""^\d{1,2}\/\d{1,2}\/\d{2,4}$""  CssClass=""errorMessage""></asp:RegularExpressionValidator>")
                    End If
                ElseIf ControlType = "DropDown" Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:DropDownList id=""cbo")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" CssClass=""TextBoxStyle"" runat=""server"" ")
                    ' Cascade is either empty or the AutoPostBack attribute, so a dropdown that
                    ' other columns depend on posts back when its selection changes.
                    Generator.Write(Cascade)
                    Generator.WriteLine("></asp:DropDownList>")
                ElseIf ControlType = "Popup" Then
                    Generator.WriteLine(vbTab & vbTab)
                    ' Popup columns use the LookupBox user control with the lkb prefix; TreePopup
                    ' columns use the TreePopupBox control with the tpb prefix.
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<include:lookupbox id=""lkb")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server""></include:lookupbox>" & vbTab)
                ElseIf ControlType = "TreePopup" Then
                    Generator.WriteLine(vbTab & vbTab)
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<include:TreePopupBox id=""tpb")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server""></include:TreePopupBox>" & vbTab & vbTab & vbTab)
                ElseIf ControlType = "CheckBox" Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:CheckBox id=""chk")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server""></asp:CheckBox>")
                ElseIf ControlType = "ListBox" Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:ListBox id=""lst")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server""></asp:ListBox>")
                ElseIf ControlType = "RadioButton" Then
                    ' Nothing
                ElseIf ControlType = "TextBox" Then
                    ' Width and maximum length both come from DefaultDisplayLength; for example,
                    ' 20 gives Columns="20" and maxlength="20".
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txt")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" runat=""server"" Columns=""")
                    Generator.Write(Column.DefaultDisplayLength)
                    Generator.Write(""" maxlength=""")
                    Generator.Write(Column.DefaultDisplayLength)
                    Generator.WriteLine(""" CssClass=""TextBoxStyle""></asp:TextBox>")
                ElseIf Column.DefaultControlType = "checkbox" Then
                    ' A checkbox column is searched through a three-item dropdown: a blank item
                    ' with an empty value, then True as "1" and False as "0". This lets the
                    ' criterion be left unset, which a plain checkbox could not express.
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:DropDownList id=""cbo")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" CssClass=""TextBoxStyle"" runat=""server"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:ListItem Value="""">&lt;Blank&gt;</asp:ListItem>")
                    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:ListItem Value=""1"">True</asp:ListItem>")
                    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:ListItem Value=""0"">False</asp:ListItem>" & vbTab)
                    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:DropDownList>")
                ElseIf Column.DefaultControlType = "text" Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txt")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" runat=""server"" Columns=""")
                    Generator.Write(Column.DefaultDisplayLength)
                    Generator.Write(""" maxlength=""")
                    Generator.Write(Column.DefaultDisplayLength)
                    Generator.WriteLine(""" CssClass=""TextBoxStyle""></asp:TextBox>")
                ElseIf Column.DefaultControlType = "textarea" Then
                    ' Textarea columns get a fixed 50 by 8 multi-line box; DefaultDisplayLength is
                    ' not used.
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""txt")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server"" TextMode=""MultiLine"" Columns=""50"" Rows=""8"" CssClass=""TextBoxStyle""></asp:TextBox>")
                End If
                ' Closes the cell and row opened above for every qualifying column, whichever
                ' branch ran.
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
            End If
        Next
        ' Closes the criteria table, div, cell and row opened before the column loop.
        Generator.WriteLine(vbTab & vbTab & vbTab & "</table>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "</div>")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td colspan=""2"">")
        ' cmdClear sets causesvalidation to False, so it still posts while criteria fields fail
        ' validation. cmdSearch keeps the Button default of validating, so an invalid date blocks
        ' a search.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdSearch"" runat=""server"" ToolTip=""Search for specified criteria"" Text=""Search"" CssClass=""ButtonStyle""></asp:Button>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Button id=""cmdClear"" runat=""server"" ToolTip=""Clear these search criteria and start afresh"" Text=""Clear"" CssClass=""ButtonStyle"" causesvalidation=""False""></asp:Button>")
        ' CStr of a Boolean gives "True" or "False", so the export button is written visible or
        ' hidden according to ListExportCSV; it stays in the markup either way.
        Generator.Write(vbTab & vbTab & vbTab & "<asp:button id=""cmdExport"" runat=""server"" Visible=""")
        Generator.Write(CStr(AllowExportToCSV))
        Generator.WriteLine(""" CssClass=""LongButtonStyle"" Text=""Export Results"" ToolTip=""Export these results to a text file""></asp:button>")
        ' Plain HTML button with runat="server"; its onclick returns the value of
        ' ToggleSearchCriteria, which has to exist in client script available to the page.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<input type=""button"" title=""Show/hide criteria"" onclick=""return ToggleSearchCriteria();"" id=""cmdShowHide"" runat=""server"" class=""ButtonStyle"" NAME=""cmdShowHide"">")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("<br/>")
        ' Separate labels for grid errors and for successful updates, styled ErrorMessage and
        ' SuccessMessage.
        Generator.WriteLine("<asp:label id=""lblGridErrorMessage"" runat=""server"" CssClass=""ErrorMessage""></asp:label>")
        Generator.WriteLine("<asp:label id=""lblGridUpdateMessage"" runat=""server"" CssClass=""SuccessMessage""></asp:label>")
        Generator.WriteLine("<br/>")
        Generator.WriteLine("<asp:Label CssClass=""GridInfo"" id=""lblSortText"" runat=""server"" visible=""true"">Clicking on a column heading sorts the table on that column.</asp:Label>")
        Generator.WriteLine("<br/>")

        ' Try to get a primary key for the grid
        Dim KeyField As String = ""
        ' Only the first primary-key column becomes the grid key, so for a composite key the
        ' others are not used here. With no primary key, KeyField stays empty and DataKeyField is
        ' written with an empty value.
        If Generator.Table.PKColumns.Count <> 0 Then
            KeyField = Generator.Table.PKColumns(0).PascalCaseName
        End If

        ' A server-side div that server code can reach by the id GridContainer; it holds the page
        ' sizer and the grid.
        Generator.WriteLine("<div id=""GridContainer"" runat=""server"">")
        Generator.WriteLine("<include:gridpagesizer id=""GridPageSizer1"" runat=""server""></include:gridpagesizer>")
        ' DataGrid with paging and sorting on and AutoGenerateColumns off, so every column comes
        ' from the template columns written below; the grid's id is grid.
        Generator.WriteLine("<asp:datagrid id=grid runat=""server""")
        Generator.WriteLine(vbTab & "AllowPaging=""true"" ")
        Generator.WriteLine(vbTab & "AutoGenerateColumns=""false"" ")
        Generator.WriteLine(vbTab & "PagerStyle-Mode=""NumericPages""  ")
        Generator.WriteLine(vbTab & "cellspacing=""0"" ")
        Generator.WriteLine(vbTab & "cellpadding=""2""")
        Generator.WriteLine(vbTab & "AllowSorting=""true"" ")
        Generator.WriteLine(vbTab & "BorderColor=""silver"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
        Generator.WriteLine(vbTab & "Width=""100%"" GridLines=""Horizontal"" CssClass=""GridStyle""")
        Generator.Write(vbTab & "DataKeyField=""")
        Generator.Write(KeyField)
        Generator.WriteLine(""">" & vbTab)
        Generator.WriteLine(vbTab & "<HeaderStyle CssClass=""GridHeaderStyle""></HeaderStyle>")
        Generator.WriteLine(vbTab & "<Footerstyle CssClass=""GridFooterStyle""></Footerstyle>")
        Generator.WriteLine(vbTab & "<PagerStyle  CssClass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
        Generator.WriteLine(vbTab & "<ItemStyle CssClass=""GridItemStyle""></ItemStyle>")
        Generator.WriteLine(vbTab & "<AlternatingItemStyle CssClass=""GridAlternatingItemStyle""></AlternatingItemStyle>")
        Generator.WriteLine(vbTab & "<Columns>")
        ' The command column (Add in the header, Edit plus View or Delete per row, Update and
        ' Cancel while editing) is written only when there is a primary key, the same condition
        ' under which DataKeyField is non-empty.
        If Generator.Table.PKColumns.Count <> 0 Then
            Generator.WriteLine(vbTab & vbTab & "<asp:templatecolumn ItemStyle-Wrap=""False"">")
            Generator.WriteLine(vbTab & vbTab & vbTab & "<headertemplate>")
            ' DataGrid raises its EditCommand, UpdateCommand, CancelCommand and DeleteCommand
            ' events for the CommandName values Edit, Update, Cancel and Delete. Other names such
            ' as Add and View arrive only through ItemCommand.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Add a new record"" Text=""Add"" id=""gridAddButton"" CommandName=""Add"" CausesValidation=""false"" />")
            Generator.WriteLine(vbTab & vbTab & vbTab & "</headertemplate>")
            Generator.WriteLine(vbTab & vbTab & vbTab & "<itemtemplate>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" Tooltip=""Edit this record"" Text=""Edit"" id=""gridEditButton"" CommandName=""Edit"" CausesValidation=""false"" />")
            ' FrameworkUIPresentation replaces the Delete button with a View link and also adds
            ' the hNavTo hidden field at the end of the page.
            If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
                ' The CommandArgument binding joins every primary-key value, URL-encoded, with a
                ' '&' after each one. For key columns OrderId and LineNo the expression is
                ' EncodeUrl(OrderId value) + '&' + EncodeUrl(LineNo value) + '&' + "", so the
                ' argument ends with a separator. The raw ColumnName is used here, not the
                ' language-escaped name.
                Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:LinkButton runat=""server"" CommandName=""View"" CommandArgument=<%# ")
                For Each conColumn As ADOColumn In Generator.Table.PKColumns
                    Generator.Write("Cyralor.Framework.StringHandling.EncodeUrl(DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(conColumn.ColumnName)
                    Generator.Write(""").ToString()) + '&' + ")
                Next
                Generator.WriteLine(" """" %>>View</asp:LinkButton>")
            Else
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" id=""gridDeleteButton"" Text=""Delete"" CommandName=""Delete"" CausesValidation=""false"" />")
            End If
            Generator.WriteLine(vbTab & vbTab & vbTab & "</ItemTemplate>" & vbTab & vbTab & vbTab)
            ' Edit template of the command column: Update runs validation and Cancel does not, so
            ' a rejected edit can still be abandoned.
            Generator.WriteLine(vbTab & vbTab & vbTab & "<edititemtemplate>")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<asp:imagebutton runat=""server"" id=""gridUpdateButton"" Text=""Update"" CommandName=""Update"" />")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "&nbsp;<asp:imagebutton runat=""server"" id=""gridCancelButton"" Text=""Cancel"" CommandName=""Cancel"" CausesValidation=""false"" />")
            Generator.WriteLine(vbTab & vbTab & vbTab & "</EditItemTemplate>")
            Generator.WriteLine(vbTab & vbTab & "</asp:TemplateColumn>")
        End If
        Generator.WriteLine(vbTab)

        ' Second column pass: one TemplateColumn per displayed column, each with a display item
        ' template and an edit template.
        For Each Column As ADOColumn In Generator.Table.Columns

            ' SortExpression uses the XML-escaped raw column name, while data binding uses the
            ' language-escaped name chosen below.
            Dim sColumnName As String = Generator.EscapedXML(Column.ColumnName)
            Dim sDisplayType As String = Column.FindCustomParam("ColumnDisplayType")
            Dim ControlType As String = Generator.GetXMLElement(sDisplayType, "ControlType")
            ' Save off the description
            Dim ColumnDescription As String = Generator.EscapedXML(Column.FindCustomParamWithDefault("Description", Column.ColumnName))
            Dim DateControl As String = Generator.GetXMLElement(sDisplayType, "DateControl")

            ' ListGrid defaults to True, so columns appear in the grid unless they opt out;
            ' UseDBMetaData overrides any opt-out.
            Dim bShouldDisplay As Boolean = Column.FindCustomParamBooleanWithDefault("ListGrid", True)
            ' Specify the ColumnName for the page language
            Dim LanguageColumnName As String = ""
            ' PageSuffix is compared case-insensitively: "vb" and "cs" pick the VB or C# escaped
            ' column name for DataBinder.Eval. Any other suffix leaves LanguageColumnName empty,
            ' and that is what gets written into the bindings.
            If Generator.Parameters("PageSuffix").ToUpper() = "VB" Then
                LanguageColumnName = Column.ColumnNameEscapedVB
            ElseIf Generator.Parameters("PageSuffix").ToUpper() = "CS" Then
                LanguageColumnName = Column.ColumnNameEscapedCS
            End If

            If UseDBMetaData Then bShouldDisplay = True
            If bShouldDisplay = True And Column.DefaultControlType <> "none" Then
                If bShouldDisplay = False And Column.AllowDBNull = False Then
                    bShouldDisplay = True
                End If
            End If

            If bShouldDisplay Then
                ' The visible attribute is written from bShouldDisplay, which is always True
                ' inside this block, so every column written here starts visible.
                Generator.Write(vbTab & vbTab & "<asp:TemplateColumn HeaderText=""")
                Generator.Write(ColumnDescription)
                Generator.Write(""" SortExpression=""")
                Generator.Write(sColumnName)
                Generator.Write(""" visible=""")
                Generator.Write(bShouldDisplay.ToString())
                Generator.WriteLine(""">")
                ' DatePicker columns get a no-wrap item style so the formatted date stays on one
                ' line.
                If Column.DefaultControlType = "DatePicker" Then
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<itemstyle Wrap=""False""></itemstyle>")
                End If
                Generator.WriteLine(vbTab & vbTab & "  <itemtemplate>")
                If Column.DefaultControlType = "DatePicker" Then
                    ' TimePicker columns are shown as 24-hour HH:mm. Other date columns use
                    ' Settings.DateFormat, concatenated into the format string when the page
                    ' binds; for example, a DateFormat of dd/MM/yyyy yields "{0:dd/MM/yyyy}".
                    If DateControl = "TimePicker" Then
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblR")
                        Generator.Write(Column.PascalCaseName)
                        Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                        Generator.Write(LanguageColumnName)
                        Generator.WriteLine(""", ""{0:HH:mm}"") %>' />" & vbTab & vbTab & " ")
                    Else
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblR")
                        Generator.Write(Column.PascalCaseName)
                        Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                        Generator.Write(LanguageColumnName)
                        Generator.WriteLine(""", ""{0:"" + Settings.DateFormat + ""}"") %>' />" & vbTab & vbTab & " ")
                    End If
                ElseIf Column.DefaultControlType = "checkbox" Or ControlType = "CheckBox" Then
                    ' A column counts as a checkbox if its DefaultControlType is checkbox or its
                    ' ControlType is CheckBox. The display checkbox is disabled, and Checked is
                    ' bound through TypeConversion.ConvertToBoolean with "1" as the second
                    ' argument.
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:checkbox id=""chkR")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" enabled=""false"" runat=""server"" Checked='<%# (TypeConversion.ConvertToBoolean(DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(LanguageColumnName)
                    Generator.WriteLine("""), ""1"")) %>' />")
                Else
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:label id=""lblR")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(LanguageColumnName)
                    Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
                End If
                ' Primary-key columns also carry a hidden Literal (litR) bound to the same value,
                ' next to the visible display control.
                If Column.IsPrimaryKeyColumn Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Literal id=""litR")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" visible=""false"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(LanguageColumnName)
                    Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
                End If
                Generator.WriteLine(vbTab & vbTab & vbTab & "</itemtemplate>")
                Generator.WriteLine(vbTab & vbTab & vbTab & "<EditItemTemplate>")
                ' In edit mode a primary-key column never gets a text box. It keeps a hidden
                ' Literal bound to the unescaped ColumnName, plus a dropdown if its ControlType is
                ' DropDown, or a read-only label if it is the grid's KeyField. Other columns of a
                ' composite key get only the hidden literal, so they show nothing while editing.
                If Column.IsPrimaryKeyColumn Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Literal id=""litE")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" visible=""false"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(Column.ColumnName)
                    Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
                    If ControlType = "DropDown" Then
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:DropDownList id=""cbo")
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine(""" CssClass=""GridTextBoxStyle"" runat=""server""></asp:DropDownList>" & vbTab & vbTab & vbTab & vbTab)
                    ElseIf Column.PascalCaseName = KeyField Then
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblE")
                        Generator.Write(Column.PascalCaseName)
                        Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                        Generator.Write(LanguageColumnName)
                        Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
                    End If
                ElseIf ControlType = "DropDown" Then
                    ' The remaining branches apply only to non-key columns, in priority order:
                    ' DropDown, checkbox, ListBox, a read-only label for DefaultControlType
                    ' "none", and otherwise an editable input with validators. The id cbo plus
                    ' PascalCaseName is also used by the criteria dropdown; the two do not collide
                    ' because each DataGridItem is its own naming container.
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:DropDownList id=""cbo")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" CssClass=""GridTextBoxStyle"" runat=""server""></asp:DropDownList>")
                ElseIf Column.DefaultControlType = "checkbox" Or ControlType = "CheckBox" Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:checkbox id=""chkE")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" runat=""server"" Checked='<%# (TypeConversion.ConvertToBoolean(DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(LanguageColumnName)
                    Generator.WriteLine("""), ""1"")) %>' />")
                ElseIf ControlType = "ListBox" Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:ListBox id=""lst")
                    Generator.Write(Column.PascalCaseName)
                    Generator.WriteLine(""" runat=""server""></asp:ListBox>")
                ElseIf Column.DefaultControlType = "none" Then
                    ' DefaultControlType "none" makes the column read-only in edit mode, showing
                    ' the bound value as a label.
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblE")
                    Generator.Write(Column.PascalCaseName)
                    Generator.Write(""" CssClass=""GridLabelStyle"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
                    Generator.Write(LanguageColumnName)
                    Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
                Else
                    ' Editable inputs: DatePicker columns get a time picker or a DateBox, and
                    ' everything else gets a text box. The ids differ (tmp, celE, cel), and the
                    ' validators below must target the matching id.
                    If Column.DefaultControlType = "DatePicker" Then
                        If DateControl = "TimePicker" Then
                            Generator.Write(vbTab & vbTab & vbTab & vbTab & "<include:timepicker id=""tmp")
                            Generator.Write(Column.PascalCaseName)
                            Generator.WriteLine(""" runat=""server""></include:timepicker>" & vbTab & vbTab)
                        Else
                            Generator.Write(vbTab & vbTab & vbTab & vbTab & "<Include:DateBox id=""celE")
                            Generator.Write(Column.PascalCaseName)
                            Generator.WriteLine(""" runat=""server"" />")
                        End If
                    Else
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:TextBox id=""cel")
                        Generator.Write(Column.PascalCaseName)
                        Generator.Write(""" CssClass=""GridTextBoxStyle"" runat=""server"" Width=""")
                        ' The width in pixels is DefaultDisplayLength * 5 + 20: a length of 30
                        ' gives 170px, and a length of 0 gives 20px. CInt throws during generation
                        ' if DefaultDisplayLength cannot be converted to an integer.
                        Generator.Write(((CInt(Column.DefaultDisplayLength) * 5) + 20).ToString())
                        Generator.Write("px"" MaxLength=""")
                        Generator.Write(Column.DefaultDisplayLength)
                        Generator.Write(""" Text='<%# DataBinder.Eval(Container.DataItem,""")
                        Generator.Write(LanguageColumnName)
                        Generator.WriteLine(""") %>' />" & vbTab & vbTab & vbTab & vbTab)
                    End If
                    ' ControlToValidate must stay equal to the control id written above: "tmp" +
                    ' PascalCaseName for a TimePicker, "celE" + PascalCaseName for a DateBox,
                    ' otherwise "cel" + PascalCaseName.
                    If Column.AllowDBNull = False Then
                        ' The validator id is always valRFcel plus the name, whatever control it
                        ' targets; only columns that disallow nulls get one.
                        Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:RequiredFieldValidator SetFocusOnError=""true"" id=""valRFcel")
                        Generator.Write(Column.PascalCaseName)
                        Generator.Write(""" runat=""server""  CssClass=""ErrorMessage""" & vbTab & "ErrorMessage=""<br/>Required field""" & vbTab & "Display=""Dynamic"" controltovalidate=""")
                        Generator.Write(If(Column.DefaultControlType <> "DatePicker", "cel", If(DateControl = "TimePicker", "tmp", "celE")))
                        Generator.Write(Column.PascalCaseName)
                        Generator.WriteLine("""></asp:RequiredFieldValidator>")
                    End If
                    ' Both numeric validators point ControlToValidate at the cel id.
                    If Column.IsNumeric Then
                        If Column.IsDecimal Then
                            Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:RegularExpressionValidator SetFocusOnError=""true"" id=""valREcel")
                            Generator.Write(Column.PascalCaseName)
                            ' \d*\.?\d* allows digits with at most one decimal point, such as
                            ' 12.5, .5 or 12., and rejects a minus sign. A
                            ' RegularExpressionValidator must match the whole value and passes an
                            ' empty box, which is why the RequiredFieldValidator above is
                            ' separate.
                            Generator.Write(""" Display=""Dynamic"" runat=""server"" ErrorMessage=""<br/>Numbers only"" ControlToValidate=""cel")
                            Generator.Write(Column.PascalCaseName)
                            Generator.WriteLine(""" ValidationExpression=""\d*\.?\d*"" CssClass=""ErrorMessage""></asp:RegularExpressionValidator>")
                        Else
                            Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:RegularExpressionValidator SetFocusOnError=""true"" id=""valREcel")
                            Generator.Write(Column.PascalCaseName)
                            Generator.Write(""" Display=""Dynamic"" runat=""server"" ErrorMessage=""<br/>Whole numbers only"" ControlToValidate=""cel")
                            Generator.Write(Column.PascalCaseName)
                            ' The quantifier is built from DefaultDisplayLength: 5 gives \d{1,5},
                            ' so only 1 to 5 digits are allowed, with no sign or separator.
                            Generator.Write(""" ValidationExpression=""\d{1,")
                            Generator.Write(Column.DefaultDisplayLength)
                            Generator.WriteLine("}"" CssClass=""ErrorMessage""></asp:RegularExpressionValidator>")
                        End If
                    End If
                End If
                Generator.WriteLine(vbTab & vbTab & vbTab & "</EditItemTemplate>")
                Generator.WriteLine(vbTab & vbTab & "</asp:TemplateColumn>")
            End If
        Next
        Generator.WriteLine(vbTab & "</Columns>")
        Generator.WriteLine("</asp:datagrid>")
        Generator.WriteLine("</div>")
        ' The hNavTo field is written only with FrameworkUIPresentation, the same switch that
        ' writes the View links.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine("<input type=""hidden"" name=""hNavTo"" id=""hNavTo"" runat=""server"" />")
        End If
        Generator.WriteLine("</asp:Content>")
    End Sub

    ''' <summary>
    ''' Cascade Items handling code. 
    ''' Borrowed from SampleApp2Templates
    ''' </summary>
    Public Class CascadeItems
        ''' <summary>
        ''' One CascadeItem per dependent column found by the constructor, in column order; only the
        ''' constructor adds to it.
        ''' </summary>
        Private CascadeItemsArray As ArrayList

        ''' <summary>
        ''' Scans every column once. A column yields an item only when its ControlType is DropDown,
        ''' or Popup with FixedList not exactly "True", and it names a CascadeColumn. Each item
        ''' records the named column as the source, this column as the target, and a C# snippet that
        ''' reloads this column's dropdown.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)
            CascadeItemsArray = New ArrayList()
            For Each objColumn As ADOColumn In objTable.Columns
                Dim FormFieldColumnName As String = objColumn.ColumnName

                ' A column without ColumnDisplayType is read as an empty string rather than
                ' failing.
                Dim sColumnDisplayType As String = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
                
                Dim ControlType As String = Generator.GetXMLElement(sColumnDisplayType, "ControlType")
                Dim LookupConnectionDefault As String = Generator.GetXMLElement(sColumnDisplayType, "LookupConnectionDefault")
                Dim LookupTableName As String = Generator.GetXMLElement(sColumnDisplayType, "LookupTable")
                Dim LookupColumnName As String = Generator.GetXMLElement(sColumnDisplayType, "LookupColumn")
                Dim LookupValue As String = Generator.GetXMLElement(sColumnDisplayType, "LookupValue")
                Dim LookupValue2 As String = Generator.GetXMLElement(sColumnDisplayType, "LookupValue2")
                ' Two value columns are joined with a comma: LookupValue "Code" and LookupValue2
                ' "Name" give "Code,Name"; with no LookupValue2, the first value stays alone.
                If Not LookupValue2 = "" Then
                    LookupValue = LookupValue & "," & LookupValue2
                End If

                Dim ParameterColumn As String = Generator.GetXMLElement(sColumnDisplayType, "ParameterColumn")
                Dim ParameterCondition As String = Generator.GetXMLElement(sColumnDisplayType, "ParameterCondition")

                ' Possible that the value is hard coded
                Dim FixedListInd As String = Generator.GetXMLElement(sColumnDisplayType, "FixedList")
                Dim FixedListItems As String = Generator.GetXMLElement(sColumnDisplayType, "FixedListItems")

                Dim CascadeColumnName As String = Generator.GetXMLElement(sColumnDisplayType, "CascadeColumn")
                Dim CascadeColumnNameFormField As String = objColumn.ColumnName
                Dim HasParameter As Boolean = False

                ' Generate code to load a drop down list with a default selection
                Dim CascadeColumnCode As String = "" & vbCrLf
                ' The snippet starts with a newline and opens a brace block. Inside it, the value
                ' selected in this column's own cbo dropdown is read into ColumnValue, which stays
                ' empty when there is no selection or the selected value is empty. The closing
                ' brace is appended once the PopulateDropDown call is complete.
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "// Cascade the changes to the cbo" & objColumn.PascalCaseName & " ComboBox" & vbCrLf
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "{" & vbCrLf
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "string ColumnValue = """";" & vbCrLf
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "if (cbo" & objColumn.PascalCaseName & ".SelectedItem != null && cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)" & vbCrLf
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "{" & vbCrLf
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & vbTab & "ColumnValue = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString();" & vbCrLf
                CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "}" & vbCrLf

                ' Get the parameter
                Dim Parameter As String = ""
                ' DropDown columns, and Popup columns whose FixedList is not exactly "True", get an
                ' item only when a CascadeColumn is named.
                If (ControlType = "DropDown" Or (ControlType = "Popup" And FixedListInd <> "True")) And CascadeColumnName <> "" Then
                    ' Argument order in the generated call: the connection-string key
                    ' (LookupConnectionDefault plus "ConnectionString"), this dropdown's Items,
                    ' LookupTable, LookupValue, LookupColumn and the current selection. The filter
                    ' expression, the null flag and the blank-item text are appended below.
                    CascadeColumnCode = CascadeColumnCode & vbTab & vbTab & vbTab & "UISupport.PopulateDropDown(""" & LookupConnectionDefault & "ConnectionString"", cbo" & objColumn.PascalCaseName & ".Items,""" & LookupTableName & """,""" & LookupValue & """,""" & LookupColumnName & """,ColumnValue,"
                    ' An optional fixed filter comes first and is joined with And: ParameterColumn
                    ' "Active" and ParameterCondition "= 1" give "Active = 1 And ".
                    If Not ParameterColumn = "" Then
                        Parameter = Parameter & ParameterColumn & " " & ParameterCondition & " And "
                    End If
                    Parameter = Parameter & CascadeColumnName & " = "
                    ' Quoting follows IsNumeric of the CascadeColumn when it is in this table,
                    ' else of this dependent column.
                    Dim objValueColumn As ADOColumn = objColumn
                    ' objValueColumn starts as this column and switches to any column whose name
                    ' matches CascadeColumn case-insensitively. If several match, the last one
                    ' wins; if none match, this dependent column's type decides the quoting.
                    For Each objCandidate As ADOColumn In objTable.Columns
                        If objCandidate.ColumnName.ToUpper = CascadeColumnName.ToUpper Then objValueColumn = objCandidate
                    Next
                    ' Builds a C# string expression for the filter. Numeric, with CascadeColumn
                    ' RegionId: "RegionId = " +
                    ' decimal.Parse(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture),
                    ' which throws at run time for a non-number. Text: "RegionId = '" +
                    ' CascadeColumnValue.Replace("'", "''") + "'", which doubles single quotes
                    ' inside the literal. CascadeColumnValue is not declared in the snippet and
                    ' has to be in scope wherever the snippet is inserted.
                    If Not objValueColumn.IsNumeric Then Parameter = Parameter & "'"
                    Parameter = """" & Parameter & """"
                    If objValueColumn.IsNumeric Then
                        Parameter = Parameter & " + decimal.Parse(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        Parameter = Parameter & " + CascadeColumnValue.Replace(""'"", ""''"") + " & """'"""
                    End If
                    CascadeColumnCode = CascadeColumnCode & Parameter
                    If objColumn.AllowDBNull Then
                        CascadeColumnCode = CascadeColumnCode & ",true,""<none>"");"
                    Else
                        CascadeColumnCode = CascadeColumnCode & ",false,"""");"
                    End If
                    ' Closes the brace block opened at the start of the snippet; the item links
                    ' CascadeColumn as the source to this column as the target.
                    CascadeColumnCode = CascadeColumnCode & vbCrLf & vbTab & vbTab & vbTab & "}"
                    CascadeItemsArray.Add(New CascadeItem(CascadeColumnName, FormFieldColumnName, CascadeColumnCode))

                End If

            Next
        End Sub

        ''' <summary>
        ''' Case-insensitive search over all items for a source column. It runs to the end of the
        ''' list rather than stopping at the first match, and returns False for an empty list.
        ''' GenerateCode uses it to add AutoPostBack to source dropdowns.
        ''' </summary>
        Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean
            Dim foundOne As Boolean = False
            For Each Cascade As CascadeItem In CascadeItemsArray
                If Cascade.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then foundOne = True
            Next
            Return foundOne
        End Function

        ''' <summary>
        ''' The same test on the target side: True when the given column is the dependent of some
        ''' item.
        ''' </summary>
        Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean
            Dim foundOne As Boolean = False
            For Each Cascade As CascadeItem In CascadeItemsArray
                If Cascade.CascadeToColumn.ToUpper = ColumnName.ToUpper Then foundOne = True
            Next
            Return foundOne
        End Function

        ''' <summary>
        ''' Concatenates the snippets of every item whose source matches, in the order the items
        ''' were added, which is column order; returns an empty string when none match. Each snippet
        ''' sits in its own brace block, so several can share one method body without their
        ''' ColumnValue declarations clashing.
        ''' </summary>
        Public Function CascadeWireUpCode(ByVal ColumnName As String) As String
            Dim ret As String = ""
            For Each Cascade As CascadeItem In CascadeItemsArray
                If Cascade.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    ret = ret & Cascade.CascadeCode
                End If
            Next
            Return ret
        End Function

    End Class 'class CascadeItems



    ''' <summary>
    ''' Plain record of one cascade: the column whose change triggers it, the dependent column, and
    ''' the generated snippet. The fields are public and default to empty strings.
    ''' </summary>
    Public Class CascadeItem
        Public CascadeFromColumn As String = ""
        Public CascadeToColumn As String = ""
        Public CascadeCode As String = ""

        ''' <summary>
        ''' Stores the three values as given, with no checks, so any of them may be empty.
        ''' </summary>
        Public Sub New(ByVal FromColumn As String, ByVal ToColumn As String, ByVal Code As String)
            CascadeFromColumn = FromColumn
            CascadeToColumn = ToColumn
            CascadeCode = Code
        End Sub

    End Class


End Class 'class Template
