' Generates C# source text that copies values from web form controls into the properties of an
' object named obj, one column at a time. DisplayTypePrefix turns a display type into a short
' control-name prefix. DisplayTypeName joins that prefix to the column's PascalCaseName to form
' the control identifier. ExtractControlValuesCS uses these names to emit statements, choosing a
' branch first by EditSelectString and then by ColumnDisplayType. Every emitted line is indented
' four tabs or more and ends with Environment.NewLine, so the result can be spliced into a larger
' generated method.
Partial Public Class Template

    Partial Public Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
        ''' <summary>
        ''' Maps a display type to its prefix by exact, case-sensitive string comparison, so
        ''' "dropdownlist" matches nothing. Any unmatched type returns the empty string the variable
        ''' starts with. For example, "DropDownList" gives "cbo" and "LookupBox" gives "lkb".
        ''' </summary>
        Public Function DisplayTypePrefix(ByVal SelectedColumnDisplayType As String) As String
            Dim ControlName As String = ""
            If SelectedColumnDisplayType = "ImageField" Then
                ControlName = "cif"
            ElseIf SelectedColumnDisplayType = "Label" Then
                ControlName = "lbl"
            ElseIf SelectedColumnDisplayType = "BinaryField" Then
                ' BinaryField has an empty prefix, so DisplayTypeName returns just the bare
                ' PascalCaseName for it.
                ControlName = ""
            ElseIf SelectedColumnDisplayType = "MonthCalendar" Then
                ControlName = "cal"
            ElseIf SelectedColumnDisplayType = "DateTimePicker" Then
                ControlName = "dtb"
            ElseIf SelectedColumnDisplayType = "TimePicker" Then
                ControlName = "tmp"
            ElseIf SelectedColumnDisplayType = "DropDownList" Then
                ControlName = "cbo"
            ElseIf SelectedColumnDisplayType = "LookupBox" Then
                ControlName = "lkb"
            ElseIf SelectedColumnDisplayType = "TreePopupBox" Then
                ControlName = "tpb"
            ElseIf SelectedColumnDisplayType = "CheckBox" Then
                ControlName = "chk"
            ElseIf SelectedColumnDisplayType = "ListBox" Then
                ControlName = "lst"
            ElseIf SelectedColumnDisplayType = "RadioButton" Then
                ControlName = "opt"
            ElseIf SelectedColumnDisplayType = "Rating" Then
                ControlName = "rat"
            ElseIf SelectedColumnDisplayType = "MLTextBox" Then
                ' MLTextBox and TextBox share "txt", so a column produces the same control
                ' identifier under either type.
                ControlName = "txt"
            ElseIf SelectedColumnDisplayType = "TextBox" Then
                ControlName = "txt"
            ElseIf SelectedColumnDisplayType = "HeaderLabel" Then
                ' HeaderLabel through RangeValidator, plus the two builder types, have no case in
                ' ExtractControlValuesCS below; they only supply prefixes when DisplayTypeName is
                ' called with those names.
                ControlName = "lblLabel"
            ElseIf SelectedColumnDisplayType = "RequiredField" Then
                ControlName = "Mandatory"
            ElseIf SelectedColumnDisplayType = "RequiredFieldValidator" Then
                ControlName = "valRF"
            ElseIf SelectedColumnDisplayType = "RegExValidator" Then
                ControlName = "valRE"
            ElseIf SelectedColumnDisplayType = "RangeValidator" Then
                ControlName = "valRG"
            ElseIf SelectedColumnDisplayType = "DropDownBuilder" Then
                ControlName = "ddb"
            ElseIf SelectedColumnDisplayType = "ListBoxBuilder" Then
                ControlName = "lbd"
            End If
            ' Returns an empty string for unknown types rather than raising an error, so a
            ' misspelled type silently yields a prefix-less identifier.
            Return ControlName
        End Function

        ''' <summary>
        ''' Builds the control identifier. For example, PascalCaseName "OrderDate" with
        ''' "DateTimePicker" gives "dtbOrderDate". Callers may pass a fixed type such as "Label" or
        ''' "CheckBox" instead of ColumnDisplayType to refer to a companion control of the same
        ''' column.
        ''' </summary>
        Public Function DisplayTypeName(ByVal SelectedColumnDisplayType As String) As String
            Return DisplayTypePrefix(SelectedColumnDisplayType) & Me.PascalCaseName
        End Function
        ''' <summary>
        ''' Accumulates C# statements in str and returns them. The result is an empty string for
        ''' hidden columns and for display types that emit nothing, so callers can concatenate the
        ''' output unconditionally.
        ''' </summary>
        Public Function ExtractControlValuesCS() As String
            Dim str As String
            str = ""
            ' Case-sensitive check: only the exact text "HIDDEN" suppresses output.
            If Me.EditSelectString = "HIDDEN" Then
                'We will not extract anything unless the caller changes the Editing Style of the column

            ElseIf Me.EditSelectString = "DISPLAY ONLY" Then
                ' Display-only columns are read back from the lbl-prefixed label, whatever their
                ' real display type. List-style types read the label's CurrentValue attribute
                ' instead of its Text. Neither branch wraps the value in FieldConvertToFunction,
                ' so the property receives the string unchanged.
                If Me.ColumnDisplayType = "DropDownList" Or Me.ColumnDisplayType = "LookupBox" Or Me.ColumnDisplayType = "TreePopupBox" Then
                    str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName("Label") & ".Attributes[""CurrentValue""].ToString();" & System.Environment.NewLine
                Else
                    'Some labels don't need value extractions, but it really doesn't matter because if they were shown as 
                    '"DISPLAY ONLY", no updates will likely be run on their values.
                    str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName("Label") & ".Text;" & System.Environment.NewLine
                End If
            Else
                ' Any EditSelectString other than the two above counts as editable. Types without
                ' a Case, and ImageField, BinaryField and RadioButton, add nothing to str.
                Select Case Me.ColumnDisplayType
                    Case "ImageField"
                        'Not supported
                    Case "BinaryField"
                        'Not supported
                    Case "MonthCalendar" 'Does not support time
                        ' The calendar value is only taken when a companion checkbox, named with
                        ' the CheckBox prefix (for example chkOrderDate), is checked. The inner
                        ' test skips DateTime.MinValue, which treats that value as "no selection".
                        ' The date is then stored as a string formatted with Settings.DateFormat.
                        str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName("CheckBox") & ".Checked)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedDate != DateTime.MinValue)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedDate.ToString(Settings.DateFormat);" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                    Case "DateTimePicker"
                        ' Exact match on "DateTime" (the non-nullable form). The emitted code
                        ' assigns SelectedDate only when IsValidDate holds; otherwise it calls
                        ' InvalidateControl on the picker and leaves the property untouched.
                        If Me.CLRNullableVariableType = "DateTime" Then
                            'This implies that the column does not allow nulls
                            str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IsValidDate)" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedDate;" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "else" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".InvalidateControl();" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                        ElseIf Me.CLRNullableVariableType = "DateTime?" Then
                            'This implies that the column allows nulls
                            str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text.Length == 0 || " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IsValidDate)" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            ' This block is reached when the text is empty or the date is valid.
                            ' The || short-circuits, so empty text never consults IsValidDate, and
                            ' SelectedNullableDate is assigned in both cases.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedNullableDate;" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "else" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".InvalidateControl();" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                        Else
                            ' Fallback for any other CLR type, such as a string-typed column.
                            ' Empty text skips the assignment entirely. Non-empty text is
                            ' normalised by parsing and reformatting, so the stored value follows
                            ' Settings.DateFormat.
                            str = str & vbTab & vbTab & vbTab & vbTab & "try" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text.Length != 0)" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            'Will parse valid date but the parsing will fail and go into the Catch block if the date is invalid
                            'This will change the date format to the setting chosen by the user.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = DateTime.Parse(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text).ToString(Settings.DateFormat);" & System.Environment.NewLine
                            ' Assigns the already reformatted text. This must come after the Parse
                            ' line, because if Parse throws, the assignment never runs.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text;" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            ' Compares the full runtime type name, so only an exact
                            ' System.FormatException invalidates the control. The emitted catch
                            ' block takes no action for any other exception.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "if (ex.GetType().ToString() == ""System.FormatException"")" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            ' Uses the page-level Validation.InvalidateControl on the picker's
                            ' TextControl, unlike the two branches above, which call the picker's
                            ' own InvalidateControl.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Validation.InvalidateControl(Page, " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".TextControl);" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                        End If
                    Case "TimePicker"
                        ' Null and empty checks come first, joined by && so Length is never read
                        ' on a null SelectedTime. Only a non-empty time is passed through the
                        ' conversion function.
                        str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedTime != null && " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedTime.Length != 0)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        ' FieldConvertToFunction is inserted as a bare call name. If it is empty,
                        ' the output becomes a plain parenthesised expression such as
                        ' "(tmpStart.SelectedTime)", which is still valid C#.
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedTime);" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                    Case "DropDownList"
                        'DropDownList may be populated by SQL statements from users so the keys or values cannot have non-nullable types for numerals.
                        str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem != null && " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem.Value.ToString().Length != 0)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        ' Converts the selected item's value string. A missing selection or an
                        ' empty value leaves the property unchanged.
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem.Value.ToString());" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                    Case "LookupBox"
                        ' LookupBox and TreePopupBox emit identical code apart from the prefix.
                        ' Both read IDField, guarded by a null check and then a length check.
                        str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IDField != null && " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IDField.ToString().Length != 0)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IDField.ToString());" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                    Case "TreePopupBox"
                        ' Same pattern as LookupBox; the tpb prefix is the only difference in the
                        ' emitted text.
                        str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IDField != null && " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IDField.ToString().Length != 0)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".IDField.ToString());" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                    Case "CheckBox"
                        ' IndexOf is a case-sensitive substring test, so "bool" and "bool?" take
                        ' this branch, while "Boolean" falls through to the later branches.
                        ' Checked is assigned directly.
                        If Me.CLRNullableVariableType.IndexOf("bool") <> -1 Then
                            'Boolean variables are not nullable
                            str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Checked;" & System.Environment.NewLine
                        ElseIf TrueValue <> "" And FalseValue <> "" Then
                            'The function needs to be converted
                            str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Checked)" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            ' Used only when both TrueValue and FalseValue are non-empty. Each
                            ' value is emitted as a C# string literal passed to the conversion
                            ' function. For example, TrueValue "Y" with function "Conv" gives
                            ' obj.X = Conv("Y");.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & FieldConvertToFunction & "(" & """" & Me.TrueValue & """" & ");" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "else" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                            ' Any unchecked state emits the FalseValue literal, so the property
                            ' always receives one of the two configured values.
                            str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & FieldConvertToFunction & "(" & """" & Me.FalseValue & """" & ");" & System.Environment.NewLine
                            str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                        Else
                            'No function specified or is common language like VB.NET or C# (Boolean). This branch of the if statement is probably
                            'means that the programmer intends to change the programming after it is generated
                            str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Checked.ToString();" & System.Environment.NewLine
                        End If
                    ' Emits the same guarded conversion as DropDownList; only the lst prefix
                    ' differs.
                    Case "ListBox" 'Listbox value is just like the DropDownList
                        str = str & vbTab & vbTab & vbTab & vbTab & "if (" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem != null && " & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem.Value.ToString().Length != 0)" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "{" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem.Value.ToString());" & System.Environment.NewLine
                        str = str & vbTab & vbTab & vbTab & vbTab & "}" & System.Environment.NewLine
                    ' An empty Case: VB Select Case does not fall through, so RadioButton emits
                    ' nothing and does not share the Rating code below.
                    Case "RadioButton"
                    Case "Rating"
                        ' Passes CurrentRating to the conversion function with no null or empty
                        ' guard.
                        str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".CurrentRating);" & System.Environment.NewLine
                    Case "MLTextBox"
                        ' Text-based controls have no emptiness check, so an empty Text is always
                        ' handed to the conversion function.
                        str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text);" & System.Environment.NewLine
                    Case "TextBox"
                        ' Identical to MLTextBox. Since both use the txt prefix, the emitted line
                        ' is the same for either type.
                        str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text);" & System.Environment.NewLine
                    Case "Label"
                        ' An editable column shown as a Label still reads Text through the
                        ' conversion function, unlike the display-only path, which skips
                        ' conversion.
                        str = str & vbTab & vbTab & vbTab & vbTab & "obj." & Me.PascalCaseName & " = " & Me.FieldConvertToFunction & "(" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text);" & System.Environment.NewLine
                End Select
            End If
            ' Returns the accumulated text. It is empty whenever no branch appended anything.
            Return str
        End Function
    End Class
End Class
