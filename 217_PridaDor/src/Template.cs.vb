' Decides which UI control a generated form uses for one database column and, along the way, loads
' that column's per-column settings into fields of ColumnExtender. GetColumnDisplayType reads XML
' custom parameters and generator parameters. It then walks a decision tree from the EditSelect
' group, the column's DefaultControlType and the chosen ControlType to a display type string such
' as "TextBox" or "DropDownList". The same call sets validator flags and text box sizes, so the
' fields it fills only hold this column's values after it has run. DisplayTypePrefix maps a
' display type, or a companion element such as a validator, to a short prefix, and DisplayTypeName
' joins that prefix to the column's PascalCaseName to form a control name.
Imports PelnoBex.BaseServices.Generator
Imports Microsoft.VisualBasic
Imports PelnoBex.BaseServices.CodeArtEngine
Imports System.Text.RegularExpressions

Partial Public Class Template

    Partial Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn

        ''' <summary>
        ''' The lookup, sort, validation and size fields assigned below are set by this call, so any
        ''' code that reads them depends on it having run first for the column.
        ''' </summary>
        Public Function GetColumnDisplayType() As String

            ' WebServicesDir falls back to "WS" when the generator parameter is not given.
            WebServicesDir = Generator.ParametersWithDefault("WebServicesDir", "WS")
            TablePascalCaseName = adoTable.PascalCaseName

            Dim SelectedControlType As String
            Dim ColumnDisplayGroup As String
            Dim edsListLoadState As String
            Dim SchemaName As String
            Dim TableName As String
            Dim TempColumnDisplayType As String = ""
            ' The description falls back to the column name and is escaped twice, once for C#
            ' string literals and once for XML, because both kinds of output use it.
            ColumnDescription = Generator.EscapedCS(FindCustomParamWithDefault("Description", Me.ColumnName))
            ColumnNameXML = Generator.EscapedXML(Me.ColumnName)
            ColumnDescriptionXML = Generator.EscapedXML(FindCustomParamWithDefault("Description", Me.ColumnName))

            Dim edsRangeRule As String
            Dim edsValidationRule As String
            ' ColumnDisplayType holds an XML fragment, and each GetXMLElement call below pulls one
            ' named child out of it.
            Dim edsColumnDisplayType As String = FindCustomParam("ColumnDisplayType")
            SelectedControlType = Generator.GetXMLElement(edsColumnDisplayType, "ControlType")
            LookupLookupConnectionDefault = Generator.GetXMLElement(edsColumnDisplayType, "LookupConnectionDefault")
            LookupTable = Generator.GetXMLElement(edsColumnDisplayType, "LookupTable")
            LookupColumn = Generator.GetXMLElement(edsColumnDisplayType, "LookupColumn")
            DateControl = Generator.GetXMLElement(edsColumnDisplayType, "DateControl")
            LookupValue = Generator.GetXMLElement(edsColumnDisplayType, "LookupValue")
            SortColumn = ""
            SortType = Generator.GetXMLElement(edsColumnDisplayType, "SortType")
            ' SortColumn stays empty when there is no SortType. "Specified Column" reads its own
            ' SortColumn element, and "Display Value" sorts on the looked-up display column. Any
            ' other non-empty type sorts on LookupValue, so SortType "Value" with LookupValue "Id"
            ' gives SortColumn "Id".
            If SortType <> "" Then
                If SortType = "Specified Column" Then
                    SortColumn = Generator.GetXMLElement(edsColumnDisplayType, "SortColumn")
                ElseIf SortType = "Display Value" Then
                    SortColumn = LookupColumn
                Else
                    SortColumn = LookupValue
                End If
            End If
            LookupValue2 = Generator.GetXMLElement(edsColumnDisplayType, "LookupValue2")
            ParameterColumn = Generator.GetXMLElement(edsColumnDisplayType, "ParameterColumn")
            ParameterCondition = Generator.GetXMLElement(edsColumnDisplayType, "ParameterCondition")
            FalseValue = Generator.GetXMLElement(edsColumnDisplayType, "FalseValue")
            TrueValue = Generator.GetXMLElement(edsColumnDisplayType, "TrueValue")
            FixedList = Generator.GetXMLElement(edsColumnDisplayType, "FixedList")
            FixedListItems = Generator.GetXMLElement(edsColumnDisplayType, "FixedListItems")
            ParentColumn = Generator.GetXMLElement(edsColumnDisplayType, "PopupTreeParentColumn")
            ChildColumn = Generator.GetXMLElement(edsColumnDisplayType, "PopupTreeChildColumn")
            CascadeColumn = Generator.GetXMLElement(edsColumnDisplayType, "CascadeColumn")
            CascadeDBColumn = Generator.GetXMLElement(edsColumnDisplayType, "CascadeDBColumn")
            PopupAddButton = Generator.GetXMLElement(edsColumnDisplayType, "PopupAddButton")
            PopupShowIDColumn = Generator.GetXMLElement(edsColumnDisplayType, "PopupShowIDColumn")
            DistinctValues = Generator.GetXMLElement(edsColumnDisplayType, "DistinctValues")
            PopupGridPageSize = Generator.GetXMLElement(edsColumnDisplayType, "PopupGridPageSize")

            ' ListLoadState is a separate XML fragment that describes where list values are loaded
            ' from.
            edsListLoadState = FindCustomParam("ListLoadState")
            LoadStateFrom = Generator.GetXMLElement(edsListLoadState, "LoadStateFrom")
            ' True only for the exact text "StateEngine", because the comparison is
            ' case-sensitive.
            ListLoadFromStateEngine = (LoadStateFrom = "StateEngine")
            StateSourceConnection = Generator.GetXMLElement(edsListLoadState, "StateSourceConnection")
            StateSourceTable = Generator.GetXMLElement(edsListLoadState, "StateSourceTable")
            StateSourceColumn = Generator.GetXMLElement(edsListLoadState, "StateSourceColumn")

            edsValidationRule = FindCustomParam("RegExBusinessRule")
            RegexPattern = Generator.GetXMLElement(edsValidationRule, "RegexPattern")
            RegexValidationMessage = Generator.GetXMLElement(edsValidationRule, "RegexValidationMessage")

            edsRangeRule = FindCustomParam("RangeBusinessRule")
            RangeLowerValue = Generator.GetXMLElement(edsRangeRule, "LowerValue")
            RangeUpperValue = Generator.GetXMLElement(edsRangeRule, "UpperValue")
            RangeValidationMessage = Generator.GetXMLElement(edsRangeRule, "RangeValidationMessage")

            ' Conversion function names come from the nullable and forced-nullable CLR types. For
            ' uniqueidentifier columns under LINQ, both are replaced by the Guid converter, and
            ' the data type is matched case-insensitively.
            FieldConvertToFunction = ConvertToFunction(CLRNullableVariableType)
            ForcedFieldConvertToFunction = ConvertToFunction(CLRForcedNullableVariableType)
            If DataType.ToLower = "uniqueidentifier" And UseLINQ Then
                FieldConvertToFunction = "TypeConversion.ConvertToGuid"
                ForcedFieldConvertToFunction = "TypeConversion.ConvertToGuid"
            End If

            ' These bounds come from the display type fragment and are separate from
            ' RangeLowerValue and RangeUpperValue, which come from the range rule above.
            LowerValue = ExtractInteger(Generator.GetXMLElement(edsColumnDisplayType, "LowerValue"))
            UpperValue = ExtractInteger(Generator.GetXMLElement(edsColumnDisplayType, "UpperValue"))

            DefaultControlValue = GetDefaultControlValue()

            ' EncryptField is a per-column setting that defaults to False, while validator
            ' extenders are a table-level setting that defaults to True.
            EncryptField = FindCustomParamBooleanWithDefault("EncryptField", False)

            UseValidatorExtenders = adoTable.FindCustomParamBooleanWithDefault("EditUseValidatorExtenders", True)

            WatermarkText = FindCustomParamWithDefault("WatermarkText", "")

            ' The lookup table name is split into schema and table and bracketed. A schema "Sales"
            ' and a table "Orders" give "[Sales].[Orders]", while an empty schema gives just
            ' "[Orders]".
            SchemaName = GetSchemaName(LookupTable)
            TableName = GetTableName(LookupTable)
            QualifiedLookupTable = "[" & TableName & "]"
            If SchemaName <> "" Then
                QualifiedLookupTable = "[" & SchemaName & "]." & QualifiedLookupTable
            End If

            ' Unlike the parameters above, this uses Parameters with no fallback value.
            DbPrefix = Generator.Parameters("ADONETDatabaseClient")

            ' EditSelect is upper-cased so that "Hidden" and "HIDDEN" compare alike. With
            ' UseMetaData the group is forced to EDITABLE, so the hidden and display-only branches
            ' are never taken in that mode.
            ColumnDisplayGroup = FindCustomParam("EditSelect").ToUpper

            If UseMetaData = True Then
                ColumnDisplayGroup = "EDITABLE"
            End If

            If ColumnDisplayGroup <> "HIDDEN" Then
                ' Columns without a normal control are handled before the display-only check, so
                ' an image or binary column stays ImageField or BinaryField whatever its
                ' EditSelect group.
                If Me.DefaultControlType = "none" Then
                    If Me.DataType = "image" Then
                        TempColumnDisplayType = "ImageField" 'Image FIeld, can be viewed but not edited
                    Else
                        TempColumnDisplayType = "BinaryField" 'Binary Field, can only be dowloaded
                    End If
                Else
                    If ColumnDisplayGroup = "DISPLAY ONLY" Then 'one or more read-only fields in the listview
                        TempColumnDisplayType = "Label"
                    Else
                        ' A DatePicker default control type takes priority over any ControlType
                        ' choice. DateControl then picks the control, and an empty or unrecognised
                        ' value falls back to DateTimePicker.
                        If Me.DefaultControlType = "DatePicker" Then
                            If DateControl = "Calendar" Then
                                TempColumnDisplayType = "MonthCalendar"
                            Else
                                If DateControl = "DatePicker" Then
                                    TempColumnDisplayType = "DateTimePicker"
                                Else
                                    If DateControl = "TimePicker" Then
                                        TempColumnDisplayType = "TimePicker"
                                    Else
                                        TempColumnDisplayType = "DateTimePicker"
                                    End If
                                End If
                            End If
                        ElseIf SelectedControlType = "DropDown" Then
                            ' From here the ControlType element decides. Only when it matches none
                            ' of these branches do auto-increment and DefaultControlType choose
                            ' the control.
                            TempColumnDisplayType = "DropDownList" 'drop-down control
                        ElseIf SelectedControlType = "Popup" Then
                            TempColumnDisplayType = "LookupBox" 'Popup Box
                        ElseIf SelectedControlType = "TreePopup" Then
                            TempColumnDisplayType = "TreePopupBox"
                        ElseIf SelectedControlType = "CheckBox" Then
                            TempColumnDisplayType = "CheckBox"
                        ElseIf SelectedControlType = "ListBox" Then
                            TempColumnDisplayType = "ListBox"
                        ElseIf SelectedControlType = "RadioButton" Then
                        ElseIf SelectedControlType = "Rating" Then
                            TempColumnDisplayType = "Rating"
                        ElseIf SelectedControlType = "TextBox" Then
                            TempColumnDisplayType = "TextBox"
                        ElseIf SelectedControlType = "NumericUpDown" Then
                            ' NumericUpDown renders as a TextBox flagged by IsNumericUpDown, so it
                            ' still goes through the read-only downgrade and the text box
                            ' validator rules below.
                            TempColumnDisplayType = "TextBox"
                            IsNumericUpDown = True
                        ElseIf Me.IsAutoIncrement Then
                            TempColumnDisplayType = "Label"
                        Else
                            If Me.DefaultControlType = "label" Then
                                TempColumnDisplayType = "Label" 'text box disabled
                            Else
                                If Me.DefaultControlType = "checkbox" Then
                                    TempColumnDisplayType = "CheckBox" 'check box control
                                Else
                                    If Me.DefaultControlType = "text" Then
                                        TempColumnDisplayType = "TextBox" 'text box control
                                    Else
                                        If Me.DefaultControlType = "textarea" Then
                                            TempColumnDisplayType = "MLTextBox" 'Multi-Line Text Box
                                        ElseIf Me.DefaultControlType = "none" Then
                                            TempColumnDisplayType = "TextBox"
                                        Else
                                            'Template forces all undefined columns to textboxes to increase flexibility
                                            TempColumnDisplayType = "TextBox"
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Read-only columns only turn a plain TextBox into a Label, and every
                        ' other control keeps its type. A non-updatable "text" column becomes
                        ' Label, while a non-updatable "textarea" stays MLTextBox.
                        If Updatable = False Then
                            If TempColumnDisplayType = "TextBox" Then
                                TempColumnDisplayType = "Label"
                            End If
                        End If
                    End If
                End If
            Else
                ' Hidden columns still get a TextBox, but Visible = False keeps them out of the
                ' nullability, regex and range checks below.
                TempColumnDisplayType = "TextBox"
                Visible = False
            End If

            ' Validation flags are worked out only for controls that take a typed or picked
            ' value. Label, CheckBox, Rating, ImageField and BinaryField get none, nor does a
            ' RadioButton column: its display type stays empty and no control is rendered for it.
            If TempColumnDisplayType <> "Rating" And TempColumnDisplayType <> "Label" And _
                TempColumnDisplayType <> "CheckBox" And TempColumnDisplayType <> "ImageField" _
                    And TempColumnDisplayType <> "BinaryField" And TempColumnDisplayType <> "" Then

                ' Outside metadata mode, a visible NOT NULL column is required, and
                ' RulesMandatoryField can also make a column required whether it is visible or
                ' not. In metadata mode, every column that reaches this block is required.
                If UseMetaData = False Then
                    If Me.AllowDBNull = False And Visible = True Then
                        RequiredField = True
                    End If
                End If

                If UseMetaData Then
                    RequiredField = True
                Else
                    Dim edsRequire As Boolean = FindCustomParamBooleanWithDefault("RulesMandatoryField", False)
                    If edsRequire Then
                        RequiredField = True
                    End If
                End If

                ' Numeric columns get a numeric validator when they are decimal and an integer
                ' validator otherwise, regardless of visibility.
                If IsNumeric Then
                    If IsDecimal Then
                        NumericValidatorRequired = True
                    Else
                        IntegerValidatorRequired = True
                    End If
                End If

            End If


            ' Regex checks apply only to visible single-line TextBox controls, not to MLTextBox.
            If TempColumnDisplayType = "TextBox" And Visible Then

                'determine if regex validators should be added
                If UseMetaData = False Then
                    ' Outside metadata mode, both the pattern and the message must be present.
                    If RegexPattern <> "" And RegexValidationMessage <> "" Then
                        RegexValidatorRequired = True
                    End If
                End If
                If UseMetaData Then
                    RegexValidatorRequired = True
                End If
                ' A numeric or integer validator takes the place of the regex validator, even in
                ' metadata mode.
                If IntegerValidatorRequired Or NumericValidatorRequired Then
                    RegexValidatorRequired = False
                End If


            End If


            ' Range validators apply to visible TextBox and DateTimePicker controls. Outside
            ' metadata mode, the lower value, upper value and message must all be present.
            If (TempColumnDisplayType = "TextBox" Or TempColumnDisplayType = "DateTimePicker") And Visible Then

                'determine if range validators should be added
                If UseMetaData = False Then
                    If RangeLowerValue <> "" And RangeUpperValue <> "" And RangeValidationMessage <> "" Then
                        RangeValidatorRequired = True
                    End If
                End If
                If UseMetaData Then
                    RangeValidatorRequired = True
                End If

            End If

            ' A width of 0 means the width is not set. A multi-line box then gets 50, and any
            ' other type takes the column's DefaultDisplayLength. With no TextBoxWidth parameter
            ' and a DefaultDisplayLength of "20", a TextBox gets 20 and an MLTextBox gets 50.
            TextBoxWidth = ExtractInteger(Generator.ParametersWithDefault("TextBoxWidth", "0"))
            If TextBoxWidth = 0 And TempColumnDisplayType = "MLTextBox" Then
                TextBoxWidth = 50
            End If
            If TextBoxWidth = 0 And TempColumnDisplayType <> "MLTextBox" Then
                TextBoxWidth = ExtractInteger(Me.DefaultDisplayLength)
            End If

            ' Height likewise falls back to 5 when the parameter is missing or 0.
            TextBoxHeight = ExtractInteger(Generator.ParametersWithDefault("TextBoxHeight", "0"))
            If TextBoxHeight = 0 Then
                TextBoxHeight = 5
            End If

            Return TempColumnDisplayType

        End Function

        ''' <summary>
        ''' Maps a display type to the prefix of its control name. It also covers names
        ''' GetColumnDisplayType never returns, such as HeaderLabel and the validator kinds, so a
        ''' column's label and validators get distinct names. BinaryField and any unknown name give
        ''' an empty prefix, and TextBox and MLTextBox share "txt".
        ''' </summary>
        Public Function DisplayTypePrefix(ByVal SelectedColumnDisplayType As String) As String
            Dim DisplayTypePrefixValue As String = ""
            If SelectedColumnDisplayType = "ImageField" Then
                DisplayTypePrefixValue = "cif"
            ElseIf SelectedColumnDisplayType = "Label" Then
                DisplayTypePrefixValue = "lbl"
            ElseIf SelectedColumnDisplayType = "BinaryField" Then
                DisplayTypePrefixValue = ""
            ElseIf SelectedColumnDisplayType = "MonthCalendar" Then
                DisplayTypePrefixValue = "cal"
            ElseIf SelectedColumnDisplayType = "DateTimePicker" Then
                DisplayTypePrefixValue = "dtb"
            ElseIf SelectedColumnDisplayType = "TimePicker" Then
                DisplayTypePrefixValue = "tmp"
            ElseIf SelectedColumnDisplayType = "DropDownList" Then
                DisplayTypePrefixValue = "cbo"
            ElseIf SelectedColumnDisplayType = "LookupBox" Then
                DisplayTypePrefixValue = "lkb"
            ElseIf SelectedColumnDisplayType = "TreePopupBox" Then
                DisplayTypePrefixValue = "tpb"
            ElseIf SelectedColumnDisplayType = "CheckBox" Then
                DisplayTypePrefixValue = "chk"
            ElseIf SelectedColumnDisplayType = "ListBox" Then
                DisplayTypePrefixValue = "lst"
            ElseIf SelectedColumnDisplayType = "RadioButton" Then
                DisplayTypePrefixValue = "opt"
            ElseIf SelectedColumnDisplayType = "Rating" Then
                DisplayTypePrefixValue = "rat"
            ElseIf SelectedColumnDisplayType = "MLTextBox" Then
                DisplayTypePrefixValue = "txt"
            ElseIf SelectedColumnDisplayType = "TextBox" Then
                DisplayTypePrefixValue = "txt"
            ElseIf SelectedColumnDisplayType = "HeaderLabel" Then
                DisplayTypePrefixValue = "lblLabel"
            ElseIf SelectedColumnDisplayType = "RequiredField" Then
                DisplayTypePrefixValue = "Mandatory"
            ElseIf SelectedColumnDisplayType = "RequiredFieldValidator" Then
                DisplayTypePrefixValue = "valRF"
            ElseIf SelectedColumnDisplayType = "RegExValidator" Then
                DisplayTypePrefixValue = "valRE"
            ElseIf SelectedColumnDisplayType = "RangeValidator" Then
                DisplayTypePrefixValue = "valRG"
            ElseIf SelectedColumnDisplayType = "DropDownBuilder" Then
                DisplayTypePrefixValue = "ddb"
            ElseIf SelectedColumnDisplayType = "ListBoxBuilder" Then
                DisplayTypePrefixValue = "lbd"
            End If


            Return DisplayTypePrefixValue
        End Function

        ''' <summary>
        ''' With "DropDownList" and PascalCaseName "CustomerId" this gives "cboCustomerId", and with
        ''' "RangeValidator" it gives "valRGCustomerId". A BinaryField yields the bare
        ''' PascalCaseName.
        ''' </summary>
        Public Function DisplayTypeName(ByVal SelectedColumnDisplayType As String) As String
            Return DisplayTypePrefix(SelectedColumnDisplayType) & PascalCaseName
        End Function

    End Class


End Class
