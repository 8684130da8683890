' Generates an HTML help page for one table's search screen. It writes the markup line by line
' through the supplied SchemaGenerator, which also supplies the table and column metadata.
' Table-level custom parameters decide whether the keyword-search and add-new text appear. The
' table description, or the table name if no description is set, is escaped once and reused in the
' title, heading and body. Each column then adds a row describing its input control, chosen from
' its default control type and from elements of its ColumnDisplayType parameter. Fixed rows for
' the Search, Add and Clear buttons and the results grid follow, then the nested tables are
' closed.
Option Explicit On
Option Strict On

Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


''' <summary>An example of how user code can be linked in</summary>
Public Class Template

    ''' <summary>
    ''' The generator is used both to read metadata and to receive every piece of output, so the
    ''' page text comes out in exactly the order of the Write and WriteLine calls here. Separate
    ''' Write calls let an escaped description be inserted in the middle of a line of text.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Both flags default to True when the table has no such custom parameter, so a table with
        ' no settings gets the keyword row and the add-new text and button.
        Dim bAddNew As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("ListAddNew", True)
        Dim bKeyWordSearch As Boolean = Generator.Table.FindCustomParamBooleanWithDefault("ListKeywordSearch", True)
        ' The description goes through EscapedXML before it is placed in markup. The fallback
        ' table name is escaped the same way, because the default is applied before escaping.
        Dim sDescription As String = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))

        Generator.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
        Generator.WriteLine("<html>")
        Generator.WriteLine("<head>")
        Generator.Write("<title>Help for ")
        Generator.Write(sDescription)
        Generator.WriteLine(" search screen</title>")
        Generator.WriteLine("<meta name=""GENERATOR"" content=""Microsoft Visual Studio .NET 7.1"">")
        Generator.WriteLine("<meta name=ProgId content=VisualStudio.HTML>")
        Generator.WriteLine("<meta name=Originator content=""Microsoft Visual Studio .NET 7.1"">")
        Generator.WriteLine("<link href=""help.css"" type=""text/css"" rel=""stylesheet"">")
        Generator.WriteLine("</head>")
        Generator.WriteLine("<body>")
        Generator.Write("<h1>")
        Generator.Write(sDescription)
        Generator.WriteLine(" search screen</h1>")
        Generator.Write("This screen allows searching against the ")
        Generator.Write(sDescription)
        Generator.WriteLine(" table.")
        ' The same ListAddNew flag also gates the Add button row further down, so the intro
        ' sentence and the button description appear or vanish together.
        If bAddNew Then
            Generator.WriteLine("<br/>")
            Generator.Write("It also allows the addition of new records into the ")
            Generator.Write(sDescription)
            Generator.WriteLine(" table via the add button.")
        End If
        Generator.WriteLine("<br/>")
        Generator.WriteLine("<br/>")
        ' An outer single-cell table wraps the inner table of field descriptions. The inner table
        ' is closed first and the outer cell, row and table after it, at the end of the method.
        Generator.WriteLine("<table border=""0"" cellspacing=""0"" cellpadding=""0"">")
        Generator.WriteLine("  <tr>")
        Generator.WriteLine("    <td>")
        Generator.WriteLine("      <h2>Description of fields within this screen</h2>")
        Generator.WriteLine("      <table>")
        'Do must fixed fields (if requested)
        If bKeyWordSearch Then
            ' The keyword search row is written before any column rows, so when enabled it is
            ' always the first entry in the field list.
            Generator.WriteLine("<tr valign=""top"">")
            Generator.WriteLine("" & vbTab & "<td class=""FieldName"">")
            Generator.WriteLine("" & vbTab & "" & vbTab & "Keyword Search:")
            Generator.WriteLine("" & vbTab & "</td>")
            Generator.WriteLine("" & vbTab & "<td class=""FieldDescription"">")
            Generator.WriteLine("" & vbTab & "" & vbTab & "This allows you to perform a keyword search against any field within the associated records.")
            Generator.WriteLine("" & vbTab & "</td>")
            Generator.WriteLine("</tr>")
        End If
        'OK, lets see if we can do it with each column
        For Each col As ADOColumn In Generator.Table.Columns
            ' ListSelect defaults to True, so a column is described unless it explicitly opts out
            ' or its default control type is "none".
            Dim bSummary As Boolean = col.FindCustomParamBooleanWithDefault("ListSelect", True)
            Dim sDescriptionC As String = Generator.EscapedXML(col.FindCustomParamWithDefault("Description", col.ColumnName))
            ' FindCustomParam is read without a default, and the result is parsed by GetXMLElement
            ' for each element the column's settings need.
            Dim sControlDisplayTypeString As String = col.FindCustomParam("ColumnDisplayType")
            ' The ControlType element selects among the non-date branches below. DateControl is
            ' consulted only when the default control type is "DatePicker".
            Dim sControlType As String = Generator.GetXMLElement(sControlDisplayTypeString, "ControlType")
            Dim sLookupTable As String = Generator.GetXMLElement(sControlDisplayTypeString, "LookupTable")
            Dim sLookupColumn As String = Generator.GetXMLElement(sControlDisplayTypeString, "LookupColumn")
            Dim sDateType As String = Generator.GetXMLElement(sControlDisplayTypeString, "DateControl")

            ' For example, a column with no ListSelect parameter and DefaultControlType "text"
            ' passes this test and gets a row. A column with ListSelect set to false is skipped
            ' entirely, with no row at all.
            If (bSummary) And (col.DefaultControlType <> "none") Then
                 Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
                 Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldName"">")
                 Generator.Write("" & vbTab & "" & vbTab & "" & vbTab)
                 Generator.Write(sDescriptionC)
                 Generator.WriteLine(":")
                 Generator.WriteLine("" & vbTab & "" & vbTab & "</td>")
                 Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldDescription"">")
                 'Now, try and determin the control type used
                If col.DefaultControlType = "DatePicker" Then
                    ' Any DateControl value other than Calendar, DatePicker or TimePicker,
                    ' including an empty one, falls to the Else branch. That branch describes a
                    ' plain textbox with the dd/mm/yyyy format.
                    If sDateType = "Calendar" Then
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Use the checkbox to denote that you wish to enter a date using the calendar.")
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "<br/>")
                        Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the calendar to specify the date for the ")
                        Generator.Write(sDescriptionC)
                        Generator.WriteLine(" field.")
                    ElseIf sDateType = "DatePicker" Then
                        Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the textbox or else click the date picker icon to display the calendar in order to specify the date for the ")
                        Generator.Write(sDescriptionC)
                        Generator.WriteLine(" field. ")
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "<br/>")
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "The date must have the following syntax: 'dd/mm/yyyy'.")
                    ElseIf sDateType = "TimePicker" Then
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Use the dropdown boxes to enter the required time.")
                    Else
                        Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the textbox in order to specify the date for the ")
                        Generator.Write(sDescriptionC)
                        Generator.WriteLine(" field. ")
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "<br/>")
                        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "The date must have the following syntax: 'dd/mm/yyyy'.")
                    End If
                ElseIf sControlType = "DropDown" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the dropdown in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf sControlType = "Popup" Then
                    ' The Popup branch writes a tab-only line before its sentence, which the other
                    ' branches do not.
                    Generator.WriteLine("" & vbTab & "" & vbTab)
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Click the lookup icon in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf sControlType = "CheckBox" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the checkbox in order to specify the required choice for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf sControlType = "ListBox" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the listbox in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf sControlType = "RadioButton" Then
                ElseIf sControlType = "TextBox" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the textbox in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf col.DefaultControlType = "checkbox" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the dropdown in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf col.DefaultControlType = "text" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the textbox in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                ElseIf col.DefaultControlType = "textarea" Then
                    Generator.Write("" & vbTab & "" & vbTab & "" & vbTab & "Use the textbox in order to specify the required entry for the ")
                    Generator.Write(sDescriptionC)
                    Generator.WriteLine(" field. " + vbTab + vbTab)
                End If

                ' The cell and row are closed after the branch chain whatever branch ran. A column
                ' with an unmatched control type still yields a complete row, with an empty
                ' description cell.
                Generator.WriteLine("" & vbTab & "" & vbTab & "</td>")
                Generator.WriteLine("" & vbTab & "</tr>")
            End If

        Next

        ' A horizontal rule spanning both columns separates the field descriptions from the button
        ' descriptions.
        Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td colspan=""2""><hr></td>")
        Generator.WriteLine("" & vbTab & "</tr>")

        ' The Search and Clear rows are always written. Only the Add row between them depends on
        ' the ListAddNew flag.
        Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldName"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Search:")
        Generator.WriteLine("" & vbTab & "" & vbTab & "</td>")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldDescription"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Use this button to initiate the search.")
        Generator.WriteLine("" & vbTab & "" & vbTab & "</td>" + vbTab + vbTab)
        Generator.WriteLine("" & vbTab & "</tr>")
        ' When ListAddNew is false, the Clear row follows Search directly, matching the intro that
        ' then omits the add-new sentence.
        If bAddNew Then
            Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
            Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldName"">")
            Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Add:")
            Generator.WriteLine("" & vbTab & "" & vbTab & "</td>")
            Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldDescription"">")
            Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Use this button to add a new record.")
            Generator.WriteLine("" & vbTab & "" & vbTab & "</td>" + vbTab + vbTab)
            Generator.WriteLine("" & vbTab & "</tr>")
        End If
        Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldName"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Clear:")
        Generator.WriteLine("" & vbTab & "" & vbTab & "</td>")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldDescription"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Use this button to clear this search.")
        Generator.WriteLine("" & vbTab & "" & vbTab & "</td>" + vbTab + vbTab)
        Generator.WriteLine("" & vbTab & "</tr>")

        ' A second full-width rule separates the button descriptions from the results grid
        ' description.
        Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td colspan=""2""><hr></td>")
        Generator.WriteLine("" & vbTab & "</tr>")

        ' The results grid row is unconditional and is the last row of the inner table.
        Generator.WriteLine("" & vbTab & "<tr valign=""top"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldName"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Results grid:")
        Generator.WriteLine("" & vbTab & "" & vbTab & "</td>")
        Generator.WriteLine("" & vbTab & "" & vbTab & "<td class=""FieldDescription"">")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "This grid will display the results of your search - if any are returned.")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "<br/>")
        Generator.WriteLine("" & vbTab & "" & vbTab & "" & vbTab & "Use the 'Edit' and 'View' links on each row to edit or view the associated record.")
        Generator.WriteLine("" & vbTab & "" & vbTab & "</td>" + vbTab + vbTab)
        Generator.WriteLine("" & vbTab & "</tr>")
        ' The inner table is closed first, then the outer cell, row and table opened before the
        ' field list, and finally body and html.
        Generator.WriteLine("</table>")
        Generator.WriteLine("    </td>")
        Generator.WriteLine("  </tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("</body>")
        Generator.WriteLine("</html>")
    End Sub
End Class
