' Builds C# source text that copies one column's value from an edit-form control into a property
' of a generated object named obj. ExtractControlValuesCS reads the column's edit mode
' (EditSelectString), its control kind (ColumnDisplayType) and its nullable CLR type name, and
' picks one template for each combination. Every emitted line starts with four tabs and ends with
' Environment.NewLine, so results for several columns can be joined into one method body. Control
' names come from DisplayTypeName, and string-to-type conversions come from
' FieldConvertToFunction.
Imports PelnoBex.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports Generations.CodeGenerator.BaseServices

Partial Public Class Template

Partial Public Class ColumnExtender
    Inherits ADOColumn

#Region "Extract Function"

    ''' <summary>
    ''' Returns the C# assignment block for this column, or an empty string when the column's edit
    ''' mode or control kind needs no extraction code.
    ''' </summary>
    Public Function ExtractControlValuesCS() As String
        ' Stays empty for every early return, so callers get no lines at all rather than an empty
        ' block.
        Dim strValues As String = ""

        ' Hidden columns produce no code, so the generated obj property is never assigned from the
        ' form.
        If EditSelectString = "HIDDEN" Then
            Return strValues
        End If

        ' Display-only columns are always read from a Label, whatever the control kind, and the
        ' value is assigned as it is, with no FieldConvertToFunction wrapping.
        If EditSelectString = "DISPLAY ONLY" Then
            ' For list-like controls the Label's CurrentValue attribute carries the stored value,
            ' not the shown text. For example, a DropDownList column with PascalCaseName StatusId
            ' yields "obj.StatusId = <label>.Attributes["CurrentValue"].ToString();".
            If ColumnDisplayType = "DropDownList" Or ColumnDisplayType = "LookupBox" Or ColumnDisplayType = "TreePopupBox" Then
                strValues &= vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName("Label") & ".Attributes[""CurrentValue""].ToString();" & Environment.NewLine
            Else
                strValues &= vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName("Label") & ".Text;" & Environment.NewLine
            End If

            Return strValues
        End If

        ' Reached for any edit mode other than HIDDEN and DISPLAY ONLY. Control kinds not matched
        ' by any Case fall through and return the empty string.
        Select Case ColumnDisplayType
            Case "ImageField", "BinaryField"
                Return strValues
            ' The emitted code assigns the date only when the companion CheckBox is ticked and a
            ' date other than DateTime.MinValue is selected. The date is stored as a string
            ' formatted with Settings.DateFormat.
            Case "MonthCalendar"
                strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName("CheckBox") & ".Checked)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".SelectedDate != DateTime.MinValue)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".SelectedDate.ToString(Settings.DateFormat);" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            Case "DateTimePicker"
                ' The type name is matched exactly. "DateTime" requires a valid date, "DateTime?"
                ' also accepts empty text, and any other type stores the date as text.
                If CLRNullableVariableType = "DateTime" Then
                    ' For a non-nullable DateTime an invalid entry leaves the property unassigned
                    ' and marks the picker invalid instead.
                    strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".IsValidDate)" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".SelectedDate;" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".InvalidateControl();" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                ElseIf CLRNullableVariableType = "DateTime?" Then
                    ' Empty text counts as acceptable here, so SelectedNullableDate is assigned
                    ' and the property can be cleared.
                    strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".Text.Length == 0 || " & DisplayTypeName(ColumnDisplayType) & ".IsValidDate)" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".SelectedNullableDate;" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".InvalidateControl();" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                Else
                    ' The emitted code re-parses the text and writes it back in
                    ' Settings.DateFormat, so the control and the property both hold the
                    ' normalised string. Empty text skips assignment entirely.
                    strValues &= vbTab & vbTab & vbTab & vbTab & "try" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".Text.Length != 0)" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Text = DateTime.Parse(" & DisplayTypeName(ColumnDisplayType) & ".Text).ToString(Settings.DateFormat);" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    ' The emitted test compares the exception's full type name as a string, so
                    ' only an exact System.FormatException marks the text control invalid. Any
                    ' other exception is caught without further action.
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "if (ex.GetType().ToString() == ""System.FormatException"")" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Validation.InvalidateControl(Page, " & DisplayTypeName(ColumnDisplayType) & ".TextControl);" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                End If

            Case "TimePicker"
                ' The property is assigned only when a non-null, non-empty time is selected;
                ' otherwise it keeps its prior value.
                strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".SelectedTime != null && " & DisplayTypeName(ColumnDisplayType) & ".SelectedTime.Length != 0)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".SelectedTime);" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            Case "DropDownList"
                ' An item whose value is empty is treated like no selection and leaves the
                ' property unassigned. ListBox below emits the identical template.
                strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem != null && " & DisplayTypeName(ColumnDisplayType) & ".SelectedItem.Value.ToString().Length != 0)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem.Value.ToString());" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            Case "LookupBox"
                ' LookupBox and TreePopupBox share this template, reading the key from IDField
                ' rather than the displayed text.
                strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".IDField != null && " & DisplayTypeName(ColumnDisplayType) & ".IDField.ToString().Length != 0)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".IDField.ToString());" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            Case "TreePopupBox"
                strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".IDField != null && " & DisplayTypeName(ColumnDisplayType) & ".IDField.ToString().Length != 0)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".IDField.ToString());" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            Case "CheckBox"
                ' IndexOf("bool") matches both "bool" and "bool?", so those types take Checked
                ' directly without conversion.
                If CLRNullableVariableType.IndexOf("bool") <> -1 Then
                    strValues &= vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Checked;" & Environment.NewLine
                ElseIf TrueValue <> "" And FalseValue <> "" Then
                    strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".Checked)" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(""" & TrueValue & """);" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(""" & FalseValue & """);" & Environment.NewLine
                    strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                Else
                    ' Without a bool type or both mapping values, the checked state is stored as
                    ' the text "True" or "False".
                    strValues &= vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Checked.ToString();" & Environment.NewLine
                End If
            Case "ListBox"
                strValues &= vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem != null && " & DisplayTypeName(ColumnDisplayType) & ".SelectedItem.Value.ToString().Length != 0)" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem.Value.ToString());" & Environment.NewLine
                strValues &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            ' Radio buttons produce no extraction code.
            Case "RadioButton"
                Return strValues
            Case "Rating"
                ' The rating value is passed through FieldConvertToFunction just like the
                ' text-based controls.
                strValues &= vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".CurrentRating);" & Environment.NewLine
            ' A Label reached in this branch is read through .Text with conversion, unlike the
            ' DISPLAY ONLY path above, which assigns without conversion.
            Case "MLTextBox", "TextBox", "Label"
                strValues &= vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & FieldConvertToFunction & "(" & DisplayTypeName(ColumnDisplayType) & ".Text);" & Environment.NewLine
        End Select

        ' Returns the accumulated block. It is still empty for control kinds that matched no Case.
        Return strValues
    End Function

#End Region

End Class

End Class
