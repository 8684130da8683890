' Generates text for one database column of a data-entry user control. RenderApplyMetadataCS
' builds C# statements. At page run time they read the column's metadata (label text, range and
' regex rules, mandatory flag and edit mode) and then show, hide, enable or lock the column's
' input control and its validators. RenderControlCS builds the ASP.NET markup those statements act
' on: a table row with a header label, an optional required marker and encrypted-field icon, one
' input control picked by ColumnDisplayType, and validators. Both methods read the same column
' flags and get control ids from DisplayTypeName. Changing a flag test or an id in one method
' therefore means changing the other, or the generated code will refer to controls the markup
' never declared. The private Render helpers each return one indented markup element for
' RenderControlCS to append.
Partial Public Class Template

    Partial Public Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn

        ''' <summary>
        ''' Returns an empty string when DisplayTypePrefix gives no prefix for the display type.
        ''' Otherwise it returns statements indented four tabs, ending with a switch on the edit
        ''' mode. The generated code assigns RangeLowerValue, RangeUpperValue,
        ''' RangeValidationMessage, RegexPattern, RegexValidationMessage, MandatoryField and
        ''' EditSelect without declaring them. The method they are pasted into must already declare
        ''' these variables, and the page must contain the lblLabel control and the DisplayTypeName
        ''' controls that RenderControlCS emits.
        ''' </summary>
        Public Function RenderApplyMetadataCS() As String
            Dim strPrefix As String
            Dim strOutput As String = ""
            ' The prefix decides whether anything is generated and, further down, which property
            ' locks the control in the "Display Only" case.
            strPrefix = DisplayTypePrefix(ColumnDisplayType)
            If strPrefix <> "" Then
                ' The column name goes through Generator.EscapedCS so it is a valid C# string
                ' literal. The label's current text is passed as the last argument, so the
                ' designed text is the fallback value.
                strOutput &= vbTab & vbTab & vbTab & vbTab & "lblLabel" & PascalCaseName & ".Text = PageMetaData.GetItemAttribute(""EditDescription"", """ & Generator.EscapedCS(ColumnName) & """, lblLabel" & PascalCaseName & ".Text);" & Environment.NewLine
                ' The range values are loaded only when a range validator exists. They are read
                ' again in the "Editable" case, which checks that all three are non-empty.
                If RangeValidatorRequired Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "RangeLowerValue = PageMetaData.GetItemAttributeXML(""RangeBusinessRule"", """ & Generator.EscapedCS(ColumnName) & """, ""LowerValue"");" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "RangeUpperValue = PageMetaData.GetItemAttributeXML(""RangeBusinessRule"", """ & Generator.EscapedCS(ColumnName) & """, ""UpperValue"");" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "RangeValidationMessage = PageMetaData.GetItemAttributeXML(""RangeBusinessRule"", """ & Generator.EscapedCS(ColumnName) & """, ""RangeValidationMessage"");" & Environment.NewLine
                End If
                ' The pattern and message loaded here are used only in the "Editable" case. That
                ' case applies them only when the regex validator is not already serving as a
                ' numeric or integer check.
                If RegexValidatorRequired Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "RegexPattern = PageMetaData.GetItemAttributeXML(""RegExBusinessRule"", """ & Generator.EscapedCS(ColumnName) & """, ""RegexPattern"");" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "RegexValidationMessage = PageMetaData.GetItemAttributeXML(""RegExBusinessRule"", """ & Generator.EscapedCS(ColumnName) & """, ""RegexValidationMessage"");" & Environment.NewLine
                End If
                ' The generated code lets metadata turn off a required field at run time.
                ' GetItemAttributeBoolean gets false as its last argument. The required marker and
                ' the validator are switched together so they always agree.
                If RequiredField Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "MandatoryField = PageMetaData.GetItemAttributeBoolean(""RulesMandatoryField"", """ & Generator.EscapedCS(ColumnName) & """, false);" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "if (MandatoryField)" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredField") & ".Visible = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Enabled = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Visible = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredField") & ".Visible = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Visible = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                End If
                ' "Editable" is passed as the last argument. The switch has three cases:
                ' "Editable", "Display Only" and "Hidden". Any other metadata value matches no
                ' case, so the controls keep their markup defaults.
                strOutput &= vbTab & vbTab & vbTab & vbTab & "EditSelect = PageMetaData.GetItemAttribute(""EditSelect"", """ & Generator.EscapedCS(ColumnName) & """, ""Editable"");" & Environment.NewLine
                strOutput &= vbTab & vbTab & vbTab & vbTab & "switch (EditSelect)" & Environment.NewLine
                strOutput &= vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & "case ""Editable"":" & Environment.NewLine
                ' Controls with the "cif" prefix are unlocked with ReadOnly and made visible.
                ' Every other prefix is made visible and enabled instead.
                If strPrefix = "cif" Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".ReadOnly = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Visible = true;" & Environment.NewLine
                Else
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Visible = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Enabled = true;" & Environment.NewLine
                End If
                ' The validator flags are Booleans, so And, Not and Or act as logical operators
                ' here. RenderControlCS gives the numeric and integer checks priority over the
                ' custom regex on the same RegExValidator. Metadata must not overwrite their fixed
                ' pattern, so this block runs only for a purely custom regex.
                If RegexValidatorRequired And Not (NumericValidatorRequired Or IntegerValidatorRequired) Then
                    ' If the pattern or the message is blank, the generated code disables and
                    ' hides the validator. It does not run the validator with an empty expression
                    ' or with no text to show.
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (RegexPattern.Length != 0 && RegexValidationMessage.Length != 0)" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".ValidationExpression = RegexPattern;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".ErrorMessage = RegexValidationMessage;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Enabled = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Visible = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Visible = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                End If
                If RangeValidatorRequired Then
                    ' All three values must be non-empty before the range validator is configured.
                    ' For example, limits "1" and "10" with a message enable it, but a missing
                    ' upper limit turns it off.
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (RangeLowerValue.Length != 0 && RangeUpperValue.Length != 0 && RangeValidationMessage.Length != 0)" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".MaximumValue = RangeUpperValue;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".MinimumValue = RangeLowerValue;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".ErrorMessage = RangeValidationMessage;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Enabled = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Visible = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Visible = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                End If
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & Environment.NewLine
                ' In read-only mode the "cif" controls stay visible with ReadOnly set, and "chk"
                ' and "cbo" controls are disabled. "lbl" controls get no statement because a label
                ' cannot be edited. Every other prefix gets ReadOnly = true.
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & "case ""Display Only"":" & Environment.NewLine
                If strPrefix = "cif" Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".ReadOnly = true;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Visible = true;" & Environment.NewLine
                ElseIf strPrefix = "chk" Or strPrefix = "cbo" Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Enabled = false;" & Environment.NewLine
                ElseIf strPrefix <> "lbl" Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".ReadOnly = true;" & Environment.NewLine
                End If
                ' A read-only field cannot be filled in, so the required marker and its validator
                ' are switched off. Otherwise the validator could block the page for a value the
                ' user cannot enter.
                If RequiredField Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredField") & ".Visible = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Visible = false;" & Environment.NewLine
                End If
                ' RenderControlCS emits a RegExValidator when any of these three flags is set.
                ' This test matches that condition, so every emitted validator is switched off and
                ' none that was never emitted is referenced.
                If NumericValidatorRequired Or IntegerValidatorRequired Or RegexValidatorRequired Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Visible = false;" & Environment.NewLine
                End If
                If RangeValidatorRequired Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Visible = false;" & Environment.NewLine
                End If
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & Environment.NewLine
                ' Hidden columns hide both the header label and the control. All validators that
                ' were emitted are disabled, so a hidden field cannot fail validation.
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & "case ""Hidden"":" & Environment.NewLine
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "lblLabel" & PascalCaseName & ".Visible = false;" & Environment.NewLine
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName(ColumnDisplayType) & ".Visible = false;" & Environment.NewLine
                If RequiredField Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredField") & ".Visible = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RequiredFieldValidator") & ".Visible = false;" & Environment.NewLine
                End If
                If NumericValidatorRequired Or IntegerValidatorRequired Or RegexValidatorRequired Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RegExValidator") & ".Visible = false;" & Environment.NewLine
                End If
                If RangeValidatorRequired Then
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Enabled = false;" & Environment.NewLine
                    strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & DisplayTypeName("RangeValidator") & ".Visible = false;" & Environment.NewLine
                End If
                strOutput &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & Environment.NewLine
                ' Closes the generated switch. The fragment ends here, and the caller is left to
                ' place it inside its own method body.
                strOutput &= vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            End If
            Return strOutput
        End Function

        ''' <summary>
        ''' Builds one table row with three cells: the header label, the markers (required star and
        ''' encryption icon), and the input control with its validators. Lines are indented with one
        ''' tab for the row and two for the cell contents. Every helper gets the same Visible flag,
        ''' so a hidden column emits all its controls with visible="false" instead of leaving them
        ''' out. This keeps the ids that RenderApplyMetadataCS's statements refer to.
        ''' </summary>
        Public Function RenderControlCS() As String
            Dim strDescription As String
            Dim strOutput As String = ""
            strDescription = Generator.EscapedCS(FindCustomParamWithDefault("Description", ColumnName))
            strOutput &= vbTab & "<tr valign=""top"">" & Environment.NewLine
            strOutput &= vbTab & vbTab & "<td>" & Environment.NewLine
            ' The header label text comes from ColumnDescriptionXML and uses the "LabelStyle" CSS
            ' class.
            strOutput &= RenderLabelCS(DisplayTypeName("HeaderLabel"), ColumnDescriptionXML, "LabelStyle", Visible)
            strOutput &= vbTab & vbTab & "</td>" & Environment.NewLine
            strOutput &= vbTab & vbTab & "<td>" & Environment.NewLine
            If RequiredField Then
                strOutput &= RenderRequiredFieldCS(DisplayTypeName("RequiredField"), Visible)
            End If
            ' The image path is written as a <%= %> expression, so
            ' Settings.GetImageDirForUserControl is evaluated when the page renders, not when this
            ' text is generated.
            If EncryptField Then
                strOutput &= vbTab & vbTab & "<img src=""<%=Settings.GetImageDirForUserControl()%>/encryptedfield.gif"" alt=""Encrypted Field"" />" & Environment.NewLine
            End If
            strOutput &= vbTab & vbTab & "</td>" & Environment.NewLine
            strOutput &= vbTab & vbTab & "<td>" & Environment.NewLine
            ' Each case must emit the control named DisplayTypeName(ColumnDisplayType). The
            ' validators below target that id, and the metadata code toggles it. A display type
            ' with no matching case emits no input control, but any validators are still written
            ' for that id.
            Select Case ColumnDisplayType
                Case "ImageField"
                    strOutput &= RenderImageFieldCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "BinaryField"
                    ' Binary data is not edited. Instead the cell shows the data type in escaped
                    ' angle brackets: a DataType of "image" appears in the browser as "<image>".
                    strOutput &= RenderLabelCS(DisplayTypeName("Label"), "&lt;" & DataType & "&gt;", "TextBoxStyle", Visible)
                ' A calendar column emits a checkbox named after "CheckBox" as well as the
                ' calendar, both with the same visibility.
                Case "MonthCalendar"
                    strOutput &= RenderCheckBoxCS(DisplayTypeName("CheckBox"), "", Visible)
                    strOutput &= RenderCalendarCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "DateTimePicker"
                    strOutput &= RenderDateTimePickerCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "TimePicker"
                    strOutput &= RenderTimePickerCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "DropDownList"
                    strOutput &= RenderDropDownListCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "CheckBox"
                    strOutput &= RenderCheckBoxCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "ListBox"
                    strOutput &= RenderListBoxCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "LookupBox"
                    strOutput &= RenderLookupBoxCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "TreePopupBox"
                    strOutput &= RenderTreePopupBoxCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "RadioButton"
                Case "Rating"
                    ' A rating control also gets UpperValue as its maximum.
                    strOutput &= RenderRatingCS(DisplayTypeName(ColumnDisplayType), "", UpperValue, Visible)
                Case "MLTextBox"
                    strOutput &= RenderMLTextBoxCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "TextBox"
                    strOutput &= RenderTextBoxCS(DisplayTypeName(ColumnDisplayType), "", Visible)
                Case "Label"
                    strOutput &= RenderLabelCS(DisplayTypeName(ColumnDisplayType), "", "TextBoxStyle", Visible)
            End Select
            If RequiredField Then
                strOutput &= RenderRequiredFieldValidatorCS(DisplayTypeName("RequiredFieldValidator"), DisplayTypeName(ColumnDisplayType), Visible)
            End If
            ' Only one RegExValidator is ever emitted. The checks are tried in this order:
            ' numeric, then integer, then custom regex. RenderApplyMetadataCS relies on the same
            ' order when it decides whether metadata may replace the pattern.
            If NumericValidatorRequired Then
                ' The pattern allows an optional sign, digits and an optional decimal point, so
                ' "-12.5", "+3" and ".5" all match.
                strOutput &= RenderRegExValidatorCS(DisplayTypeName("RegExValidator"), DisplayTypeName(ColumnDisplayType), "[-+]?\d*\.?\d*", "<br/>The '" & ColumnNameXML & "' field must be a number", Visible)
            ElseIf IntegerValidatorRequired Then
                ' The digit limit comes from DefaultDisplayLength. With a value of 5 the pattern
                ' is "[-+]?\d{1,5}", which accepts "-12345" but rejects "123456" and "1.5".
                strOutput &= RenderRegExValidatorCS(DisplayTypeName("RegExValidator"), DisplayTypeName(ColumnDisplayType), "[-+]?\d{1," & DefaultDisplayLength & "}", "<br/>The '" & ColumnNameXML & "' field must be a number", Visible)
            ElseIf RegexValidatorRequired Then
                ' The design-time pattern and message go into the markup. The generated metadata
                ' code can replace them at run time.
                strOutput &= RenderRegExValidatorCS(DisplayTypeName("RegExValidator"), DisplayTypeName(ColumnDisplayType), RegexPattern, RegexValidationMessage, Visible)
            End If
            If RangeValidatorRequired Then
                ' The upper value is passed before the lower one. The parameter order of
                ' RenderRangeValidatorCS must stay aligned with this call.
                strOutput &= RenderRangeValidatorCS(DisplayTypeName("RangeValidator"), DisplayTypeName(ColumnDisplayType), RangeUpperValue, RangeLowerValue, RangeValidationMessage, Visible)
            End If
            strOutput &= vbTab & vbTab & "</td>" & Environment.NewLine
            strOutput &= vbTab & "</tr>" & Environment.NewLine
            Return strOutput
        End Function

        ''' <summary>
        ''' Unlike the other helpers, this one always writes a visible attribute, with "true" or
        ''' "false". The others leave the attribute out when the control is visible and rely on the
        ''' control's default.
        ''' </summary>
        Private Function RenderImageFieldCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim strOutput As String = ""
            Dim strVisible As String = " visible=""true"""
            If Not ControlVisble Then
                strVisible = " visible=""false"""
            End If
            ' The ImageField element takes only an id, runat and visibility. It has no text
            ' content.
            strOutput &= vbTab & vbTab & "<Include:ImageField id=""" & ControlName & """ runat=""server""" & strVisible & "></Include:ImageField>" & Environment.NewLine
            Return strOutput
        End Function

        ''' <summary>
        ''' Writes a self-contained LookupBox element. The visible attribute is added only when the
        ''' control must start hidden.
        ''' </summary>
        Private Function RenderLookupBoxCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim strOutput As String = ""
            Dim strVisible As String = ""
            If Not ControlVisble Then
                strVisible = " visible=""false"""
            End If
            strOutput &= vbTab & vbTab & "<Include:LookupBox id=""" & ControlName & """ runat=""server""" & strVisible & "></Include:LookupBox>" & Environment.NewLine
            Return strOutput
        End Function

        ''' <summary>
        ''' Same layout as the lookup box, for a TreePopupBox element.
        ''' </summary>
        Private Function RenderTreePopupBoxCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim strOutput As String = ""
            Dim strVisible As String = ""
            If Not ControlVisble Then
                strVisible = " visible=""false"""
            End If
            strOutput &= vbTab & vbTab & "<Include:TreePopupBox id=""" & ControlName & """ runat=""server""" & strVisible & "></Include:TreePopupBox>" & Environment.NewLine
            Return strOutput
        End Function

        ''' <summary>
        ''' Writes an asp:Calendar with fixed size, font and colour styling. A style change here
        ''' applies to every calendar column generated.
        ''' </summary>
        Private Function RenderCalendarCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim strOutput As String = ""
            Dim strVisible As String = ""
            If Not ControlVisble Then
                strVisible = " visible=""false"""
            End If
            ' The opening tag continues over the next two lines of attributes and is closed by the
            ' ">" after nextprevformat. An edit that drops that character leaves the tag open.
            strOutput &= vbTab & vbTab & "<asp:Calendar id=""" & ControlName & """ runat=""server""" & strVisible & " " & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "Height=""180px"" Width=""200px"" BackColor=""White"" DayNameFormat=""FirstLetter"" ForeColor=""Black""" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "Font-Size=""7pt"" Font-Names=""Verdana"" BorderColor=""#999999"" CellPadding=""4"" nextprevformat=""ShortMonth"">" & Environment.NewLine
            ' The nested style elements set the calendar's sub-styles and must stay between the
            ' opening and closing Calendar tags.
            strOutput &= vbTab & vbTab & vbTab & "<todaydaystyle ForeColor=""Black"" BackColor=""#CCCCCC""></todaydaystyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<selectorstyle BackColor=""#CCCCCC""></selectorstyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<nextprevstyle VerticalAlign=""Bottom""></nextprevstyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<dayheaderstyle Font-Size=""7pt"" Font-Bold=""True"" BackColor=""#CCCCCC""></dayheaderstyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<selecteddaystyle Font-Bold=""True"" ForeColor=""White"" BackColor=""#666666""></selecteddaystyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<titlestyle Font-Bold=""True"" BorderColor=""Black"" BackColor=""#999999""></titlestyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<weekenddaystyle BackColor=""#FFFFCC""></weekenddaystyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & vbTab & "<othermonthdaystyle ForeColor=""#808080""></othermonthdaystyle>" & Environment.NewLine
            strOutput &= vbTab & vbTab & "</asp:Calendar>" & Environment.NewLine
            Return strOutput
        End Function

        ''' <summary>
        ''' Writes a plain asp:CheckBox. The MonthCalendar case also uses it, under the "CheckBox"
        ''' name, for the checkbox that sits next to the calendar.
        ''' </summary>
        Private Function RenderCheckBoxCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim strOutput As String = ""
            Dim strVisible As String = ""
            If Not ControlVisble Then
                strVisible = " visible=""false"""
            End If
            strOutput &= vbTab & vbTab & "<asp:CheckBox id=""" & ControlName & """ runat=""server""" & strVisible & "></asp:CheckBox>" & Environment.NewLine
            Return strOutput
        End Function

    End Class

End Class
