' Helpers for a code-generation template that turn table and column metadata (custom parameters
' and small XML fragments read through the generator) into C# source snippets and registry records
' for a tree-edit web page. ProcessDisplayColumns is the main path: it builds one ColumnExtender
' per column, appends each of its outputs to by-reference strings, then trims and wraps the
' results. GetDefaultControlValue and GetUpdateControlDefinintion map the same rule settings to C#
' expressions, and ConvertToFunction supplies the conversion call used for state-engine values.
' AddMenuRecord and AddPageRecord hand the current table's details to the generator's own record
' methods. The methods keep no state of their own and rely only on the generator and table passed
' in.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Partial Public Class Template


    Public Function GetResolvedPascalCaseName(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal objTable As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTable, ByVal ColumnName As String) As String
        ' The generator's own casing is the fallback; a matching column's name replaces it, and
        ' the last match wins. For example, "orderid" takes the name of a column called "OrderID".
        Dim FieldName As String = Generator.PascalCaseName(ColumnName)
        'Loop through all table columns, looking for case insensitive match
        'Set pascalcase name if match found
        For Each Column As ADOColumn In objTable.Columns
            If Column.ColumnName.ToLower() = ColumnName.ToLower() Then
                FieldName = Column.PascalCaseName
            End If
        Next
        Return FieldName
    End Function

    Public Function GetSecurityRolesArray(ByRef SelectedTable As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTable, ByVal AttributeName As String) As ArrayList
        ' The parameter is a pipe-separated list: a flag, then role names. The default
        ' "True|Admins" yields ["Admins"], "False|Admins" yields an empty list, and "true" passes
        ' the case-insensitive flag check.
        Dim CustomParamType As String = SelectedTable.FindCustomParamWithDefault(AttributeName, "True|Admins")
        Dim defaultSeparator() As Char = {"|"c}
        Dim CustomParamSplit() As String
        Dim FunctionEnabled As Boolean = False
        Dim SelectedRoles As ArrayList

        ' RemoveEmptyEntries drops empty segments, so "True||Admins" still gives the flag at index
        ' 0 and "Admins" at index 1.
        CustomParamSplit = CustomParamType.Split(defaultSeparator, StringSplitOptions.RemoveEmptyEntries)
        SelectedRoles = New ArrayList()

        If CustomParamSplit.Length > 0 Then
            If CustomParamSplit(0).ToUpper() = "TRUE" Then
                FunctionEnabled = True
            End If
            If CustomParamSplit.Length > 1 Then
                For RoleCount As Integer = 1 To CustomParamSplit.Length - 1
                    SelectedRoles.Add(CustomParamSplit(RoleCount))
                Next
            End If
        End If
        ' A disabled flag discards any roles already collected. An empty result therefore means
        ' either disabled or enabled with no roles listed.
        If FunctionEnabled = False Then
            SelectedRoles = New ArrayList
        End If
        Return SelectedRoles
    End Function

    Public Function GetRoleSelectString(ByRef SelectedRoles As ArrayList) As String
        Dim strSelectString As String = ""
        Dim strSeparator As String = ""
        For Each LoopRole As String In SelectedRoles
            ' For ["Admins","Editors"] this builds !User.IsInRole("Admins") &&
            ' !User.IsInRole("Editors"). An empty list returns "", and role names are inserted
            ' without escaping.
            strSelectString = strSelectString & strSeparator & "!User.IsInRole(""" & LoopRole & """)"
            strSeparator = " && "
        Next
        Return strSelectString
    End Function

    Public Sub AddMenuRecord(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal Description As String, ByVal PageName As String)
        Try
            ' When the entity lookup returns Nothing, no menu record is added. Any exception,
            ' including one from the generator's AddMenuRecord, is swallowed by the Catch below.
            Dim objEntity As EntityDomain = Generator.GlobalEntities.GetEntity("MENU", 102)
            If Not objEntity Is Nothing Then
                Dim MenuId As Object = objEntity.GetAttribute("MenuId")
                Generator.AddMenuRecord(CStr(MenuId), Description, "treeview\File32.gif", Generator.Table.ConnectionName, Generator.Parameters("NameSpace"), True, PageName, "")
            End If
        Catch
            'Do nothing if no entity table
        End Try
    End Sub

    Public Function ListRequiresStateEngine(ByRef Generator As SchemaGenerator, ByRef SelectedTable As ADOTable) As Boolean
        Dim RequiresStateEngine As Boolean = False
        For Each objColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In SelectedTable.Columns
            Dim ListLoadState As String
            Dim LoadStateFrom As String
            ListLoadState = objColumn.FindCustomParam("ListLoadState")
            LoadStateFrom = Generator.GetXMLElement(ListLoadState, "LoadStateFrom")
            ' Any non-empty LoadStateFrom counts here, whereas GetDefaultControlValue only uses
            ' the state engine when the value is exactly "StateEngine".
            If LoadStateFrom <> "" Then
                RequiresStateEngine = True
            End If
        Next
        Return RequiresStateEngine
    End Function

    Public Function TableExists(ByVal tblname As String, ByVal tbls As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTables) As Boolean
        For Each objTable As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTable In tbls
            ' The comparison is exact and case-sensitive, so "orders" does not match a table named
            ' "Orders".
            If objTable.TableName = tblname Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetDefaultControlValue(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByRef objColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn) As String
        ' The starting value is the C# empty string literal "". It is kept when the system value
        ' is not one of the recognised cases below.
        Dim DefaultControlValue As String = """"""
        Dim RulesAddLiteralValue As String = objColumn.FindCustomParamWithDefault("RulesAddLiteralValue", "")
        Dim RulesAddSystemValue As String = objColumn.FindCustomParamWithDefault("RulesAddSystemValue", "")
        Dim ListLoadState As String = objColumn.FindCustomParam("ListLoadState")
        Dim LoadStateFrom As String = Generator.GetXMLElement(ListLoadState, "LoadStateFrom")
        Dim LoadFromState As Boolean = (LoadStateFrom = "StateEngine")
        Dim StateSourceConnection As String = Generator.GetXMLElement(ListLoadState, "StateSourceConnection")
        Dim StateSourceTable As String = Generator.GetXMLElement(ListLoadState, "StateSourceTable")
        Dim StateSourceColumn As String = Generator.GetXMLElement(ListLoadState, "StateSourceColumn")

        ' A system value other than empty or NONE takes precedence over the literal value. An
        ' unrecognised system value leaves the "" literal in place.
        If RulesAddSystemValue <> "" And RulesAddSystemValue.ToUpper <> "NONE" Then
            Select Case RulesAddSystemValue.ToUpper()
                Case "0"
                    DefaultControlValue = """0"""
                Case "1"
                    DefaultControlValue = """1"""
                Case "LOGON USER ID"
                    DefaultControlValue = "Session[""UserId""].ToString()"
                Case "LOGON USER NAME"
                    DefaultControlValue = "Session[""FullName""].ToString()"
                Case "LOGON EMAIL ADDRESS"
                    DefaultControlValue = "Session[""EmailAddress""].ToString()"
                Case "GUID"
                    DefaultControlValue = "Guid.NewGuid().ToString()"
                Case "SYSTEM DATE"
                    DefaultControlValue = "DateTime.Today.ToString(Settings.DateFormat)"
                Case "SYSTEM DATETIME"
                    DefaultControlValue = "DateTime.Now.ToString(Settings.DateTimeFormat)"
                Case "MIN DATE"
                    DefaultControlValue = "DateTime.MinValue.ToString(Settings.DateFormat)"
                Case "MAX DATE"
                    DefaultControlValue = "DateTime.MaxValue.ToString(Settings.DateFormat)"
            End Select
        Else
            ' Each embedded double quote becomes " + '"' + ", so the literal a"b is emitted as "a"
            ' + '"' + "b", which concatenates back to a"b in the generated code.
            DefaultControlValue = """" & RulesAddLiteralValue.Replace("""", """ + '""' + """) & """"
        End If

        ' A state-engine source overrides both rule branches. For an int? column with connection
        ' C, table T and column K this yields
        ' TypeConversion.ConvertToNullableInt(objStateEngine["C.T.K"]).ToString().
        If LoadFromState Then
            DefaultControlValue = Me.ConvertToFunction(objColumn.CLRNullableVariableType) & "(objStateEngine[""" & StateSourceConnection & "." & StateSourceTable & "." & StateSourceColumn & """]).ToString()"
        End If

        Return DefaultControlValue
    End Function

    Public Function ColumnHasBusinessRules(ByRef objColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn, ByVal AddMode As Boolean) As Boolean
        Dim HasBusinessRules As Boolean = False
        Dim RulesUpdateLiteralValue As String = objColumn.FindCustomParamWithDefault("RulesUpdateLiteralValue", "")
        Dim RulesUpdateSystemValue As String = objColumn.FindCustomParamWithDefault("RulesUpdateSystemValue", "")
        ' In add mode the Add rule parameters replace the Update ones, mirroring
        ' GetUpdateControlDefinintion.
        If AddMode Then
            RulesUpdateLiteralValue = objColumn.FindCustomParamWithDefault("RulesAddLiteralValue", "")
            RulesUpdateSystemValue = objColumn.FindCustomParamWithDefault("RulesAddSystemValue", "")
        End If

        ' Either parameter being non-empty counts as a rule, so a system value of "None" still
        ' returns True here.
        If (RulesUpdateLiteralValue <> "" Or RulesUpdateSystemValue.ToUpper <> "") Then
            HasBusinessRules = True
        End If
        Return HasBusinessRules
    End Function
    Public Function GetUpdateControlDefinintion(ByRef objColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn, ByVal ObjectName As String, ByVal AddMode As Boolean) As String
        Dim RuleString As String = ""
        Dim RulesUpdateLiteralValue As String = objColumn.FindCustomParamWithDefault("RulesUpdateLiteralValue", "")
        Dim RulesUpdateSystemValue As String = objColumn.FindCustomParamWithDefault("RulesUpdateSystemValue", "")
        ' Add mode reads the RulesAdd* parameters instead of the RulesUpdate* ones, so one method
        ' serves both modes.
        If AddMode Then
            RulesUpdateLiteralValue = objColumn.FindCustomParamWithDefault("RulesAddLiteralValue", "")
            RulesUpdateSystemValue = objColumn.FindCustomParamWithDefault("RulesAddSystemValue", "")
        End If

        If RulesUpdateSystemValue <> "" And RulesUpdateSystemValue.ToUpper <> "NONE" Then
            Select Case RulesUpdateSystemValue.ToUpper()
                Case "0"
                    RuleString = """0"""
                Case "1"
                    RuleString = """1"""
                ' Increment and decrement operate on the control's current value. ObjectName
                ' "_txtCount.Text" gives _txtCount.Text =
                ' StringHandling.Increment(_txtCount.Text); after the assignment is wrapped below.
                Case "DECREMENT"
                    RuleString = "StringHandling.Decrement(" & ObjectName & ")"
                Case "INCREMENT"
                    RuleString = "StringHandling.Increment(" & ObjectName & ")"
                Case "LOGON USER ID"
                    RuleString = "Session[""UserId""].ToString()"
                Case "LOGON USER NAME"
                    RuleString = "Session[""FullName""].ToString()"
                Case "LOGON EMAIL ADDRESS"
                    RuleString = "Session[""EmailAddress""].ToString()"
                Case "GUID"
                    RuleString = "Guid.NewGuid().ToString()"
                Case "SYSTEM DATE"
                    RuleString = "DateTime.Today.ToString(Settings.DateFormat)"
                Case "SYSTEM DATETIME"
                    RuleString = "DateTime.Now.ToString(Settings.DateTimeFormat)"
                Case "MIN DATE"
                    RuleString = "DateTime.MinValue.ToString(Settings.DateFormat)"
                Case "MAX DATE"
                    RuleString = "DateTime.MaxValue.ToString(Settings.DateFormat)"
            End Select
        Else
            ' The literal branch always yields at least "", so an empty system value produces an
            ' assignment such as X = ""; even when no literal is set.
            RuleString = """" & RulesUpdateLiteralValue.Replace("""", """ + '""' + """) & """"
        End If
        ' Only an unrecognised system value leaves RuleString empty, and in that case no statement
        ' is emitted.
        If RuleString <> "" Then
            RuleString = ObjectName & " = " & RuleString & ";"
        End If

        Return RuleString
    End Function

    Public Sub AddPageRecord(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal Description As String, ByVal FKField As String, ByVal PageName As String)

        Dim strPKList As String = ""
        ' Only the first primary key column is used, giving Schema.TableName.KeyName in
        ' PascalCase. The table is assumed to have at least one primary key column.
        strPKList = Generator.Table.Schema & "." & Generator.Table.PascalCaseName & "." & Generator.Table.PKColumns(0).PascalCaseName
        Dim FilterColumnList As String = ""


        Dim ListLoadState As String = ""
        Dim StateSourceTable As String = ""
        Dim StateSourceColumn As String = ""


        For Each objColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            ListLoadState = objColumn.FindCustomParam("ListLoadState")
            StateSourceTable = Generator.GetXMLElement(ListLoadState, "StateSourceTable")
            StateSourceColumn = Generator.GetXMLElement(ListLoadState, "StateSourceColumn")

            ' Columns whose ListLoadState has EnableMenuFilter exactly "True" contribute
            ' Table.Column followed by a comma. For example, two such columns give "A.X,B.Y,"
            ' before trimming.
            If Generator.GetXMLElement(ListLoadState, "EnableMenuFilter") = "True" Then
                FilterColumnList &= StateSourceTable & "." & StateSourceColumn & ","
            End If


        Next



        ' Removes the trailing comma added by the loop. An empty list is passed on as "".
        If FilterColumnList.Length > 1 Then
            FilterColumnList = FilterColumnList.Substring(0, FilterColumnList.Length - 1)
        End If


        Generator.AddPageRecord(Generator.Table.TableName, Generator.Table.ConnectionName, Description, strPKList, FKField, Generator.Parameters("NameSpace"), PageName, FilterColumnList)

    End Sub

    Public Function GetSchemaName(ByVal TableName As String) As String
        Dim SchemaName As String = String.Empty
        ' Splits at the first period: "dbo.Orders" gives "dbo", "Orders" gives "", and "a.b.c"
        ' gives "a".
        Dim PeriodLocation As Integer = TableName.IndexOf(".")
        If PeriodLocation <> -1 Then
            SchemaName = TableName.Substring(0, PeriodLocation)
        End If
        Return SchemaName
    End Function

    Public Function GetTableName(ByVal TableName As String) As String
        Dim LocalTableName As String = TableName
        ' Uses the same first-period split: "dbo.Orders" gives "Orders", "a.b.c" gives "b.c", and
        ' a name with no period is returned unchanged.
        Dim PeriodLocation As Integer = TableName.IndexOf(".")
        If PeriodLocation <> -1 Then
            LocalTableName = TableName.Substring(PeriodLocation + 1)
        End If
        Return LocalTableName
    End Function

    Public Function HasTabChildrenCheck(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator) As Boolean
        Dim ChildNavCount As Integer = 0
        For Each objFKRelationship As PelnoBex.SchemaHandler.SchemaHandlerADO.ADORelationship In Generator.Table.ChildRelationships
            ' A relationship counts only when its child table is among the generator's tables and
            ' its SelectRelationship settings pass all three checks. The first two checks pass
            ' "True" as a third argument; the tab check passes none.
            If TableExists(objFKRelationship.FKTableName, Generator.Tables) Then
                Dim SelectRelationship As String = objFKRelationship.FindCustomParam("SelectRelationship")
                If Generator.GetXMLElement(SelectRelationship, "RelationshipSelect", "True") = "True" Then
                    If Generator.GetXMLElement(SelectRelationship, "RelationshipChildCollection", "True") = "True" Then
                        If Generator.GetXMLElement(SelectRelationship, "RelationshipChildTabControl") = "Show As Tab" Then

                            ChildNavCount += 1
                        End If
                    End If
                End If
            End If
        Next
        ' Returns True as soon as at least one child relationship qualifies to be shown as a tab.
        If ChildNavCount > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ConvertToFunction(ByVal CLRNullableVariableType As String) As String
        Dim ConversionFunction As String = ""
        ' Matching is case-sensitive on C# type names, so "Decimal" and "Byte" match but "decimal"
        ' or "Guid" fall to ConvertToString.
        Select Case CLRNullableVariableType
            Case "bool"
                ConversionFunction = "TypeConversion.ConvertToBoolean"
            Case "bool?"
                ConversionFunction = "TypeConversion.ConvertToNullableBoolean"
            Case "int"
                ConversionFunction = "TypeConversion.ConvertToInt"
            Case "int?"
                ConversionFunction = "TypeConversion.ConvertToNullableInt"
            Case "long"
                ConversionFunction = "TypeConversion.ConvertToLong"
            Case "long?"
                ConversionFunction = "TypeConversion.ConvertToNullableLong"
            Case "short"
                ConversionFunction = "TypeConversion.ConvertToShort"
            Case "short?"
                ConversionFunction = "TypeConversion.ConvertToNullableShort"
            Case "float"
                ConversionFunction = "TypeConversion.ConvertToFloat"
            Case "float?"
                ConversionFunction = "TypeConversion.ConvertToNullableFloat"
            Case "double"
                ConversionFunction = "TypeConversion.ConvertToDouble"
            Case "double?"
                ConversionFunction = "TypeConversion.ConvertToNullableDouble"
            Case "DateTime"
                ConversionFunction = "TypeConversion.ConvertToDateTime"
            Case "DateTime?"
                ConversionFunction = "TypeConversion.ConvertToNullableDateTime"
            Case "Decimal"
                ConversionFunction = "TypeConversion.ConvertToDecimal"
            Case "Decimal?"
                ConversionFunction = "TypeConversion.ConvertToNullableDecimal"
            Case "Byte"
                ConversionFunction = "TypeConversion.ConvertToByte"
            Case "Byte?"
                ConversionFunction = "TypeConversion.ConvertToNullableByte"
            Case "string"
                ConversionFunction = "TypeConversion.ConvertToString"
            Case Else
                ConversionFunction = "TypeConversion.ConvertToString"
        End Select

        Return ConversionFunction
    End Function

    Public Sub ProcessDisplayColumns(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal objTable As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTable, ByVal UseMetaData As Boolean, ByVal SelectStringTag As String, ByRef RenderControls As String, ByRef RenderApplyMetadata As String, ByRef ExtractControlValues As String, ByRef RenderAddModeBusinessRules As String, ByRef RenderUpdateModeBusinessRules As String, ByRef InitializeDisplayFields As String, ByRef LoadDisplayFields As String, ByRef FieldDefinition As String, ByRef CopyTempImages As String, ByVal SkipColumnName As String)
        ' Every output is reset first, so any content passed in by reference is discarded rather
        ' than appended to.
        RenderControls = ""
        RenderApplyMetadata = ""
        ExtractControlValues = ""
        RenderAddModeBusinessRules = ""
        RenderUpdateModeBusinessRules = ""
        InitializeDisplayFields = ""
        LoadDisplayFields = ""
        FieldDefinition = ""
        CopyTempImages = ""
        For Each objColumn As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In objTable.Columns

            ' The skip test is an exact, case-sensitive match on the database column name.
            ' SelectValue is the column's parameter for SelectStringTag, upper-cased before
            ' ColumnExtender receives it.
            If SkipColumnName <> objColumn.ColumnName Then
                Dim SelectValue As String = objColumn.FindCustomParam(SelectStringTag).ToUpper()

                ' Each column's nine snippets are appended in column order, so the outputs stay
                ' aligned column by column.
                Dim ColumnRender As New Template.ColumnExtender(Generator, objTable, objColumn, SelectValue, UseMetaData)
                RenderControls &= ColumnRender.RenderControlCS()
                RenderApplyMetadata &= ColumnRender.RenderApplyMetadataCS()
                ExtractControlValues &= ColumnRender.ExtractControlValuesCS()
                RenderAddModeBusinessRules &= ColumnRender.RenderAddModeBusinessRulesCS()
                RenderUpdateModeBusinessRules &= ColumnRender.RenderUpdateModeBusinessRulesCS()
                InitializeDisplayFields &= ColumnRender.InitializeDisplayFieldsCS()
                LoadDisplayFields &= ColumnRender.LoadDisplayFieldsCS()
                FieldDefinition &= ColumnRender.FieldDefinitionCS()
                CopyTempImages &= ColumnRender.CopyTempImagesCS()
            End If
        Next
        RenderControls = Me.RemoveTrailingNewLine(RenderControls)
        RenderApplyMetadata = Me.RemoveTrailingNewLine(RenderApplyMetadata)
        ExtractControlValues = Me.RemoveTrailingNewLine(ExtractControlValues)
        RenderAddModeBusinessRules = Me.RemoveTrailingNewLine(RenderAddModeBusinessRules)
        RenderUpdateModeBusinessRules = Me.RemoveTrailingNewLine(RenderUpdateModeBusinessRules)
        InitializeDisplayFields = Me.RemoveTrailingNewLine(InitializeDisplayFields)
        LoadDisplayFields = Me.RemoveTrailingNewLine(LoadDisplayFields)
        FieldDefinition = Me.RemoveTrailingNewLine(FieldDefinition)


        ' Non-empty image-copy code is wrapped in an add-mode check, indented six tabs. The
        ' wrapping happens before trimming, so the newline after the closing brace is the one
        ' removed.
        If CopyTempImages.Length <> 0 Then
            Dim IncrementTempImageIndex As String = ""
            IncrementTempImageIndex &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Copy Temporay Images to the new record" & Environment.NewLine
            IncrementTempImageIndex &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (_txtAddMode.Text == ""true"")" & Environment.NewLine
            IncrementTempImageIndex &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine

            Dim EndIncrementTempImageIndex As String = ""
            EndIncrementTempImageIndex &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
            CopyTempImages = IncrementTempImageIndex & CopyTempImages & EndIncrementTempImageIndex
        End If
        CopyTempImages = Me.RemoveTrailingNewLine(CopyTempImages)

    End Sub

    Private Function RemoveTrailingNewLine(ByVal RawText As String) As String
        Dim FixedText As String = RawText
        Dim EOLString As String = System.Environment.NewLine
        ' Removes exactly one trailing newline: "a" followed by a newline becomes "a". With a
        ' two-character newline, the Length > 1 guard matters: for the single character "x",
        ' LastIndexOf returns -1, and -1 + 2 equals the length, so without the guard Substring
        ' would get -1.
        If RawText.Length > 1 And RawText.LastIndexOf(EOLString) + EOLString.Length = RawText.Length Then
            FixedText = RawText.Substring(0, RawText.Length - EOLString.Length)
        End If
        Return FixedText
    End Function

    Partial Public Class CascadeItems

    End Class


End Class
