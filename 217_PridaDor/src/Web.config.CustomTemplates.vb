Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.SchemaHandler.SchemaHandlerADO.Utilities

' begin class def
Partial Public Class Template

    Partial Public Class CascadeItems
        ''' <summary>
        ''' Holds one CascadeItem per column of the table, in the table's column order. An item is
        ''' added even when the column produces no cascade code. The ArrayList is untyped, so the
        ''' loops below convert each element back to CascadeItem.
        ''' </summary>
        Private CascadeItemsArray As New ArrayList()

        ''' <summary>
        ''' All the work happens here. For each column, the column's "ColumnDisplayType" setting is
        ''' read as a block of named XML elements. The constructor then builds a fragment of C#
        ''' source text for the generated page: a cascading combo refresh for DropDown columns, or a
        ''' lookup set-up for Popup columns. The fragment is stored with the column's CascadeColumn,
        ''' so the query methods below can find it by that name.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)
            Dim ConnectionDefault As String
            Dim TableName As String
            Dim TargetColumn, LookupColumn As String
            Dim ColumnValue As String
            Dim IsFixedList As String
            Dim LookupValues As String
            Dim CascadeColumn As String
            Dim LoadStateFrom As String
            Dim LoadState As String
            Dim UseQueryString As Boolean
            Dim UseStateEngine As Boolean
            Dim TableColumnValue As String
            Dim Condition As String
            Dim LookupColumnPascalCase As String
            Dim LookupValues2 As String
            Dim CascadeCode As String
            Dim SourceConnection As String
            Dim SourceTable As String
            Dim SourceColumn As String
            Dim objColumn As ADOColumn
            Dim ColumnType As String
            Dim WhereClause As String
            For Each objColumn In objTable.Columns
                ' A missing display-type parameter yields "", and every element read from it is
                ' then treated as absent.
                ColumnType = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
                ColumnValue = Generator.GetXMLElement(ColumnType, "ControlType")
                ConnectionDefault = Generator.GetXMLElement(ColumnType, "LookupConnectionDefault")
                TableName = Generator.GetXMLElement(ColumnType, "LookupTable")
                LookupColumn = Generator.GetXMLElement(ColumnType, "LookupColumn")
                LookupValues = Generator.GetXMLElement(ColumnType, "LookupValue")
                LookupValues2 = Generator.GetXMLElement(ColumnType, "LookupValue2")
                ' Only DropDown merges the second lookup value into one comma-separated list, so
                ' "Name" and "Code" become "Name,Code". The Popup branch instead adds
                ' LookupValues2 as a separate display field.
                If ColumnValue = "DropDown" AndAlso LookupValues2 <> "" Then
                    LookupValues = LookupValues & "," & LookupValues2
                End If
                Condition = Generator.GetXMLElement(ColumnType, "ParameterColumn")
                TableColumnValue = Generator.GetXMLElement(ColumnType, "ParameterCondition")
                IsFixedList = Generator.GetXMLElement(ColumnType, "FixedList")
                LookupColumnPascalCase = Generator.GetXMLElement(ColumnType, "FixedListItems")
                CascadeColumn = Generator.GetXMLElement(ColumnType, "CascadeColumn")
                TargetColumn = objColumn.ColumnName
                LoadState = objColumn.FindCustomParam("ListLoadState")
                ' A second XML setting, "ListLoadState", decides where a Popup's initial selection
                ' comes from.
                LoadStateFrom = Generator.GetXMLElement(LoadState, "LoadStateFrom")
                ' The comparisons are exact and case-sensitive. Any other text, including empty,
                ' leaves both flags False, and the Popup gets an empty SelectedItem.
                UseQueryString = (LoadStateFrom = "QueryString")
                UseStateEngine = (LoadStateFrom = "StateEngine")
                SourceConnection = Generator.GetXMLElement(LoadState, "StateSourceConnection")
                SourceTable = Generator.GetXMLElement(LoadState, "StateSourceTable")
                SourceColumn = Generator.GetXMLElement(LoadState, "StateSourceColumn")
                ' Both strings are reset for every column so that text from the previous column
                ' cannot leak in. This matters for WhereClause, because the Popup branch appends
                ' to it rather than assigning it.
                CascadeCode = ""
                WhereClause = ""
                ' Quoting follows the CascadeColumn's type when it is in this table, else this column's.
                Dim objValueColumn As ADOColumn = objColumn
                ' The name match ignores case. If nothing matches, including when CascadeColumn is
                ' empty, the column's own type decides the quoting.
                For Each objCandidate As ADOColumn In objTable.Columns
                    If objCandidate.ColumnName.ToUpper = CascadeColumn.ToUpper Then objValueColumn = objCandidate
                Next
                ' A DropDown with FixedList exactly "True", or with no CascadeColumn, falls
                ' through with empty CascadeCode. An item is still added for it below.
                If (ColumnValue = "DropDown") And (IsFixedList <> "True") And (CascadeColumn <> "") Then
                    ' The emitted text is C# indented three tabs. It is wrapped in its own brace
                    ' block so that its local ColumnValue cannot clash with other fragments placed
                    ' in the same method.
                    CascadeCode = vbTab + vbTab + vbTab + "// Cascade the changes to the " & "cbo" & objColumn.PascalCaseName & " ComboBox" & Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "{" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "string ColumnValue = """";" + Environment.NewLine

                    ' The generated code keeps ColumnValue empty unless the combo has a selected
                    ' item with a non-empty value. That value is passed to PopulateDropDown as its
                    ' current value.
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "if (cbo" & objColumn.PascalCaseName + ".SelectedItem != null && cbo" & objColumn.PascalCaseName + ".SelectedItem.Value.ToString().Length != 0)" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "{" + Environment.NewLine

                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + vbTab + "ColumnValue = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString();" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "}" + Environment.NewLine

                    ' The connection name gets "ConnectionString" appended, for example "Main"
                    ' becomes "MainConnectionString". The call text is left open here; the
                    ' where-clause argument and the closing arguments are appended further down.
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "UISupport.PopulateDropDown(""" + ConnectionDefault + "ConnectionString"", cbo" & objColumn.PascalCaseName & ".Items,""" & TableName & """,""" & LookupValues & """,""" & LookupColumn & """,ColumnValue,"
                    If Condition <> "" Then
                        ' An optional fixed filter is put in front of the cascade test. With
                        ' ParameterColumn "Active" and ParameterCondition "= 1", the clause so far
                        ' becomes "Active = 1 And ".
                        WhereClause = WhereClause & Condition & " " & TableColumnValue & " And "
                    End If
                    WhereClause = WhereClause & CascadeColumn & " = "
                    If Not objValueColumn.IsNumeric Then
                        WhereClause = WhereClause & "'"
                    End If
                    ' This wraps the accumulated text in double quotes so that it becomes a C#
                    ' string literal in the output. The runtime value is concatenated onto that
                    ' literal.
                    WhereClause = """" & WhereClause & """"
                    ' Worked example for CascadeColumn "RegionID". If numeric, the output is
                    ' "RegionID = " +
                    ' TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(...). Otherwise
                    ' it is "RegionID = '" + StringHandling.EncodeSql(CascadeColumnValue) + "'".
                    ' Either way the generated code refers to a variable CascadeColumnValue, which
                    ' must exist wherever this fragment is inserted.
                    If objValueColumn.IsNumeric Then
                        WhereClause = WhereClause & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        WhereClause = WhereClause & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If

                    CascadeCode = CascadeCode & WhereClause
                    If objColumn.AllowDBNull Then
                        CascadeCode = CascadeCode & ",true,""<none>"");"
                    Else
                        CascadeCode = CascadeCode & ",false,"""");"
                    End If
                    ' This closes the brace block opened at the start of the fragment. Unlike the
                    ' Popup branch, the DropDown fragment ends without a trailing newline.
                    CascadeCode = CascadeCode & Environment.NewLine & vbTab & vbTab & vbTab & "}"

                ElseIf ColumnValue = "Popup" Then
                    CascadeCode = CascadeCode & vbTab & vbTab & vbTab & "// set up " & objColumn.PascalCaseName & " lookup" & Environment.NewLine
                    ' The lookup's caption is copied at runtime from the generated label control
                    ' of the same column.
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text;" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".TableName = """ & TableName & """;" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValues & """);" + Environment.NewLine
                    If LookupValues2 <> "" Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValues2 & """);" + Environment.NewLine
                    End If
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".KeyField = """ & LookupColumn & """;" + Environment.NewLine
                    If UseQueryString Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "// Load the lkb" & objColumn.PascalCaseName & " From The URL QueryString" + Environment.NewLine
                        ' The query-string key is the column's PascalCase name, the same name used
                        ' in the control IDs.
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "if(Request[""" & objColumn.PascalCaseName & """] != null)" + Environment.NewLine
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "{" + Environment.NewLine
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".SelectedItem = Request[""" & objColumn.PascalCaseName & """].ToString();" + Environment.NewLine
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "}" + Environment.NewLine
                    ElseIf UseStateEngine Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "// Load the lkb" & objColumn.PascalCaseName & " From The Session State Engine" + Environment.NewLine
                        ' The state-engine key is built as "Connection.Table.Column" from the
                        ' three StateSource elements. For example "Main", "Orders" and "RegionID"
                        ' give "Main.Orders.RegionID".
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine[""" & SourceConnection & "." & SourceTable & "." & SourceColumn & """];" + Environment.NewLine
                    Else
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".SelectedItem = """";" + Environment.NewLine
                    End If
                    ' The XML flags are compared with the exact strings "True" and "False". Other
                    ' spellings leave the lookup's settings untouched.
                    If Generator.GetXMLElement(ColumnType, "PopupAddButton") = "True" Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".ShowAddButton = ""1"";" + Environment.NewLine
                    End If
                    If Not objColumn.AllowDBNull Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".RequiredField = true;" + Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnType, "PopupShowIDColumn") = "False" Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".ShowIDColumn = false;" + Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnType, "DistinctValues") = "True" Then
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".Distinct = true;" + Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnType, "PopupGridPageSize") <> "" Then
                        ' The page size text is emitted verbatim as a C# expression, with no check
                        ' that it is numeric.
                        CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".PageSize = " & Generator.GetXMLElement(ColumnType, "PopupGridPageSize") & ";" + Environment.NewLine
                    End If
                    ' At runtime the filter is applied only when CascadeColumnValue is non-empty.
                    ' Otherwise it is cleared, so the lookup shows unfiltered rows.
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "if (CascadeColumnValue.Length != 0)" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "{" + Environment.NewLine
                    ' The filter is written without spaces around "=". It is finished by appending
                    ' WhereClause, which is still empty at this point because it was reset for
                    ' this column.
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".Filter = """ & CascadeColumn & "="
                    If Not objValueColumn.IsNumeric Then
                        WhereClause = WhereClause & "'"
                    End If
                    If objValueColumn.IsNumeric Then
                        ' For RegionID this produces lkbX.Filter = "RegionID=" +
                        ' TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(...). A
                        ' text column gives "RegionID='" +
                        ' StringHandling.EncodeSql(CascadeColumnValue) + "'".
                        WhereClause = WhereClause & """ + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        WhereClause = WhereClause & """ + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If
                    CascadeCode = CascadeCode & WhereClause & ";" & Environment.NewLine

                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "}" + Environment.NewLine

                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "else" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "{" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + vbTab + "lkb" & objColumn.PascalCaseName & ".Filter = """";" + Environment.NewLine
                    CascadeCode = CascadeCode + vbTab + vbTab + vbTab + "}" + Environment.NewLine
                End If
                ' The from column is the cascade source, and the to column is the column whose
                ' control the code refreshes. This runs for every column, so columns without a
                ' cascade add items whose from column is "" and whose code is "".
                CascadeItemsArray.Add(New CascadeItem(CascadeColumn, TargetColumn, CascadeCode))
            Next
        End Sub

        ''' <summary>
        ''' This counts every column of the table, not only the columns that cascade.
        ''' </summary>
        Public Function GetCount() As Integer
            Return CascadeItemsArray.Count
        End Function

        ''' <summary>
        ''' The match ignores case. The scan runs through the whole list instead of stopping at the
        ''' first hit.
        ''' </summary>
        Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean
            Dim CascadeFrom As Boolean = False
            Dim CascadeItem As CascadeItem
            For Each CascadeItem In CascadeItemsArray
                If CascadeItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    CascadeFrom = True
                End If
            Next
            Return CascadeFrom
        End Function

        ''' <summary>
        ''' This is the same case-insensitive scan as IsCascadeFromColumn, but it checks the column
        ''' whose control receives the refresh.
        ''' </summary>
        Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean
            Dim CascadeTo As Boolean = False
            Dim CascadeItem As CascadeItem
            For Each CascadeItem In CascadeItemsArray
                If CascadeItem.CascadeToColumn.ToUpper = ColumnName.ToUpper Then
                    CascadeTo = True
                End If
            Next
            Return CascadeTo
        End Function

        ''' <summary>
        ''' This returns the fragments of every column that cascades from ColumnName, joined in
        ''' table column order, ready to paste into one change handler. An unmatched name returns
        ''' "".
        ''' </summary>
        Public Function CascadeWireUpCode(ByVal ColumnName As String) As String
            Dim CascadeCode As String = ""
            Dim CascadeItem As CascadeItem
            For Each CascadeItem In CascadeItemsArray
                If CascadeItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    CascadeCode = CascadeCode & CascadeItem.CascadeCode
                End If
            Next
            Return CascadeCode
        End Function

    End Class

    ''' <summary>
    ''' This is a plain record pairing a source column and a target column with the generated C#
    ''' text that refreshes the target.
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

