' Generates C# source fragments and per-column settings used to emit data-entry screens from a
' database schema. CascadeItems scans a table's columns and reads each column's ColumnDisplayType
' custom XML. For drop-down or popup columns that name a CascadeColumn, it builds a C# block that
' refills that column's combo box from its lookup table, filtered by the value of the cascade
' source column. Each block is stored as a CascadeItem keyed by source and target column, and the
' query functions match those names without regard to case. ColumnExtender wraps an ADOColumn and
' reads its custom and generator parameters once in its constructor, deriving the control type and
' which validators apply; Generator and adoTable must be set before GetColumnDisplayType runs, and
' ResetValidatorExtender must run after it.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Partial Public Class Template

	Partial Public Class CascadeItems
		''' <summary>
		''' Filled only by the constructor, in the table's column order; the three query functions
		''' read it and never change it.
		''' </summary>
		Private CascadeItemsArray As New ArrayList
		Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)
			Dim LookupTable As String
			Dim ColumnChoice As String
			Dim LookupConnectionDefault As String
			Dim LookupColumn As String
			Dim LookupValue As String
			Dim LookupValue2 As String
			Dim ParameterColumn As String
			Dim ParameterCondition As String
			Dim FixedList As String
			Dim FixedListItems As String
			Dim CascadeColumn As String
			Dim ColumnName As String

			' Every element is read from the same ColumnDisplayType XML, and a missing parameter
			' yields "", so a column with no configuration fails the test below and adds no item.
			For Each objColumn As ADOColumn In objTable.Columns
				' Get the Cascade Popup Column configuration details for this Column
				Dim ColumnCustomSchema As String = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
				ColumnChoice = Generator.GetXMLElement(ColumnCustomSchema, "ControlType")
				LookupConnectionDefault = Generator.GetXMLElement(ColumnCustomSchema, "LookupConnectionDefault")
				LookupTable = Generator.GetXMLElement(ColumnCustomSchema, "LookupTable")
				LookupColumn = Generator.GetXMLElement(ColumnCustomSchema, "LookupColumn")
				LookupValue = Generator.GetXMLElement(ColumnCustomSchema, "LookupValue")
				LookupValue2 = Generator.GetXMLElement(ColumnCustomSchema, "LookupValue2")
				' Two value columns travel as one comma-separated string literal in the generated
				' call, e.g. LookupValue "ID" and LookupValue2 "Code" become "ID,Code".
				If LookupValue2 <> "" Then LookupValue += "," & LookupValue2
				ParameterColumn = Generator.GetXMLElement(ColumnCustomSchema, "ParameterColumn")
				ParameterCondition = Generator.GetXMLElement(ColumnCustomSchema, "ParameterCondition")
				FixedList = Generator.GetXMLElement(ColumnCustomSchema, "FixedList")
				FixedListItems = Generator.GetXMLElement(ColumnCustomSchema, "FixedListItems")
				CascadeColumn = Generator.GetXMLElement(ColumnCustomSchema, "CascadeColumn")
				ColumnName = objColumn.ColumnName

				' The generated block is wrapped in braces so that its local ColumnValue is scoped
				' to it; CascadeWireUpCode can concatenate several blocks into one method, and
				' without the braces the repeated C# declarations would not compile.
				Dim PopulateCode As String = ""
				PopulateCode += "			// Cascade the changes to the cbo" & objColumn.PascalCaseName & " ComboBox" & Environment.NewLine
				PopulateCode += "			{" & Environment.NewLine
				PopulateCode += "			string ColumnValue = """";" & Environment.NewLine
				' A null selection or an empty selected value leaves ColumnValue as "" in the
				' generated code; the value is then passed to PopulateDropDown below.
				PopulateCode += "			if (cbo" & objColumn.PascalCaseName & ".SelectedItem != null && cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)" & Environment.NewLine
				PopulateCode += "			{" & Environment.NewLine
				PopulateCode += "				ColumnValue = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString();" & Environment.NewLine
				PopulateCode += "			}" & Environment.NewLine
				Dim AdditionalFilter As String = ""
				' The ControlType and FixedList comparisons are exact and case-sensitive. A block
				' is kept only for a DropDown or Popup column whose FixedList is anything other
				' than "True" and which names a CascadeColumn. For other columns the text built
				' above is discarded.
				If ((ColumnChoice = "DropDown") Or (ColumnChoice = "Popup")) And FixedList <> "True" And CascadeColumn <> "" Then

					' The connection argument is LookupConnectionDefault with "ConnectionString"
					' appended; for example, "Main" yields "MainConnectionString". The target
					' combo's Items, the lookup table, the value columns, the display column and
					' the current ColumnValue follow.
					PopulateCode += "			UISupport.PopulateDropDown(""" & LookupConnectionDefault & "ConnectionString"", cbo" & objColumn.PascalCaseName & ".Items," & """" & LookupTable & """" & ",""" & LookupValue _
						& """,""" & LookupColumn & """,ColumnValue,"
					' The optional parameter filter becomes a fixed prefix joined to the cascade
					' test with " And ", e.g. "Active = 1 And ".
					If ParameterColumn <> "" Then
						AdditionalFilter += ParameterColumn & " " & ParameterCondition & " And "
					End If
					' Builds a C# string expression for the filter; the generated code must have a
					' CascadeColumnValue variable in scope wherever this block is inserted.
					' Example for a numeric column with ParameterColumn "Active",
					' ParameterCondition "= 1" and CascadeColumn "RegionID": "Active = 1 And
					' RegionID = " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(
					' System.Globalization.CultureInfo.InvariantCulture).
					AdditionalFilter += CascadeColumn & " = "
					' The quoting choice follows IsNumeric of CascadeColumn when it is in this
					' table, else of the column being filled.
					Dim objValueColumn As ADOColumn = objColumn
					' The loop has no early exit, so if two columns match CascadeColumn without
					' regard to case, the last one decides the quoting.
					For Each objCandidate As ADOColumn In objTable.Columns
						If objCandidate.ColumnName.ToUpper = CascadeColumn.ToUpper Then objValueColumn = objCandidate
					Next
					' For a text column, the opening quote goes inside the literal and the closing
					' quote is added after the encoded value, giving for example "RegionCode = '"
					' + StringHandling.EncodeSql(CascadeColumnValue) + "'".
					If Not objValueColumn.IsNumeric Then AdditionalFilter += "'"
					AdditionalFilter = """" & AdditionalFilter & """"
					If objValueColumn.IsNumeric Then
						AdditionalFilter += " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
					Else
						AdditionalFilter += " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
					End If
					PopulateCode += AdditionalFilter
					If objColumn.AllowDBNull Then
						PopulateCode += ",true,""<none>"");"
					Else
						PopulateCode += ",false,"""");"
					End If
					' Closes the brace opened at the start of the block. No newline follows it, so
					' blocks joined by CascadeWireUpCode run on directly into one another.
					PopulateCode += Environment.NewLine & "			}"
					' The source is the CascadeColumn name and the target is this column, so
					' selecting a value in the source column's control is what drives this block.
					CascadeItemsArray.Add(New CascadeItem(CascadeColumn, ColumnName, PopulateCode))
				End If
			Next

		End Sub
		''' <summary>
		''' Matches without regard to case, scans the whole list without stopping early, and returns
		''' False for an empty list or an unknown name.
		''' </summary>
		Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean
			Dim IsCascadeFromColumnBool As Boolean = False
			For Each CascadeItem As CascadeItem In CascadeItemsArray
				If CascadeItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
					IsCascadeFromColumnBool = True
				End If
			Next
			Return IsCascadeFromColumnBool
		End Function
		''' <summary>
		''' Same scan as IsCascadeFromColumn, but it matches the column that gets refilled rather
		''' than the one driving the change.
		''' </summary>
		Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean
			Dim IsCascadeToColumnBool As Boolean = False
			For Each CascadeItem As CascadeItem In CascadeItemsArray
				If CascadeItem.CascadeToColumn.ToUpper = ColumnName.ToUpper Then
					IsCascadeToColumnBool = True
				End If
			Next
			Return IsCascadeToColumnBool
		End Function
		''' <summary>
		''' Concatenates, in column order, the code of every item driven by the given column. A
		''' source that feeds several targets therefore gets all of their refill blocks, and a
		''' column that drives nothing gets "".
		''' </summary>
		Public Function CascadeWireUpCode(ByVal ColumnName As String) As String
			Dim WireUp As String = ""
			For Each CascadeItem As CascadeItem In CascadeItemsArray
				If CascadeItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
					WireUp += CascadeItem.CascadeCode
				End If
			Next
			Return WireUp
		End Function
	End Class

	''' <summary>
	''' Plain record of one cascade: the column whose change triggers the refill, the column
	''' refilled, and the generated C# block; its fields default to "" but the constructor always
	''' sets all three.
	''' </summary>
	Public Class CascadeItem
		Public CascadeFromColumn As String = ""
		Public CascadeToColumn As String = ""
		Public CascadeCode As String = ""
		Public Sub New(ByVal FromColumn As String, ByVal ToColumn As String, ByVal Code As String)
			CascadeFromColumn = FromColumn
			CascadeToColumn = ToColumn
			CascadeCode = Code
		End Sub
	End Class

    Partial Public Class ColumnExtender
        Inherits ADOColumn
        Dim SelectString As String

        Private ColumnDescription As String = ""

        ''' <summary>
        ''' Holds three tab characters; it is set at the end of the constructor from VBTabChar.
        ''' </summary>
        Private DesignerCodeIndent As String
        Private Visible As Boolean = True
        Private RequiredField As Boolean = False
        Private NumericValidatorRequired As Boolean = False
        Private IntegerValidatorRequired As Boolean = False
        Private RangeValidatorRequired As Boolean = False
        Private RegexValidatorRequired As Boolean = False
        Private DbPrefix As String = ""
        Private ColumnNameXML As String = ""
        Private ColumnDescriptionXML As String = ""
        Private LookupLookupConnectionDefault As String = ""
        Private LookupTable As String = ""
        Private LookupColumn As String = ""
        Private DateControl As String = ""
        Private LookupValue As String = ""
        Private SortColumn As String = ""
        Private SortType As String = ""

        Private LookupValue2 As String = ""
        Private ParameterColumn As String = ""
        Private ParameterCondition As String = ""
        Private DefaultControlValue As String = ""
        Private FalseValue As String = ""
        Private TrueValue As String = ""
        Private FixedList As String = ""
        Private FixedListItems As String = ""
        Private EditSelectString As String = ""

        Private ParentColumn As String = ""
        Private ChildColumn As String = ""
        Private CascadeColumn As String = ""
        Private CascadeDBColumn As String = ""
        Private LoadStateFrom As String = ""
        ''' <summary>
        ''' True only when LoadStateFrom is exactly "StateEngine"; every other value, including "",
        ''' gives False.
        ''' </summary>
        Private ListLoadFromStateEngine As Boolean = False
        Private StateSourceConnection As String = ""
        Private StateSourceTable As String = ""
        Private StateSourceColumn As String = ""

        Private PopupAddButton As String = ""
        Private PopupShowIDColumn As String = ""
        Private DistinctValues As String = ""
        Private PopupGridPageSize As String = ""
        ''' <summary>
        ''' Computed at the end of GetColumnDisplayType from generator parameters, with fallbacks
        ''' that depend on the chosen control type.
        ''' </summary>
        Private TextBoxWidth As Integer = 0
        Private TextBoxHeight As Integer = 0
        Private RegexPattern As String = ""
        Private RegexValidationMessage As String = ""
        Private RangeLowerValue As String = ""
        Private RangeUpperValue As String = ""
        Private RangeValidationMessage As String = ""
        Private EncryptField As Boolean = False
        Private UseMetaData As Boolean = False
        Private FieldConvertToFunction As String = ""
        Private UseValidatorExtenders As Boolean = False
        Private WatermarkText As String = ""
        Private IsNumericUpDown As Boolean = False
        ''' <summary>
        ''' Integer bounds read from the ColumnDisplayType XML, separate from the string range
        ''' values read from the RangeBusinessRule XML.
        ''' </summary>
        Private LowerValue As Integer = 0
        Private UpperValue As Integer = 0
        Private TablePascalCaseName As String = ""
        Private WebServicesDir As String = ""
        Private ForcedFieldConvertToFunction As String = ""
        ''' <summary>
        ''' Bracket-quoted lookup table name, optionally prefixed with its bracketed schema; built
        ''' in GetColumnDisplayType.
        ''' </summary>
        Private QualifiedLookupTable As String = ""
        Private VBTabChar As String = ""
        Private UseLINQ As Boolean = False

        ''' <summary>
        ''' The order of steps matters. Generator and adoTable are read by GetColumnDisplayType,
        ''' UseLINQ must be set before it runs because the uniqueidentifier branch checks it, and
        ''' ResetValidatorExtender needs the display type just computed.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByRef adoTable As ADOTable, ByRef adoColumn As ADOColumn, ByVal SelectString As String, ByVal UseMetaData As Boolean)
            MyBase.New(adoColumn)
            Me.Generator = Generator
            Me.adoTable = adoTable
            Me.SelectString = SelectString
            Me.UseMetaData = UseMetaData
            SelectedNamespace = Generator.ParametersWithDefault("NameSpace", "")
            ' The match is exact, so only the value "LINQ To SQL" turns on the LINQ conversion
            ' rules.
            If Generator.ParametersWithDefault("LayerArchitecture", "") = "LINQ To SQL" Then
                UseLINQ = True
            End If
            ColumnDisplayType = GetColumnDisplayType()
            ' Runs after GetColumnDisplayType has copied the table's EditUseValidatorExtenders
            ' setting, so it overrides that setting for picker and popup controls.
            ResetValidatorExtender()

            ' Assigned only after GetColumnDisplayType, so code that reads VBTabChar during that
            ' call still sees "".
            VBTabChar = "	"
            DesignerCodeIndent = VBTabChar & VBTabChar & VBTabChar
        End Sub

        ''' <summary>
        ''' Only switches extenders off, for date-time, time, lookup and tree popup controls; for
        ''' any other type it leaves the current value as it is.
        ''' </summary>
        Public Sub ResetValidatorExtender()
            If ColumnDisplayType = "DateTimePicker" Then
                UseValidatorExtenders = False
            ElseIf ColumnDisplayType = "TimePicker" Then
                UseValidatorExtenders = False
            ElseIf ColumnDisplayType = "LookupBox" Then
                UseValidatorExtenders = False
            ElseIf ColumnDisplayType = "TreePopupBox" Then
                UseValidatorExtenders = False
            End If
        End Sub

        ''' <summary>
        ''' Loads the column's custom settings into fields, chooses the control type by ordered
        ''' rules, then sets the validator flags and text box size from that type. It is called for
        ''' these side effects as well as for its return value.
        ''' </summary>
        Public Function GetColumnDisplayType() As String
            ' Import app was crashing if not using WS as the web servies dir
            ' Setting default to currently set. 
            ' Templates: Fix hard-coded default WebServicesDir
            WebServicesDir = Generator.ParametersWithDefault("WebServicesDir", "WS")
            TablePascalCaseName = adoTable.PascalCaseName
            Dim ControlType As String
            Dim NewDefaultControlType As String = ""
            ' Falls back to the column name when there is no Description parameter; the same text
            ' is escaped once for C# and once for XML.
            ColumnDescription = Generator.EscapedCS(FindCustomParamWithDefault("Description", ColumnName))
            ColumnNameXML = Generator.EscapedXML(ColumnName)
            ColumnDescriptionXML = Generator.EscapedXML(FindCustomParamWithDefault("Description", ColumnName))
            Dim ColumnCustomSchema As String = FindCustomParam("ColumnDisplayType")
            ControlType = Generator.GetXMLElement(ColumnCustomSchema, "ControlType")
            ControlType = Generator.GetXMLElement(ColumnCustomSchema, "ControlType")
            LookupLookupConnectionDefault = Generator.GetXMLElement(ColumnCustomSchema, "LookupConnectionDefault")
            LookupTable = Generator.GetXMLElement(ColumnCustomSchema, "LookupTable")
            LookupColumn = Generator.GetXMLElement(ColumnCustomSchema, "LookupColumn")
            DateControl = Generator.GetXMLElement(ColumnCustomSchema, "DateControl")
            LookupValue = Generator.GetXMLElement(ColumnCustomSchema, "LookupValue")
            SortColumn = ""
            SortType = Generator.GetXMLElement(ColumnCustomSchema, "SortType")
            ' An empty SortType leaves SortColumn as "". "Specified Column" reads the SortColumn
            ' element, "Display Value" uses LookupColumn, and any other non-empty value sorts by
            ' LookupValue.
            If SortType <> "" Then
                If SortType = "Specified Column" Then
                    SortColumn = Generator.GetXMLElement(ColumnCustomSchema, "SortColumn")
                ElseIf SortType = "Display Value" Then
                    SortColumn = LookupColumn
                Else
                    SortColumn = LookupValue
                End If
            End If
            LookupValue2 = Generator.GetXMLElement(ColumnCustomSchema, "LookupValue2")
            ParameterColumn = Generator.GetXMLElement(ColumnCustomSchema, "ParameterColumn")
            ParameterCondition = Generator.GetXMLElement(ColumnCustomSchema, "ParameterCondition")
            FalseValue = Generator.GetXMLElement(ColumnCustomSchema, "FalseValue")
            TrueValue = Generator.GetXMLElement(ColumnCustomSchema, "TrueValue")
            FixedList = Generator.GetXMLElement(ColumnCustomSchema, "FixedList")
            FixedListItems = Generator.GetXMLElement(ColumnCustomSchema, "FixedListItems")
            ParentColumn = Generator.GetXMLElement(ColumnCustomSchema, "PopupTreeParentColumn")
            ChildColumn = Generator.GetXMLElement(ColumnCustomSchema, "PopupTreeChildColumn")
            CascadeColumn = Generator.GetXMLElement(ColumnCustomSchema, "CascadeColumn")
            CascadeDBColumn = Generator.GetXMLElement(ColumnCustomSchema, "CascadeDBColumn")
            PopupAddButton = Generator.GetXMLElement(ColumnCustomSchema, "PopupAddButton")
            PopupShowIDColumn = Generator.GetXMLElement(ColumnCustomSchema, "PopupShowIDColumn")
            DistinctValues = Generator.GetXMLElement(ColumnCustomSchema, "DistinctValues")
            PopupGridPageSize = Generator.GetXMLElement(ColumnCustomSchema, "PopupGridPageSize")

            Dim ListLoadStateCustomSchema As String = FindCustomParam("ListLoadState")
            LoadStateFrom = Generator.GetXMLElement(ListLoadStateCustomSchema, "LoadStateFrom")
            ListLoadFromStateEngine = (LoadStateFrom = "StateEngine")
            StateSourceConnection = Generator.GetXMLElement(ListLoadStateCustomSchema, "StateSourceConnection")
            StateSourceTable = Generator.GetXMLElement(ListLoadStateCustomSchema, "StateSourceTable")
            StateSourceColumn = Generator.GetXMLElement(ListLoadStateCustomSchema, "StateSourceColumn")

            Dim RegexBusinessRuleCustomSchema As String = FindCustomParam("RegExBusinessRule")
            RegexPattern = Generator.GetXMLElement(RegexBusinessRuleCustomSchema, "RegexPattern")
            RegexValidationMessage = Generator.GetXMLElement(RegexBusinessRuleCustomSchema, "RegexValidationMessage")
            Dim RangeBusinessRuleCustomSchema As String = FindCustomParam("RangeBusinessRule")
            RangeLowerValue = Generator.GetXMLElement(RangeBusinessRuleCustomSchema, "LowerValue")
            RangeUpperValue = Generator.GetXMLElement(RangeBusinessRuleCustomSchema, "UpperValue")
            RangeValidationMessage = Generator.GetXMLElement(RangeBusinessRuleCustomSchema, "RangeValidationMessage")
            ' The conversion function follows the nullable CLR type; in LINQ mode a
            ' uniqueidentifier column uses ConvertToGuid instead, and the DataType check is
            ' lowercased so it does not depend on case.
            FieldConvertToFunction = ConvertToFunction(CLRNullableVariableType)
            ForcedFieldConvertToFunction = ConvertToFunction(CLRForcedNullableVariableType)
            If DataType.ToLower() = "uniqueidentifier" And UseLINQ Then
                FieldConvertToFunction = "TypeConversion.ConvertToGuid"
                ForcedFieldConvertToFunction = "TypeConversion.ConvertToGuid"
            End If
            LowerValue = ExtractInteger(Generator.GetXMLElement(ColumnCustomSchema, "LowerValue"))
            UpperValue = ExtractInteger(Generator.GetXMLElement(ColumnCustomSchema, "UpperValue"))
            DefaultControlValue = GetDefaultControlValue()
            EncryptField = FindCustomParamBooleanWithDefault("EncryptField", False)
            UseValidatorExtenders = adoTable.FindCustomParamBooleanWithDefault("EditUseValidatorExtenders", True)
            WatermarkText = FindCustomParamWithDefault("WatermarkText", "")

            ' For example, if GetSchemaName returns "dbo" and GetTableName returns "Region", the
            ' result is [dbo].[Region]; with an empty schema it is just [Region].
            Dim QualifyingSchemaName As String = GetSchemaName(LookupTable)
            Dim PureTableName As String = GetTableName(LookupTable)
            QualifiedLookupTable = "[" & PureTableName & "]"
            If QualifyingSchemaName <> "" Then
                QualifiedLookupTable = "[" & QualifyingSchemaName & "]." & QualifiedLookupTable
            End If

            DbPrefix = Generator.Parameters("ADONETDatabaseClient")

            ' Uppercasing makes the "HIDDEN" and "DISPLAY ONLY" tests case-insensitive. Metadata
            ' mode replaces the value with "EDITABLE", so neither branch applies there.
            Dim EditSelect As String = FindCustomParam("EditSelect").ToUpper()

            ' If Using MetaData - always allow editing
            If UseMetaData Then
                EditSelect = "EDITABLE"
            End If
            ' The rules apply in a fixed order. A hidden column always becomes an invisible
            ' TextBox. A "none" default type becomes ImageField for image data, else BinaryField,
            ' and this is decided before the DISPLAY ONLY check, so binary columns are never
            ' turned into Labels. Date columns then map by DateControl, and an empty or unknown
            ' DateControl gives DateTimePicker.
            If EditSelect = "HIDDEN" Then
                NewDefaultControlType = "TextBox"
                Visible = False
            Else
                If DefaultControlType = "none" Then
                    If DataType = "image" Then
                        NewDefaultControlType = "ImageField"
                    Else
                        NewDefaultControlType = "BinaryField"
                    End If
                ElseIf EditSelect = "DISPLAY ONLY" Then
                    NewDefaultControlType = "Label"
                ElseIf DefaultControlType = "DatePicker" Then
                    If DateControl = "Calendar" Then
                        NewDefaultControlType = "MonthCalendar"
                    ElseIf DateControl = "DatePicker" Then
                        NewDefaultControlType = "DateTimePicker"
                    ElseIf DateControl = "TimePicker" Then
                        NewDefaultControlType = "TimePicker"
                    Else
                        NewDefaultControlType = "DateTimePicker" ' for backward-compatibility for older schema
                    End If
                Else
                    If ControlType = "DropDown" Then
                        NewDefaultControlType = "DropDownList"
                    ElseIf ControlType = "Popup" Then
                        NewDefaultControlType = "LookupBox"
                    ElseIf ControlType = "TreePopup" Then
                        NewDefaultControlType = "TreePopupBox"
                    ElseIf ControlType = "CheckBox" Then
                        NewDefaultControlType = "CheckBox"
                    ElseIf ControlType = "ListBox" Then
                        NewDefaultControlType = "ListBox"
                    ElseIf ControlType = "RadioButton" Then
                    ElseIf ControlType = "Rating" Then
                        NewDefaultControlType = "Rating"
                    ElseIf ControlType = "TextBox" Then
                        NewDefaultControlType = "TextBox"
                    ElseIf ControlType = "NumericUpDown" Then
                        NewDefaultControlType = "TextBox"
                        IsNumericUpDown = True
                    ElseIf IsAutoIncrement Then
                        NewDefaultControlType = "Label"
                    Else
                        If DefaultControlType = "label" Then
                            NewDefaultControlType = "Label"
                        ElseIf DefaultControlType = "checkbox" Then
                            NewDefaultControlType = "CheckBox"
                        ElseIf DefaultControlType = "text" Then
                            NewDefaultControlType = "TextBox"
                        ElseIf DefaultControlType = "textarea" Then
                            NewDefaultControlType = "MLTextBox"
                        ElseIf DefaultControlType = "none" Then
                            NewDefaultControlType = "TextBox"
                        Else
                            NewDefaultControlType = "TextBox"
                        End If
                    End If
                End If
                ' Only a plain TextBox is downgraded to a Label for a column that is not
                ' updatable. Multi-line boxes and list controls stay editable, and a NumericUpDown
                ' column keeps IsNumericUpDown set even after it becomes a Label.
                If Not Updatable Then
                    If NewDefaultControlType = "TextBox" Then
                        NewDefaultControlType = "Label"
                    End If
                End If
            End If

            ' Display-only and binary controls, ratings and check boxes never get required or type
            ' validators, nor does a RadioButton column: its type stays empty and no control is rendered.
            If Not NewDefaultControlType = "Rating" And Not NewDefaultControlType = "Label" And Not NewDefaultControlType = "CheckBox" And Not NewDefaultControlType = "ImageField" And Not NewDefaultControlType = "BinaryField" And Not NewDefaultControlType = "" Then
                ' RequiredField is only ever set here, never cleared. It is set for visible
                ' non-nullable columns outside metadata mode, for every eligible column in
                ' metadata mode, and wherever RulesMandatoryField is true.
                If Not UseMetaData And Not AllowDBNull And Visible Then
                    RequiredField = True
                End If
                If UseMetaData Then
                    RequiredField = True
                Else
                    Dim RulesMandatoryField As Boolean = FindCustomParamBooleanWithDefault("RulesMandatoryField", False)
                    If RulesMandatoryField Then
                        RequiredField = True
                    End If
                End If
                ' Decimal columns get the numeric validator and other numeric columns get the
                ' integer validator; non-numeric columns get neither.
                If IsNumeric Then
                    If IsDecimal Then
                        NumericValidatorRequired = True
                    Else
                        IntegerValidatorRequired = True
                    End If
                End If
            End If

            ' Only a visible single-line TextBox can carry a regex validator. Outside metadata
            ' mode it needs both a pattern and a message. A column that already has a numeric or
            ' integer validator never keeps the regex validator, even in metadata mode.
            If NewDefaultControlType = "TextBox" And Visible Then
                If Not UseMetaData AndAlso RegexPattern <> "" AndAlso RegexValidationMessage <> "" Then
                    RegexValidatorRequired = True
                End If
                If UseMetaData Then
                    RegexValidatorRequired = True
                End If
                If IntegerValidatorRequired Or NumericValidatorRequired Then
                    RegexValidatorRequired = False
                End If
            End If

            ' The range validator applies to visible TextBox and DateTimePicker controls and needs
            ' the lower value, the upper value and the message together unless metadata mode
            ' forces it.
            If (NewDefaultControlType = "TextBox" Or NewDefaultControlType = "DateTimePicker") And Visible Then
                If Not UseMetaData AndAlso RangeLowerValue <> "" AndAlso RangeUpperValue <> "" AndAlso RangeValidationMessage <> "" Then
                    RangeValidatorRequired = True
                End If
                If UseMetaData Then
                    RangeValidatorRequired = True
                End If
            End If

            ' A width parameter of 0, or a missing one, falls back to 50 for multi-line boxes and
            ' to the column's DefaultDisplayLength otherwise. The height likewise falls back to 5.
            TextBoxWidth = ExtractInteger(Generator.ParametersWithDefault("TextBoxWidth", "0"))
            If TextBoxWidth = 0 And NewDefaultControlType = "MLTextBox" Then
                TextBoxWidth = 50
            End If
            If TextBoxWidth = 0 And Not NewDefaultControlType = "MLTextBox" Then
                TextBoxWidth = ExtractInteger(DefaultDisplayLength)
            End If
            TextBoxHeight = ExtractInteger(Generator.ParametersWithDefault("TextBoxHeight", "0"))
            If TextBoxHeight = 0 Then
                TextBoxHeight = 5
            End If

            Return NewDefaultControlType
        End Function

    End Class
End Class
