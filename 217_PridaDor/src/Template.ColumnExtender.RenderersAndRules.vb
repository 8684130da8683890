' Generates text for ASP.NET pages from one database column: markup tags for its input control and
' validators, C# field declarations for those controls, and C# statements that apply business
' rules. ColumnExtender wraps an ADOColumn, and every method builds its output from that column's
' properties, such as WatermarkText, UseValidatorExtenders, ColumnSize, RequiredField and the
' validator flags, plus the private SelectedNamespace. Each markup renderer takes a control id and
' a visibility flag, returns one tag line, and may add an AJAX Control Toolkit extender that
' points at that id. FieldDefinitionCS declares fields for the same controls. The business-rule
' methods read the RulesAdd* and RulesUpdate* custom parameters and turn them into C# expressions
' or assignments.
Partial Public Class Template


    Partial Public Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn

        ''' <summary>
        ''' Namespace that FieldDefinitionCS passes to RenderFieldDefinitionCS for custom controls
        ''' (MandatoryField, CatImageField, DateBox, TimePicker, LookupBox, TreePopupBox); standard
        ''' controls pass an empty namespace instead.
        ''' </summary>
        Private SelectedNamespace As String

        ''' <summary>
        ''' Emits a plain DropDownList with no items; when the column cascades from another column,
        ''' a CascadingDropDown is added that fills it from a web service. ControlText does not
        ''' appear in the output.
        ''' </summary>
        Private Function RenderDropDownListCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""
            ' The prompt shown before a choice is made; a non-empty WatermarkText replaces the
            ' default text.
            Dim pString As String = "PromptText=""-- Not Selected --"""
            If WatermarkText.Length > 0 Then
                pString = "PromptText=""" & WatermarkText & """"
            End If
            ' Each markup renderer adds visible="false" only when the flag is False; otherwise the
            ' attribute is left out and the control keeps its normal visibility.
            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If
            NewString = NewString & _
                        "			<asp:DropDownList id=""" & ControlName & """ CssClass=""" & "TextBoxStyle" & """ runat=""server""" & VisibleString & ">" & "</asp:DropDownList>" & Environment.NewLine


            ' The parent id is built as "cbo" plus the PascalCase form of CascadeColumn, so the
            ' parent list must be rendered with that id. For example, PascalCaseName City, table
            ' Address and WebServicesDir Services give ServiceMethod LoadCityDropDown and
            ' ServicePath ~/Services/AddressAjaxWebService.asmx, with Category taken from
            ' CascadeDBColumn.
            If CascadeColumn.Length > 0 Then
                NewString = NewString & _
                    "			<ajaxToolkit:CascadingDropDown ID=""cdd" & ControlName & """ runat=""server"" TargetControlID=""" & _
                    ControlName & """ ParentControlID=""cbo" & Generator.PascalCaseName(CascadeColumn) & """ " & pString & " ServiceMethod=""" & _
                    "Load" & PascalCaseName & "DropDown" & """ ServicePath=""~/" & WebServicesDir & "/" & _
                    TablePascalCaseName & "AjaxWebService.asmx"" Category=""" & CascadeDBColumn & """ />" & Environment.NewLine
            End If
            Return NewString
        End Function

        ''' <summary>
        ''' Emits the project's Include:DateBox user control; FieldDefinitionCS declares the
        ''' matching field as SelectedNamespace.DateBox.
        ''' </summary>
        Private Function RenderDateTimePickerCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""

            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                         "		" & "<Include:DateBox id=""" & ControlName & """ runat=""server""" & VisibleString & " />" & _
                         Environment.NewLine
            Return NewString
        End Function

        ''' <summary>
        ''' Emits the project's Include:timepicker user control; FieldDefinitionCS declares it with
        ''' the TimePicker type in SelectedNamespace.
        ''' </summary>
        Private Function RenderTimePickerCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""

            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                         "		" & "<Include:timepicker id=""" & ControlName & """ runat=""server""" & VisibleString & " />" & _
                         Environment.NewLine
            Return NewString
        End Function


        ''' <summary>
        ''' Unlike the other renderers, the label writes ControlText as its inner content and takes
        ''' its CSS class from the caller.
        ''' </summary>
        Private Function RenderLabelCS(ByVal ControlName As String, ByVal ControlText As String, ByVal CssClass As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""

            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                        "			<asp:Label id=""" & ControlName & """ runat=""server""" & VisibleString & " CssClass=""" & CssClass & """>" & _
                                    ControlText & _
                        "</asp:Label>" & Environment.NewLine
            Return NewString
        End Function

        ''' <summary>
        ''' Emits an empty ListBox; its items come from elsewhere, since no options are written
        ''' here.
        ''' </summary>
        Private Function RenderListBoxCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""

            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                         "		" & "<asp:ListBox id=""" & ControlName & """ CssClass=""" & "TextBoxStyle" & """ runat=""server""" & VisibleString & "></asp:ListBox>" & _
                         Environment.NewLine
            Return NewString
        End Function

        ''' <summary>
        ''' Multi-line text box sized by TextBoxWidth as Columns and TextBoxHeight as Rows, with
        ''' ControlText as its initial content.
        ''' </summary>
        Private Function RenderMLTextBoxCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""

            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                         "		" & "<asp:TextBox id=""" & ControlName & """ runat=""server""" & VisibleString & " TextMode=""MultiLine"" Columns=""" & TextBoxWidth.ToString() & """ Rows=""" & TextBoxHeight.ToString & """ CssClass=""" & "TextBoxStyle" & """>" & _
                                    ControlText & _
                        "</asp:TextBox>" & Environment.NewLine
            Return NewString
        End Function

        ''' <summary>
        ''' Emits an AJAX Toolkit Rating control whose BehaviorID is "RatingBehavior" plus the
        ''' control id, so several ratings on one page get distinct behaviour ids.
        ''' </summary>
        Private Function RenderRatingCS(ByVal ControlName As String, ByVal ControlText As String, ByVal MaxRating As Integer, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""
            Dim MaxString As String = ""
            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If
            ' A MaxRating of 0 leaves the attribute out, so the Rating control's own default
            ' maximum applies.
            If MaxRating <> 0 Then
                MaxString = " MaxRating=""" & MaxRating.ToString() & """"
            End If

            NewString = NewString & _
                         "			<ajaxToolkit:Rating ID=""" & ControlName & """ runat=""server""" & VisibleString & " BehaviorID=""RatingBehavior" & ControlName & """" & MaxString & " StarCssClass=""ratingStar"" WaitingStarCssClass=""savedRatingStar"" FilledStarCssClass=""filledRatingStar"" EmptyStarCssClass=""emptyRatingStar"" style=""float: left;"" />" & _
                         Environment.NewLine
            Return NewString
        End Function

        ''' <summary>
        ''' Emits the project's MandatoryField marker control shown beside required inputs;
        ''' FieldDefinitionCS declares it as SelectedNamespace.MandatoryField.
        ''' </summary>
        Private Function RenderRequiredFieldCS(ByVal ControlName As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""
            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If
            NewString = NewString & _
                        "			<Include:MandatoryField id=""" & ControlName & """ runat=""server""" & VisibleString & "></Include:MandatoryField>" & Environment.NewLine


            Return NewString
        End Function

        ''' <summary>
        ''' The error text names the column through ColumnNameXML, for example 'Email' cannot be
        ''' left blank, and the validator checks the input with id ValidateControlName.
        ''' </summary>
        Private Function RenderRequiredFieldValidatorCS(ByVal ControlName As String, ByVal ValidateControlName As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""

            Dim ValidatorType As String = "Dynamic"
            Dim Break As String = "<br/>"
            ' With callout extenders, Display becomes None so the validator prints nothing inline
            ' and the callout shows the message; the leading <br/> is dropped as well.
            If UseValidatorExtenders Then
                ValidatorType = "None"
                Break = ""
            End If

            Dim VisibleString As String = ""
            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                        "			<asp:RequiredFieldValidator SetFocusOnError=""true"" id=""" & ControlName & """ runat=""server""" & VisibleString & " CssClass=""" & "ErrorMessage" & """ ErrorMessage=""" & Break & "'" & ColumnNameXML & "' cannot be left blank"" Display=""" & ValidatorType & """ controltovalidate=""" & ValidateControlName & """></asp:RequiredFieldValidator>" & Environment.NewLine
            ' The callout gets id "EX" plus the validator id and targets the validator, not the
            ' input. Only one such extender per validator id may exist on a page.
            If UseValidatorExtenders Then
                NewString = NewString & _
                          "			<ajaxToolkit:ValidatorCalloutExtender runat=""server"" ID=""EX" & ControlName & """ TargetControlID=""" & ControlName & """ HighlightCssClass=""ValidatorCalloutHighlight""" & " />" & Environment.NewLine
            End If

            Return NewString
        End Function

        ''' <summary>
        ''' The caller supplies the pattern and message; the same Display and callout rules apply as
        ''' for the required-field validator.
        ''' </summary>
        Private Function RenderRegExValidatorCS(ByVal ControlName As String, ByVal ValidateControlName As String, ByVal ValidationExpression As String, ByVal ErrorMessage As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""

            Dim ValidatorType As String = "Dynamic"
            Dim Break As String = "<br/>"
            If UseValidatorExtenders Then
                ValidatorType = "None"
                Break = ""
            End If

            Dim VisibleString As String = ""
            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                        "		<asp:RegularExpressionValidator SetFocusOnError=""true"" id=""" & ControlName & """ runat=""server""" & VisibleString & " Display=""" & ValidatorType & """ ErrorMessage=""" & ErrorMessage & """ " & _
                                        "ControlToValidate=""" & ValidateControlName & """ ValidationExpression=""" & ValidationExpression & """  CssClass=""errorMessage""></asp:RegularExpressionValidator>" & Environment.NewLine
            If UseValidatorExtenders Then
                NewString = NewString & _
                          "			<ajaxToolkit:ValidatorCalloutExtender runat=""server"" ID=""EX" & ControlName & """ TargetControlID=""" & ControlName & """ HighlightCssClass=""ValidatorCalloutHighlight""" & " />" & Environment.NewLine
            End If

            Return NewString
        End Function

        ''' <summary>
        ''' Range bounds are passed as strings and compared using the Type attribute chosen below,
        ''' so they must parse as that type.
        ''' </summary>
        Private Function RenderRangeValidatorCS(ByVal ControlName As String, ByVal ValidateControlName As String, ByVal MaximumValue As String, ByVal MinimumValue As String, ByVal ErrorMessage As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim VisibleString As String = ""

            Dim ValidatorType As String = "Dynamic"
            Dim Break As String = "<br/>"
            Dim TypeString As String
            Dim dotNetVarString As String = ""

            If UseValidatorExtenders Then
                ValidatorType = "None"
                Break = ""
            End If

            ' Later checks override earlier ones, so the order sets precedence: money beats
            ' decimal, decimal beats numeric, and numeric beats DatePicker. For example, a column
            ' flagged numeric whose SqlDbType contains "money" gets Type="Double".
            TypeString = "String"
            If DefaultControlType = "DatePicker" Then
                TypeString = "Date"
            End If
            If IsNumeric = True Then
                TypeString = "Integer"
            End If
            If IsDecimal = True Then
                TypeString = "Double"
            End If
            ' Matches any SqlDbType containing MONEY in any case, such as money and smallmoney.
            If Me.SqlDbType.ToUpper.IndexOf("MONEY") > -1 Then
                TypeString = "Double"
            End If

            dotNetVarString = " Type=""" & TypeString & """"
            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                          "		<asp:RangeValidator SetFocusOnError=""true"" id=""" & ControlName & """ runat=""server""" & VisibleString & " Display=""" & ValidatorType & """ ErrorMessage=""" & ErrorMessage & """ " & _
                                          "ControlToValidate=""" & ValidateControlName & """ MaximumValue=""" & MaximumValue & """ MinimumValue=""" & MinimumValue & """ CssClass=""errorMessage""" & dotNetVarString & "></asp:RangeValidator>" & Environment.NewLine


            If UseValidatorExtenders Then
                NewString = NewString & _
                          "			<ajaxToolkit:ValidatorCalloutExtender runat=""server"" ID=""EX" & ControlName & """ TargetControlID=""" & ControlName & """ HighlightCssClass=""ValidatorCalloutHighlight""" & " />" & Environment.NewLine
            End If

            Return NewString
        End Function

        ''' <summary>
        ''' Builds a single-line text box, then optionally adds a watermark extender and a numeric
        ''' up/down extender, both targeting the same id.
        ''' </summary>
        Private Function RenderTextBoxCS(ByVal ControlName As String, ByVal ControlText As String, ByVal ControlVisble As Boolean) As String
            Dim NewString As String = ""
            Dim maxString As String = ""
            Dim VisibleString As String = ""

            Dim DEFSize As Integer = 0
            ' A DefaultDisplayLength that is not a whole number counts as 0, so ColumnSize decides
            ' maxlength whenever it is positive.
            Try
                DEFSize = Integer.Parse(Me.DefaultDisplayLength)
            Catch
                DEFSize = 0
            End Try
            ' The raw DefaultDisplayLength string is written first, so a non-numeric value would
            ' appear as is unless ColumnSize replaces it.
            maxString = " maxlength=""" & Me.DefaultDisplayLength & """"
            ' The larger of the two lengths wins. With DefaultDisplayLength 50, ColumnSize 100
            ' gives maxlength="100" and ColumnSize 40 keeps maxlength="50".
            If Me.ColumnSize > DEFSize Then
                maxString = " maxlength=""" & Me.ColumnSize.ToString & """"
            End If
            ' Very large columns, over 30000 such as text or max types, get no maxlength at all,
            ' so input length is not capped by the markup.
            If ColumnSize > 30000 Then
                maxString = ""
            End If

            If ControlVisble = False Then
                VisibleString = " visible=""false"""
            End If

            NewString = NewString & _
                         "		" & "<asp:TextBox id=""" & ControlName & """ runat=""server""" & VisibleString & " Columns=""" & TextBoxWidth.ToString() & """" & maxString & " CssClass=""" & "TextBoxStyle" & """>" & _
                                    ControlText & _
                        "</asp:TextBox>" & Environment.NewLine

            ' The watermark uses the TextBoxStyleWaterMarked class and the id "WE" plus the text
            ' box id.
            If WatermarkText.Length > 0 Then
                NewString = NewString & _
                         "		" & "<ajaxToolkit:TextBoxWatermarkExtender ID=""WE" & ControlName & """ runat=""server"" TargetControlID=""" & ControlName & """ WatermarkText=""" & WatermarkText & """ WatermarkCssClass=""" & "TextBoxStyleWaterMarked" & """ />" & _
                         Environment.NewLine
            End If

            ' The up/down spinner is bounded by LowerValue and UpperValue; the service and button
            ' attributes are written empty.
            If IsNumericUpDown Then
                NewString = NewString & _
                         "		<ajaxToolkit:NumericUpDownExtender ID=""NUD" & ControlName & """ runat=""server"" TargetControlID=""" & ControlName & """ Width=""120"" RefValues="""" ServiceDownMethod="""" ServiceUpMethod="""" TargetButtonDownID="""" TargetButtonUpID="""" Minimum = """ & Me.LowerValue.ToString() & """ Maximum = """ & Me.UpperValue.ToString() & """ />" & _
                         Environment.NewLine
            End If
            Return NewString
        End Function

        ''' <summary>
        ''' Declares C# fields in a fixed order: header label, mandatory marker, the input control,
        ''' required validator, one regex validator, range validator. Field names come from
        ''' DisplayTypeName, so they follow the same naming as the markup ids.
        ''' </summary>
        Public Function FieldDefinitionCS() As String
            Dim NewString As String = ""

            NewString = NewString + _
                RenderFieldDefinitionCS(DisplayTypeName("HeaderLabel"), "Label", "")

            ' The mandatory marker field exists only for required columns, matching
            ' RenderRequiredFieldCS.
            If RequiredField = True Then
                NewString = NewString + _
                    RenderFieldDefinitionCS(DisplayTypeName("RequiredField"), "MandatoryField", SelectedNamespace)
            End If

            ' The declared type must match the tag the page renders. MLTextBox is declared as
            ' TextBox and DateTimePicker as the custom DateBox, while BinaryField gets only a
            ' Label. A display type not listed here, as well as RadioButton and Rating, adds no
            ' field.
            Select Case ColumnDisplayType
                Case "ImageField"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), "CatImageField", SelectedNamespace)
                Case "BinaryField"
                    NewString = NewString + _
                    RenderFieldDefinitionCS(DisplayTypeName("Label"), "Label", "")

                ' A month calendar needs two fields: a CheckBox named through
                ' DisplayTypeName("CheckBox") and a Calendar.
                Case "MonthCalendar"
                    NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName("CheckBox"), "CheckBox", "")
                    NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), "Calendar", "")

                Case "DateTimePicker"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), "DateBox", SelectedNamespace)

                Case "TimePicker"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, SelectedNamespace)

                Case "DropDownList"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, "")

                Case "CheckBox"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, "")

                Case "ListBox"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, "")

                Case "LookupBox"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, SelectedNamespace)

                Case "TreePopupBox"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, SelectedNamespace)

                Case "RadioButton"

                Case "Rating"

                Case "MLTextBox"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), "TextBox", "")

                Case "TextBox"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, "")

                Case "Label"
                    NewString = NewString + _
                        RenderFieldDefinitionCS(DisplayTypeName(ColumnDisplayType), ColumnDisplayType, "")
            End Select

            ' The required-field validator field is declared under the same condition as the
            ' mandatory marker.
            If RequiredField = True Then
                NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName("RequiredFieldValidator"), "RequiredFieldValidator", "")
            End If
            ' The first of these flags that is set declares the one RegularExpressionValidator
            ' field, named through DisplayTypeName("RegExValidator"), as RenderControl renders one tag.
            If NumericValidatorRequired = True Then
                NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName("RegExValidator"), "RegularExpressionValidator", "")
            ElseIf IntegerValidatorRequired = True Then
                NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName("RegExValidator"), "RegularExpressionValidator", "")
            ElseIf RegexValidatorRequired = True Then
                NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName("RegExValidator"), "RegularExpressionValidator", "")
            End If
            ' Independent of the regex flags, so a column can have both a regex and a range
            ' validator field.
            If RangeValidatorRequired = True Then
                NewString = NewString + RenderFieldDefinitionCS(DisplayTypeName("RangeValidator"), "RangeValidator", "")
            End If

            Return NewString
        End Function

        ''' <summary>
        ''' Writes an XML doc summary naming the control, then a protected field. An empty namespace
        ''' falls back to System.Web.UI.WebControls, for example protected
        ''' System.Web.UI.WebControls.TextBox txtName;.
        ''' </summary>
        Private Function RenderFieldDefinitionCS(ByVal ControlName As String, ByVal ControlType As String, ByVal ControlNamespace As String) As String
            Dim DefinitionText As String = ""

            DefinitionText = DefinitionText + _
               "		/// <summary>" & Environment.NewLine

            DefinitionText = DefinitionText + _
              "		/// " & ControlName & "." & Environment.NewLine

            DefinitionText = DefinitionText + _
              "		/// </summary>" & Environment.NewLine

            If Not ControlNamespace = "" Then
                DefinitionText = DefinitionText + _
                    "		protected " & ControlNamespace & "." & ControlType & " " & ControlName & ";" & Environment.NewLine
            Else
                DefinitionText = DefinitionText + _
                    "		protected System.Web.UI.WebControls." & ControlType & " " & ControlName & ";" & Environment.NewLine
            End If

            Return DefinitionText

        End Function

        ''' <summary>
        ''' Emits the add-mode business-rule statement for the generated C# save code, where obj is
        ''' the object being saved.
        ''' </summary>
        Public Function RenderAddModeBusinessRulesCS() As String
            Dim definition As String = ""
            ' Array-typed properties, whose CLR type contains [], such as byte[], get no business
            ' rule.
            If Me.CLRNullableVariableType.IndexOf("[]") <> -1 Then
                Return definition
            End If

            ' Without metadata, the rule is built now from the RulesAdd* custom parameters. VB And
            ' evaluates both sides, so ColumnHasBusinessRules is called even when UseMetaData is
            ' True.
            If Not Me.UseMetaData And Me.ColumnHasBusinessRules(True) Then
                definition = definition & _
              "					" & GetUpdateControlDefinintion("obj." & Me.PascalCaseName, True) & ";" & Environment.NewLine
            End If
            ' With metadata, the rule is resolved when the page runs, and the trailing true tells
            ' ResolveBusinessRule this is add mode.
            If Me.UseMetaData Then
                ' DateTime properties take the resolved value as is. Other types wrap it in
                ' FieldConvertToFunction; if that were Convert.ToInt32 for a property Qty, the
                ' line would read obj.Qty =
                ' Convert.ToInt32(PageMetaData.ResolveBusinessRule(obj.Qty, "Qty", true));.
                If Me.CLRNullableVariableType.IndexOf("DateTime") <> -1 Then
                    definition = definition & _
                  "					obj." & Me.PascalCaseName & " = PageMetaData.ResolveBusinessRule(obj." & Me.PascalCaseName & ", """ & Me.ColumnNameEscapedCS & """, true);" & Environment.NewLine
                Else
                    definition = definition & _
                  "					obj." & Me.PascalCaseName & " = " & _
                         Me.FieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(obj." & Me.PascalCaseName & ", """ & Me.ColumnNameEscapedCS & """, true));" & Environment.NewLine
                End If

            End If

            Return definition
        End Function

        ''' <summary>
        ''' Same as RenderAddModeBusinessRulesCS but for updates: it passes AddMode False to the
        ''' rule helpers and false to ResolveBusinessRule.
        ''' </summary>
        Public Function RenderUpdateModeBusinessRulesCS() As String
            Dim definition As String = ""
            If Me.CLRNullableVariableType.IndexOf("[]") <> -1 Then
                Return definition
            End If

            If Not Me.UseMetaData And Me.ColumnHasBusinessRules(False) Then
                definition = definition & _
              "					" & GetUpdateControlDefinintion("obj." & Me.PascalCaseName, False) & ";" & Environment.NewLine
            End If
            If Me.UseMetaData Then
                If Me.CLRNullableVariableType.IndexOf("DateTime") <> -1 Then
                    definition = definition & _
                  "					obj." & Me.PascalCaseName & " = PageMetaData.ResolveBusinessRule(obj." & Me.PascalCaseName & ", """ & Me.ColumnNameEscapedCS & """, false);" & Environment.NewLine
                Else
                    definition = definition & _
                  "					obj." & Me.PascalCaseName & " = " & _
                        Me.FieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(obj." & Me.PascalCaseName & ", """ & Me.ColumnNameEscapedCS & """, false));" & Environment.NewLine
                End If

            End If
            Return definition
        End Function

        ''' <summary>
        ''' Returns a C# expression, not a statement, for a control's initial value in add mode,
        ''' from RulesAddSystemValue, RulesAddLiteralValue or the state engine.
        ''' </summary>
        Public Function GetDefaultControlValue() As String
            Dim definition As String = """"""
            Dim literal As String = Me.FindCustomParamWithDefault("RulesAddLiteralValue", "")
            Dim system As String = Me.FindCustomParamWithDefault("RulesAddSystemValue", "")

            ' A system value other than blank or NONE takes priority over the literal. A system
            ' value outside the listed cases leaves the default "" literal. INCREMENT and
            ' DECREMENT are not recognised here, since no current value exists yet.
            If system <> "" And system.ToUpper <> "NONE" Then
                Select Case system.ToUpper
                    Case "0"
                        definition = """0"""
                    Case "1"
                        definition = """1"""
                    Case "LOGON USER ID"
                        definition = "Membership.GetUser().ProviderUserKey.ToString()"
                    Case "LOGON USER NAME"
                        definition = "Membership.GetUser().UserName"
                    Case "LOGON EMAIL ADDRESS"
                        definition = "Membership.GetUser().Email"
                    Case "GUID"
                        definition = "Guid.NewGuid().ToString()"
                    Case "SYSTEM DATE"
                        definition = "DateTime.Today.ToString(Settings.DateFormat)"
                    Case "SYSTEM DATETIME"
                        definition = "DateTime.Now.ToString(Settings.DateTimeFormat)"
                    Case "MIN DATE"
                        definition = "DateTime.MinValue.ToString(Settings.DateFormat)"
                    Case "MAX DATE"
                        definition = "DateTime.MaxValue.ToString(Settings.DateFormat)"
                End Select
            Else
                ' Each double quote in the literal is spliced in as a char. For example, literal
                ' a"b becomes "a" + '"' + "b".
                definition = """" & literal.Replace("""", """ + '""' + """) & """"
            End If

            ' Loading from the state engine overrides both the system and literal values; the key
            ' is StateSourceConnection.StateSourceTable.StateSourceColumn and the value is
            ' converted, then turned into a string.
            If Me.ListLoadFromStateEngine Then
                definition = Me.FieldConvertToFunction & "(objStateEngine[""" & StateSourceConnection & "." & StateSourceTable & "." & StateSourceColumn & """]).ToString()"
            End If

            ' Backslashes are doubled before CR and LF become \r and \n, so the inserted escapes
            ' are not doubled again. For example, a\b becomes a\\b inside the generated literal.
            definition = definition.Replace("\", "\\").Replace(Chr(13), "\r").Replace(Chr(10), "\n")


            Return definition
        End Function

        ''' <summary>
        ''' True when the mode's literal or system custom parameter is non-empty. A system value of
        ''' NONE still counts, because only emptiness is tested.
        ''' </summary>
        Public Function ColumnHasBusinessRules(ByVal AddMode As Boolean) As Boolean
            Dim literal As String
            Dim system As String
            Dim result As Boolean = False

            literal = Me.FindCustomParamWithDefault("RulesUpdateLiteralValue", "")
            system = Me.FindCustomParamWithDefault("RulesUpdateSystemValue", "")
            ' Update-mode keys are read first and then replaced in add mode, so AddMode alone
            ' picks which pair is tested.
            If AddMode Then
                literal = Me.FindCustomParamWithDefault("RulesAddLiteralValue", "")
                system = Me.FindCustomParamWithDefault("RulesAddSystemValue", "")
            End If

            If literal <> "" Or (system.ToUpper <> "") Then
                result = True
            End If

            Return result
        End Function

        ''' <summary>
        ''' Builds a full assignment to ObjectName from the rule parameters of the chosen mode;
        ''' RenderAdd/UpdateModeBusinessRulesCS prefix it with indentation.
        ''' </summary>
        Public Function GetUpdateControlDefinintion(ByVal ObjectName As String, ByVal AddMode As Boolean) As String
            Dim definition As String = ""
            Dim literal As String
            Dim system As String

            literal = Me.FindCustomParamWithDefault("RulesUpdateLiteralValue", "")
            system = Me.FindCustomParamWithDefault("RulesUpdateSystemValue", "")
            If AddMode Then
                literal = Me.FindCustomParamWithDefault("RulesAddLiteralValue", "")
                system = Me.FindCustomParamWithDefault("RulesAddSystemValue", "")
            End If

            ' INCREMENT and DECREMENT pass the current value, ObjectName, to StringHandling, so
            ' the new value depends on the old one. For example, obj.Seq becomes obj.Seq =
            ' StringHandling.Increment(obj.Seq);.
            If system <> "" And system.ToUpper <> "NONE" Then
                Select Case system.ToUpper
                    Case "0"
                        definition = """0"""
                    Case "1"
                        definition = """1"""
                    Case "DECREMENT"
                        definition = "StringHandling.Decrement(" & ObjectName & ")"
                    Case "INCREMENT"
                        definition = "StringHandling.Increment(" & ObjectName & ")"
                    Case "LOGON USER ID"
                        definition = "Membership.GetUser().ProviderUserKey.ToString()"
                    Case "LOGON USER NAME"
                        definition = "Membership.GetUser().UserName"
                    Case "LOGON EMAIL ADDRESS"
                        definition = "Membership.GetUser().Email"
                    Case "GUID"
                        definition = "Guid.NewGuid().ToString()"
                    Case "SYSTEM DATE"
                        definition = "DateTime.Today.ToString(Settings.DateFormat)"
                    Case "SYSTEM DATETIME"
                        definition = "DateTime.Now.ToString(Settings.DateTimeFormat)"
                    Case "MIN DATE"
                        definition = "DateTime.MinValue.ToString(Settings.DateFormat)"
                    Case "MAX DATE"
                        definition = "DateTime.MaxValue.ToString(Settings.DateFormat)"
                End Select
            Else
                ' The literal is wrapped in quotes. For example, with ObjectName "obj.Name" and
                ' literal abc, the result is obj.Name = "abc";. A double quote in the literal is
                ' emitted as a concatenated '"' char, so no backslash is involved.
                definition = """" & literal.Replace("""", """ + '""' + """) & """"
            End If
            ' A system value that matches no case leaves definition empty, so no assignment is
            ' formed and an empty string is returned.
            If definition <> "" Then
                definition = ObjectName & " = " & definition & ";"
            End If

            ' Escaping runs on the whole statement, the object name included, with backslashes
            ' doubled before CR and LF are replaced, as in GetDefaultControlValue.
            definition = definition.Replace("\", "\\").Replace(Chr(13), "\r").Replace(Chr(10), "\n")

            Return definition
        End Function

    End Class

End Class
