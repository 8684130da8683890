' Helpers for a schema-driven generator that assembles C# source text for data-entry forms from
' ADO table and column metadata. ProcessDisplayColumns wraps each column in a ColumnExtender and
' joins the C# fragments it produces into the caller's ByRef strings, one string per template
' section. CascadeItems reads each column's ColumnDisplayType XML and stores, for each dropdown or
' popup that depends on another column, the C# that refills it when that column changes.
' HasChildrenCheck and TableExists decide whether the table has child relationships to show as
' grids. A CascadeItems instance must be built before its lookup and wire-up methods return
' anything.
Imports System.Xml
Imports System.Xml.XPath
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Partial Public Class Template

    ''' <summary>
    ''' Linear scan that returns True at the first table whose name matches under the = operator.
    ''' This differs from the ToUpper comparisons used in CascadeItems. An empty collection gives
    ''' False.
    ''' </summary>
    Public Function TableExists(ByVal tblname As String, ByVal tbls As ADOTables) As Boolean
        Dim tbl As ADOTable
        For Each tbl In tbls
            If tbl.TableName = tblname Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The column counts as mandatory only if it is updatable and mandatory on add or on update.
    ''' For example, MandatoryOnAdd True on a non-updatable column gives False.
    ''' </summary>
    Public Function HasMandatoryFields(ByRef objColumn As ADOColumn) As Boolean
        Dim IsMandatory As Boolean = False
        Dim OnAdd As Boolean
        Dim OnUpdate As Boolean

        OnAdd = objColumn.SimpleBusinessRules.MandatoryOnAdd
        OnUpdate = objColumn.SimpleBusinessRules.MandatoryOnUpdate
        If (objColumn.Updatable AndAlso (OnAdd Or OnUpdate)) Then IsMandatory = True

        Return IsMandatory
    End Function

    ''' <summary>
    ''' Holds one CascadeItem for each column of a table whose combo must be refilled when another
    ''' column's value changes. Items are keyed by that source column.
    ''' </summary>
    Public Class CascadeItems
        Private CascadeItemsArray As ArrayList

        Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)
            CascadeItemsArray = New ArrayList

            ' Every column is examined. The ColumnDisplayType custom parameter defaults to an
            ' empty string when the column does not set it.
            For Each objColumn As ADOColumn In objTable.Columns
                ' Obtain the control type and other info for the Update data mode
                Dim XMLString As String = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
                Dim ControlType As String = Generator.GetXMLElement(XMLString, "ControlType")
                Dim LookupConnectionDefault As String = Generator.GetXMLElement(XMLString, "LookupConnectionDefault")
                Dim LookupTable As String = Generator.GetXMLElement(XMLString, "LookupTable")
                Dim LookupColumn As String = Generator.GetXMLElement(XMLString, "LookupColumn")
                Dim LookupValue As String = Generator.GetXMLElement(XMLString, "LookupValue")
                Dim LookupValue2 As String = Generator.GetXMLElement(XMLString, "LookupValue2")
                ' A second lookup value is appended to the first with a comma, so "Name" and
                ' "Code" become "Name,Code".
                If LookupValue2 <> "" Then
                    LookupValue = LookupValue & "," & LookupValue2
                End If
                Dim ParameterColumn As String = Generator.GetXMLElement(XMLString, "ParameterColumn")
                Dim ParameterCondition As String = Generator.GetXMLElement(XMLString, "ParameterCondition")

                Dim FixedList As String = Generator.GetXMLElement(XMLString, "FixedList")
                Dim FixedListItems As String = Generator.GetXMLElement(XMLString, "FixedListItems")
                Dim CascadeColumn As String = Generator.GetXMLElement(XMLString, "CascadeColumn")
                ' The column being processed is the target that gets refilled. CascadeColumn names
                ' the source column whose change triggers the refill.
                Dim CascadeToColumn As String = objColumn.ColumnName

                Dim CascadeCode As String

                ' The block header is built for every column but kept only when the condition
                ' below holds. The emitted C# reads the target combo's current value into
                ' ColumnValue, leaving it empty when nothing is selected.
                CascadeCode = "			// Cascade the changes to the cbo" & objColumn.PascalCaseName & " ComboBox" & Environment.NewLine
                CascadeCode += "			{" & Environment.NewLine
                CascadeCode += "			string ColumnValue = """";" & Environment.NewLine
                CascadeCode += "			if (cbo" & objColumn.PascalCaseName & ".SelectedItem != null && cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)" & Environment.NewLine
                CascadeCode += "			{" & Environment.NewLine
                CascadeCode += "				ColumnValue = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString();" & Environment.NewLine
                CascadeCode += "			}" & Environment.NewLine

                Dim CascadeColumValueString As String = ""

                ' Only non-fixed-list DropDown or Popup controls that name a CascadeColumn get a
                ' cascade item. "True" must match exactly for FixedList to exclude a column.
                If (ControlType = "DropDown" Or ControlType = "Popup") And FixedList <> "True" And (CascadeColumn <> "") Then
                    ' Emits the start of a PopulateDropDown call. Its arguments are the
                    ' connection-string name (the lookup connection plus "ConnectionString"), the
                    ' combo's Items, the lookup table, the value column(s) and the display column,
                    ' followed by ColumnValue. The filter and null arguments are added further
                    ' down.
                    CascadeCode += "			UISupport.PopulateDropDown(""" & LookupConnectionDefault & "ConnectionString"", cbo" & objColumn.PascalCaseName & ".Items,""" & _
                        LookupTable & _
                        """,""" & _
                        LookupValue & _
                        """,""" & _
                        LookupColumn & _
                        """,ColumnValue,"

                    ' An optional fixed condition is placed before the cascade test and joined to
                    ' it with " And ".
                    If ParameterColumn <> "" Then
                        CascadeColumValueString = CascadeColumValueString & ParameterColumn & " " & ParameterCondition & " And "
                    End If
                    CascadeColumValueString = CascadeColumValueString & CascadeColumn & " = "
                    ' Quoting follows IsNumeric of the CascadeColumn when it is in this table,
                    ' else of this target column.
                    Dim objValueColumn As ADOColumn = objColumn
                    ' The comparison ignores case. If several columns match, the last one wins; if
                    ' none match, the target column itself decides the quoting.
                    For Each objCandidate As ADOColumn In objTable.Columns
                        If objCandidate.ColumnName.ToUpper = CascadeColumn.ToUpper Then objValueColumn = objCandidate
                    Next
                    ' A text key opens a single quote inside the SQL literal. The matching closing
                    ' quote is appended after the EncodeSql call below.
                    If Not objValueColumn.IsNumeric Then
                        CascadeColumValueString &= "'"
                    End If
                    ' Wraps the filter in quotes so it becomes a C# string expression. For
                    ' example, ParameterColumn "Active", ParameterCondition "= 1" and
                    ' CascadeColumn "RegionID" on a numeric column give "Active = 1 And RegionID =
                    ' " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(
                    ' System.Globalization.CultureInfo.InvariantCulture).
                    CascadeColumValueString = """" & CascadeColumValueString & """"
                    If objValueColumn.IsNumeric Then
                        CascadeColumValueString &= " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        ' For a non-numeric CascadeColumn "Country", the emitted expression is
                        ' "Country = '" + StringHandling.EncodeSql(CascadeColumnValue) + "'".
                        ' CascadeColumnValue is not declared in this snippet, so the code that
                        ' inserts it must supply that variable.
                        CascadeColumValueString &= " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If
                    CascadeCode &= CascadeColumValueString
                    If objColumn.AllowDBNull Then
                        CascadeCode &= ",true,""<none>"");"
                    Else
                        CascadeCode &= ",false,"""");"
                    End If
                    ' This closes the block opened by the first brace. No newline follows it, so
                    ' snippets joined by CascadeWireUpCode run on from the closing brace.
                    CascadeCode &= Environment.NewLine & "			}"

                    Dim item As New CascadeItem(CascadeColumn, CascadeToColumn, CascadeCode)
                    CascadeItemsArray.Add(item)

                End If
            Next
        End Sub

        ''' <summary>
        ''' Scans every item without stopping early and compares names case-insensitively. It
        ''' returns False when no cascade targets were found.
        ''' </summary>
        Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean
            Dim Found As Boolean = False
            For Each item As CascadeItem In CascadeItemsArray
                If item.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    Found = True
                End If
            Next
            Return Found
        End Function

        ''' <summary>
        ''' Same scan as IsCascadeFromColumn, but it matches the refilled column instead of the
        ''' triggering one.
        ''' </summary>
        Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean
            Dim Found As Boolean = False
            For Each item As CascadeItem In CascadeItemsArray
                If item.CascadeToColumn.ToUpper = ColumnName.ToUpper Then
                    Found = True
                End If
            Next
            Return Found
        End Function

        ''' <summary>
        ''' Concatenates the code of every item triggered by the column, in the table's column
        ''' order. If the column triggers nothing, the result is an empty string.
        ''' </summary>
        Public Function CascadeWireUpCode(ByVal ColumnName As String) As String
            Dim WireUpCode As String = ""
            For Each item As CascadeItem In CascadeItemsArray
                If item.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    WireUpCode &= item.CascadeCode
                End If
            Next
            Return WireUpCode
        End Function

    End Class

    ''' <summary>
    ''' Plain holder pairing a source column and a target column with the generated C# block that
    ''' links them.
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

    ''' <summary>
    ''' Counts child relationships whose foreign-key table is among the generated tables.
    ''' RelationshipSelect and RelationshipChildCollection default to "True", but
    ''' RelationshipChildTabControl has no default and must be exactly "Show As Grid".
    ''' </summary>
    Public Function HasChildrenCheck(ByRef Generator As SchemaGenerator) As Boolean
        Dim Counter As Integer = 0

        For Each objRelationship As ADORelationship In Generator.Table.ChildRelationships
            If TableExists(objRelationship.FKTableName, Generator.Tables) Then
                Dim ColumnDescription As String = objRelationship.FindCustomParam("SelectRelationship")

                If Generator.GetXMLElement(ColumnDescription, "RelationshipSelect", "True") = "True" _
                AndAlso Generator.GetXMLElement(ColumnDescription, "RelationshipChildCollection", "True") = "True" _
                AndAlso Generator.GetXMLElement(ColumnDescription, "RelationshipChildTabControl") = "Show As Grid" Then
                    Counter += 1
                End If
            End If
        Next

        If Counter > 0 Then
            HasChildrenCheck = True
        Else
            HasChildrenCheck = False
        End If
    End Function


    ''' <summary>
    ''' Every output string is cleared first, so earlier contents are discarded. Each fragment then
    ''' grows in column order, and only the column whose name equals SkipColumnName is left out.
    ''' </summary>
    Public Sub ProcessDisplayColumns(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable, ByVal UseMetaData As Boolean, ByVal SelectStringTag As String, ByRef RenderControls As String, ByRef RenderApplyMetadata As String, ByRef ExtractControlValues As String, ByRef RenderAddModeBusinessRules As String, ByRef RenderUpdateModeBusinessRules As String, ByRef InitializeDisplayFields As String, ByRef LoadDisplayFields As String, ByRef FieldDefinition As String, ByRef CopyTempImages As String, ByVal SkipColumnName As String)
        RenderControls = ""
        RenderApplyMetadata = ""
        ExtractControlValues = ""
        RenderAddModeBusinessRules = ""
        RenderUpdateModeBusinessRules = ""
        InitializeDisplayFields = ""
        LoadDisplayFields = ""
        FieldDefinition = ""
        CopyTempImages = ""

        Dim NewColumn As ColumnExtender
        For Each objColumn As ADOColumn In objTable.Columns
            ' Process the displaycolumns
            ' Extract the column attributes to determine if this is a display column and if so, what format
            If SkipColumnName <> objColumn.ColumnName Then
                ' The select setting is upper-cased before ColumnExtender sees it, so comparisons
                ' on it must use upper-case values.
                Dim SelectString As String = objColumn.FindCustomParam(SelectStringTag).ToUpper

                NewColumn = New ColumnExtender(Generator, objTable, objColumn, SelectString, UseMetaData)

                RenderControls &= NewColumn.RenderControlCS
                RenderApplyMetadata &= NewColumn.RenderApplyMetadataCS
                ExtractControlValues &= NewColumn.ExtractControlValuesCS
                RenderAddModeBusinessRules &= NewColumn.RenderAddModeBusinessRulesCS
                RenderUpdateModeBusinessRules &= NewColumn.RenderUpdateModeBusinessRulesCS
                InitializeDisplayFields &= NewColumn.InitializeDisplayFieldsCS
                LoadDisplayFields &= NewColumn.LoadDisplayFieldsCS
                FieldDefinition &= NewColumn.FieldDefinitionCS
                CopyTempImages &= NewColumn.CopyTempImagesCS
            End If
        Next

        ' Each section loses exactly one trailing newline, which leaves the template to decide the
        ' line break after the inserted text.
        RenderControls = RemoveTrailingNewLine(RenderControls)
        RenderApplyMetadata = RemoveTrailingNewLine(RenderApplyMetadata)
        ExtractControlValues = RemoveTrailingNewLine(ExtractControlValues)
        RenderAddModeBusinessRules = RemoveTrailingNewLine(RenderAddModeBusinessRules)
        RenderUpdateModeBusinessRules = RemoveTrailingNewLine(RenderUpdateModeBusinessRules)
        InitializeDisplayFields = RemoveTrailingNewLine(InitializeDisplayFields)
        LoadDisplayFields = RemoveTrailingNewLine(LoadDisplayFields)
        FieldDefinition = RemoveTrailingNewLine(FieldDefinition)
        ' The wrapper is added only when some column produced image-copy code, so the generated
        ' block exists only if needed and runs only when _txtAddMode.Text equals "true". The
        ' wrapper's own final newline is stripped again below.
        If CopyTempImages.Length <> 0 Then
            ' Add wrapper code for adding copies of temp images
            Dim Begin As String = ""
            Begin &= "						// Copy Temporay Images to the new record" & Environment.NewLine
            Begin &= "						if (_txtAddMode.Text == ""true"")" & Environment.NewLine
            Begin &= "						{" & Environment.NewLine
            Dim Ending As String = ""
            Ending &= "						}" & Environment.NewLine
            CopyTempImages = Begin & CopyTempImages & Ending
        End If
        CopyTempImages = RemoveTrailingNewLine(CopyTempImages)

    End Sub

    ''' <summary>
    ''' Removes one Environment.NewLine when the text ends with it. For "a" followed by CRLF (length
    ''' 3), LastIndexOf gives 1 and 1 + 2 = 3, so "a" is returned. Text with no newline gives -1 + 2
    ''' = 1, which never equals a length above 1, so it is unchanged. Text of length 0 or 1 is
    ''' always returned as is.
    ''' </summary>
    Private Function RemoveTrailingNewLine(ByVal RawText As String) As String
        Dim PatternText As String

        PatternText = RawText
        If (RawText.Length > 1) And ((RawText.LastIndexOf(Environment.NewLine) + Environment.NewLine.Length) = RawText.Length) Then
            PatternText = RawText.Substring(0, RawText.Length - Environment.NewLine.Length)
        End If
        Return PatternText
    End Function

    Partial Public Class ColumnExtender
        Inherits ADOColumn

        Private SelectString As String
        Private ColumnDescription As String = ""
        ''' <summary>
        ''' Set in the constructor to three tab characters.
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
        Private ListLoadFromStateEngine As Boolean = False
        Private StateSourceConnection As String = ""
        Private StateSourceTable As String = ""
        Private StateSourceColumn As String = ""
        Private PopupAddButton As String = ""
        Private PopupShowIDColumn As String = ""
        Private DistinctValues As String = ""
        Private PopupGridPageSize As String = ""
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
        ''' <summary>
        ''' Starts False here. ResetValidatorExtender can only switch it off, never on.
        ''' </summary>
        Private UseValidatorExtenders As Boolean = False
        Private WatermarkText As String = ""
        Private IsNumericUpDown As Boolean = False
        Private LowerValue As Integer = 0
        Private UpperValue As Integer = 0
        Private TablePascalCaseName As String = ""
        Private WebServicesDir As String = ""
        Private ForcedFieldConvertToFunction As String = ""
        Private QualifiedLookupTable As String = ""
        Private VBTabChar As String = ""
        Private UseLINQ As Boolean = False

        ''' <summary>
        ''' The base is built from the source column before generator, table and options are stored.
        ''' ColumnDisplayType must be computed before ResetValidatorExtender, because that method
        ''' branches on it.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByRef objTable As ADOTable, ByRef objColumn As ADOColumn, ByVal SelectString As String, ByVal UseMetaData As Boolean)
            MyBase.New(objColumn)
            Me.Generator = Generator
            Me.adoTable = objTable
            Me.SelectString = SelectString
            Me.UseMetaData = UseMetaData

            SelectedNamespace = Generator.ParametersWithDefault("NameSpace", "")
            ' LINQ output is selected only when LayerArchitecture exactly equals "LINQ To SQL".
            ' Any other value, or none, leaves it off.
            If Generator.ParametersWithDefault("LayerArchitecture", "") = "LINQ To SQL" Then UseLINQ = True

            ColumnDisplayType = GetColumnDisplayType()
            ResetValidatorExtender()

            VBTabChar = Microsoft.VisualBasic.ControlChars.Tab
            DesignerCodeIndent = VBTabChar & VBTabChar & VBTabChar
        End Sub

        ''' <summary>
        ''' Turns validator extenders off for the DateTimePicker, TimePicker, LookupBox and
        ''' TreePopupBox display types. Any other display type leaves the current value unchanged.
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


    End Class

End Class