#Region " Fields "

        Private SelectString As String
        Private ColumnDescription As String = ""
        ''' <summary>
        ''' This is set to three tab characters in the constructor, the same indent used by the
        ''' CascadeItems fragments.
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
        ''' This is separate from LoadStateFrom, which holds the raw setting text.
        ''' </summary>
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
        Private UseValidatorExtenders As Boolean = False
        Private WatermarkText As String = ""
        Private IsNumericUpDown As Boolean = False
        Private LowerValue As Integer = 0
        Private UpperValue As Integer = 0
        Private TablePascalCaseName As String = ""
        Private WebServicesDir As String = ""
        Private ForcedFieldConvertToFunction As String = ""
        Private QualifiedLookupTable As String = ""
        ''' <summary>
        ''' This must be assigned before DesignerCodeIndent is built from it.
        ''' </summary>
        Private VBTabChar As String = ""
        Private UseLINQ As Boolean = False
#End Region

#Region " Methods "

        ''' <summary>
        ''' The constructor wraps an existing column and keeps the generator, table and select text
        ''' for later code generation.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByRef adoTable As ADOTable, ByRef adoColumn As ADOColumn, ByVal SelectString As String, ByVal UseMetaData As Boolean)
            MyBase.New(adoColumn)
            Me.Generator = Generator
            Me.adoTable = adoTable
            Me.SelectString = SelectString
            Me.UseMetaData = UseMetaData
            SelectedNamespace = Generator.ParametersWithDefault("NameSpace", "")
            ' LINQ mode is switched on only when the "LayerArchitecture" parameter is exactly
            ' "LINQ To SQL"; otherwise UseLINQ stays False.
            If Generator.ParametersWithDefault("LayerArchitecture", "") = "LINQ To SQL" Then
                UseLINQ = True
            End If
            ' The display type has to be resolved before ResetValidatorExtender runs, because that
            ' method decides only from ColumnDisplayType.
            ColumnDisplayType = GetColumnDisplayType()
            ResetValidatorExtender()
            ' The tab character is stored first. The indent on the next line is built from it and
            ' would otherwise be empty.
            VBTabChar = vbTab
            DesignerCodeIndent = VBTabChar & VBTabChar & VBTabChar
        End Sub

        ''' <summary>
        ''' This only ever clears the flag, for the date, time, lookup and tree-popup display types.
        ''' For any other display type the current value of UseValidatorExtenders is left unchanged.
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

#End Region

    End Class

End Class
' end class def
