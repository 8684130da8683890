Imports PelnoBex
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Generator

Partial Public Class Template
#Region "Methods"

    ''' <summary>
    ''' Builds a comma-separated filter from the table's columns and registers one menu entry for
    ''' the generated admin page. The filter is empty when no column qualifies. The menu write is
    ''' skipped for pages whose name marks them as menu or user catalogue pages, and when the parent
    ''' menu entity cannot be found.
    ''' </summary>
    Public Sub AddMenuRecord(ByRef Generator As SchemaGenerator, ByVal Description As String, ByVal PageName As String)

        Dim objColumn As ADOColumn
        Dim objDomain As EntityDomain
        Dim LoadState As String = ""
        Dim LoadStateSourceTable As String = ""
        Dim LoadStateSourceColumn As String = ""
        Dim LoadStateFromMenu As String = ""
        ' Built up as "table.column," pieces, one for each qualifying column, and passed as the
        ' last argument of Generator.AddMenuRecord.
        Dim Filter As String = ""
        Dim menuID As String

        Try
            ' Every column of the generator's current table is checked, so the order of the pieces
            ' follows the order of Generator.Table.Columns.
            For Each objColumn In Generator.Table.Columns
                ' get the column display properties
                LoadState = objColumn.FindCustomParam("ListLoadState")
                ' All three values are read from the column's ListLoadState custom parameter, and
                ' each is an element of that parameter's XML.
                LoadStateSourceTable = Generator.GetXMLElement(LoadState, "StateSourceTable")
                LoadStateSourceColumn = Generator.GetXMLElement(LoadState, "StateSourceColumn")
                LoadStateFromMenu = Generator.GetXMLElement(LoadState, "EnableMenuFilter")
                ' A column contributes only when EnableMenuFilter is exactly "True" and its state
                ' source is not a self reference of this table. For example, source table A with
                ' column X and source table B with column Y give "A.X,B.Y,".
                If LoadStateFromMenu = "True" AndAlso IsTableSelfReferenced(Generator, LoadStateSourceTable, LoadStateSourceColumn) = False Then
                    Filter = Filter & LoadStateSourceTable & "." & LoadStateSourceColumn & ","
                End If
            Next

            ' Drops the trailing comma, so "A.X,B.Y," becomes "A.X,B.Y". An empty filter is left
            ' as it is.
            If Filter.Length > 1 Then
                Filter = Filter.Substring(0, Filter.Length - 1)
            End If

            ''''''''''''''''''
            ' Add menu record
            ''''''''''''''''''
            ' only create menus to pages not designed to be in the menu group
            If PageName.ToLower.IndexOf("catmenu") = -1 And PageName.ToLower.IndexOf("catuser") = -1 And PageName.ToLower.IndexOf("catusergroup") = -1 Then
                ' Reached only when the lower-cased page name contains neither "catmenu" nor
                ' "catuser". Any name containing "catusergroup" also contains "catuser", so it is
                ' excluded as well.
                objDomain = Generator.GlobalEntities.GetEntity("MENU", 103)
                ' With no MENU entity under this key, the method returns quietly and no menu
                ' record is written.
                If objDomain Is Nothing Then Return
                menuID = objDomain.GetAttribute("MenuId")
                ' The menu record gets a fixed icon path, the table's connection name, the
                ' NameSpace generator parameter, True, the page path under "admin\", and the
                ' filter built above.
                Generator.AddMenuRecord(menuID, Description, "treeview\File32.gif", Generator.Table.ConnectionName, Generator.Parameters("NameSpace"), True, "admin\" & PageName, Filter)
            Else
                ' For menu or user catalogue pages the entity is looked up with a different key,
                ' and nothing further is done with it here.
                objDomain = Generator.GlobalEntities.GetEntity("MENU", 101)

            End If

        Catch
            ' Rethrows with the original stack, so any failure in the lookups or the menu write
            ' reaches the caller unchanged.
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Returns True when one of the current table's child relationships has a foreign-key table
    ''' whose "schema.table" name equals TableName and whose first relationship column has
    ''' ColumnName as its primary-key column. For example, TableName "dbo.Orders" matches a
    ''' relationship with FKSchema "dbo" and FKTableName "Orders".
    ''' </summary>
    Public Function IsTableSelfReferenced(ByRef Generator As SchemaGenerator, ByVal TableName As String, ByVal ColumnName As String) As Boolean

        Dim IsSelfRef As Boolean = False
        Dim objAdoRelationship As ADORelationship
        Dim objRelationshipColumn As ADORelationshipColumn

        ' Every child relationship is checked without an early exit, so a later match still leaves
        ' the result True.
        For Each objAdoRelationship In Generator.Table.ChildRelationships
            If objAdoRelationship.FKSchema & "." & objAdoRelationship.FKTableName = TableName Then
                ' Only the first relationship column is compared, and each matching relationship
                ' must have at least one column. Composite keys are judged by their first column
                ' alone.
                objRelationshipColumn = objAdoRelationship.RelationshipColumns(0)
                If objRelationshipColumn.PKColumnName = ColumnName Then
                    IsSelfRef = True
                End If
            End If
        Next

        ' False when the table has no child relationships or none of them match.
        Return IsSelfRef

    End Function

    ''' <summary>
    ''' Returns the text before the first dot. "dbo.Orders" gives "dbo", "a.b.c" gives "a", and a
    ''' name with no dot gives an empty string. A Nothing argument throws when IndexOf is called.
    ''' </summary>
    Public Function GetSchemaName(ByVal TableName As String) As String
        Dim SchemaName As String = String.Empty
        ' Only the first dot counts, which matches the split used in GetTableName.
        Dim pos As Integer = TableName.IndexOf(".")
        If pos <> -1 Then
            SchemaName = TableName.Substring(0, pos)
        End If
        Return SchemaName
    End Function

    ''' <summary>
    ''' Returns the text after the first dot. "dbo.Orders" gives "Orders", "a.b.c" gives "b.c", and
    ''' a name with no dot is returned unchanged.
    ''' </summary>
    Public Function GetTableName(ByVal TableName As String) As String
        Dim pos As Integer
        Dim dbTable As String = TableName
        pos = TableName.IndexOf(".")
        If pos <> -1 Then
            ' Together with GetSchemaName this splits a name at the same first dot, so schema,
            ' then ".", then table rebuilds the input whenever the input contains a dot.
            dbTable = TableName.Substring(pos + 1)
        End If
        Return dbTable
    End Function

#End Region

#Region "Classes"
    ''' <summary>
    ''' Holds one CascadeItem for each column of a table. Each item carries a snippet of generated
    ''' VB that reloads or refilters that column's lookup control from a parent value. The generated
    ''' snippets refer to a variable named CascadeColumnValue, which the surrounding generated code
    ''' must declare before the snippets are inserted.
    ''' </summary>
    Public Class CascadeItems

        ''' <summary>
        ''' Filled only by the constructor, in column order. Every query method reads it
        ''' case-insensitively.
        ''' </summary>
        Private CascadeItemsArray As New ArrayList

        ''' <summary>
        ''' Reads each column's ColumnDisplayType and ListLoadState XML and emits code for DropDown,
        ''' Popup or TreePopup controls. It then adds an item for every column, including those with
        ''' no code and an empty cascade column.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)

            Dim objColumn As ADOColumn
            Dim CascadeColumn As String
            Dim ColumnName As String
            Dim ControlType As String
            Dim LookupConnectionDefault As String
            Dim LookupTable As String
            Dim LookupColumn As String
            Dim LookupValue As String
            Dim LookupValue2 As String
            Dim ParameterColumn As String
            Dim ParameterCondition As String
            Dim FrameCode As String = ""
            Dim ParameterColumnFilter As String
            Dim FixedList As String
            Dim FixedListItems As String
            Dim PopupTreeParent As String
            Dim PopupTreeChild As String
            Dim ColumnDisplayType As String


            ' loop through each column in the current object looking for cascade and/or recursive columns
            For Each objColumn In objTable.Columns

                ' get the column display properties
                ColumnDisplayType = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
                ' Each missing XML element yields whatever Generator.GetXMLElement returns for it.
                ' The branch tests below compare these values with fixed strings such as
                ' "DropDown" and "True".
                ControlType = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                LookupConnectionDefault = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
                LookupTable = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
                LookupColumn = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
                LookupValue = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")
                LookupValue2 = Generator.GetXMLElement(ColumnDisplayType, "LookupValue2")
                ' For dropdowns a second lookup value is joined with a comma, so "Name" and "Code"
                ' become "Name,Code". That joined value is passed as a single display-field
                ' argument to PopupDropDown.
                If ControlType = "DropDown" AndAlso LookupValue2 <> "" Then
                    LookupValue = LookupValue & "," & LookupValue2
                End If
                ParameterColumn = Generator.GetXMLElement(ColumnDisplayType, "ParameterColumn")
                ParameterCondition = Generator.GetXMLElement(ColumnDisplayType, "ParameterCondition")
                FixedList = Generator.GetXMLElement(ColumnDisplayType, "FixedList")
                FixedListItems = Generator.GetXMLElement(ColumnDisplayType, "FixedListItems")
                CascadeColumn = Generator.GetXMLElement(ColumnDisplayType, "CascadeColumn")

                ' gets the column filter info
                ColumnName = objColumn.ColumnName
                ' The load-state settings decide how the Popup and TreePopup branches set the
                ' initial selected item.
                Dim LoadState As String = objColumn.FindCustomParam("ListLoadState")
                Dim LoadStateFrom As String = Generator.GetXMLElement(LoadState, "LoadStateFrom")
                ' Only the exact values "QueryString" and "StateEngine" are recognised. Any other
                ' value makes the generated code set an empty selection.
                Dim isQueryString As Boolean = (LoadStateFrom = "QueryString")
                Dim isStateEngine As Boolean = (LoadStateFrom = "StateEngine")
                Dim StateSourceConnection As String = Generator.GetXMLElement(LoadState, "StateSourceConnection")
                Dim StateSourceTable As String = Generator.GetXMLElement(LoadState, "StateSourceTable")
                Dim StateSourceColumn As String = Generator.GetXMLElement(LoadState, "StateSourceColumn")

                PopupTreeParent = Generator.GetXMLElement(ColumnDisplayType, "PopupTreeParentColumn")
                PopupTreeChild = Generator.GetXMLElement(ColumnDisplayType, "PopupTreeChildColumn")
                ' Both accumulators are cleared for each column, because they are built by
                ' concatenation and would otherwise carry code from the previous column.
                FrameCode = ""
                ParameterColumnFilter = ""
                ' test for a combo box
                If ControlType = "DropDown" And FixedList <> "True" And CascadeColumn <> "" Then
                    ' Cascaded column is a combo box
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & "' Cascade the changes to the cbo" & objColumn.PascalCaseName & " ComboBox" & System.Environment.NewLine
                    ' This branch runs only for a DropDown that is not a fixed list and has a
                    ' cascade column. The generated code saves the current selection so that
                    ' PopulateDropDown can restore it after reloading the items.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & "Dim ColumnValue" & objColumn.PascalCaseName & " As String = """"" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & "If Not (cbo" & objColumn.PascalCaseName & ".SelectedItem Is Nothing) AndAlso (cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString().Length <> 0) Then" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "ColumnValue" & objColumn.PascalCaseName & " = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & "End If" & System.Environment.NewLine
                    ' This emits an open call. The filter expression and the null-handling
                    ' arguments are appended by the following lines, and this branch ends without
                    ' a newline.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & "UISupport.PopulateDropDown(Settings." & LookupConnectionDefault & "ConnectionString, cbo" & objColumn.PascalCaseName & ".Items,""" & LookupTable & """,""" & LookupValue & """,""" & LookupColumn & """,ColumnValue" & objColumn.PascalCaseName & ","
                    If ParameterColumn <> "" Then
                        ' An optional parameter condition comes before the cascade test. For
                        ' example, ParameterColumn "Active" with condition "= 1" and cascade
                        ' column "RegionId" start the filter text as "Active = 1 And RegionId = ".
                        ParameterColumnFilter = ParameterColumnFilter & ParameterColumn & " " & ParameterCondition & " And "
                    End If
                    ParameterColumnFilter = ParameterColumnFilter & CascadeColumn & " = "
                    If Not objColumn.IsNumeric Then
                        ParameterColumnFilter = ParameterColumnFilter & "'"
                    End If
                    ' Wraps the accumulated text in quotes so that it becomes a string literal in
                    ' the generated code. For a non-numeric column this gives "Active = 1 And
                    ' RegionId = '" with the opening quote inside the literal.
                    ParameterColumnFilter = """" & ParameterColumnFilter & """"
                    If objColumn.IsNumeric Then
                        ' Numeric columns get the parent value converted through decimal with the
                        ' invariant culture, so the emitted SQL always uses a dot as the decimal
                        ' separator. Other columns get it passed through StringHandling.EncodeSql
                        ' and closed with a quote.
                        ParameterColumnFilter = ParameterColumnFilter & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        ParameterColumnFilter = ParameterColumnFilter & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'""" 'This syntaxt generates StringHandling.EncodeSql(CascadeColumnValue) + "'"
                    End If
                    FrameCode = FrameCode & ParameterColumnFilter
                    If objColumn.AllowDBNull Then
                        FrameCode = FrameCode & ",true,""<none>"")"
                    Else
                        FrameCode = FrameCode & ",false,"""")"
                    End If

                ElseIf ControlType = "Popup" Then
                    ' Cascaded column is a popup box
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "' set up " & objColumn.PascalCaseName & " lookup" & System.Environment.NewLine
                    ' The lookup's caption is taken at run time from the column's label control,
                    ' so both controls must exist in the generated page.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".TableName = """ & LookupTable & """" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue & """)" & System.Environment.NewLine
                    If LookupValue2 <> "" Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue2 & """)" & System.Environment.NewLine
                    End If
                    ' popup should always be pinned to unique ID
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".KeyField = """ & LookupColumn & """" & System.Environment.NewLine
                    ' The generated code takes the initial selection from a request value named
                    ' after the column, and only when that value is present.
                    If isQueryString Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "' Load the lkb" & objColumn.PascalCaseName & " From The URL QueryString" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "If Not (Request(""" & objColumn.PascalCaseName & """) Is Nothing)" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".SelectedItem = Request(""" & objColumn.PascalCaseName & """).ToString" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "End If" & System.Environment.NewLine
                    ElseIf isStateEngine Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "' Load the lkb" & objColumn.PascalCaseName & " From The Session State Engine" & System.Environment.NewLine
                        ' The state-engine key is built as "connection.table.column" from the
                        ' ListLoadState settings.
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine(""" & StateSourceConnection & "." & StateSourceTable & "." & StateSourceColumn & """)" & System.Environment.NewLine
                    Else
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".SelectedItem = """"" & System.Environment.NewLine
                    End If
                    ' AutoPostBack is switched on only when some column of the same table names
                    ' this column as its CascadeColumn. This lets a change here post back and
                    ' refresh its dependents.
                    If HasCascadeDependent(Generator, objTable, objColumn.ColumnName) Then
                        ' add javascript call to post the page
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".AutoPostBack = True" & System.Environment.NewLine
                    End If
                    ' The flags below are emitted only for exact values: "True" for PopupAddButton
                    ' and DistinctValues, and "False" for PopupShowIDColumn.
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupAddButton") = "True" Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".ShowAddButton = ""1""" & System.Environment.NewLine
                    End If
                    If Not objColumn.AllowDBNull Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".RequiredField = True" & System.Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupShowIDColumn") = "False" Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".ShowIDColumn = False" & System.Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "DistinctValues") = "True" Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Distinct = True" & System.Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupGridPageSize") <> "" Then
                        ' The page size text is inserted verbatim as an expression, so it must be
                        ' a valid VB value.
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".PageSize = " & Generator.GetXMLElement(ColumnDisplayType, "PopupGridPageSize") & System.Environment.NewLine
                    End If

                    ' The generated code applies the filter only when the parent value is not "0".
                    ' For "0" it clears the filter, so the lookup shows everything.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "If (CascadeColumnValue <> ""0"")" & System.Environment.NewLine
                    ' This emits a literal such as "RegionId=", and the value part is appended
                    ' from ParameterColumnFilter on the next lines.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Filter = """ & CascadeColumn & "="""
                    If Not objColumn.IsNumeric Then
                        ' ParameterColumnFilter is empty at this point, so non-numeric columns
                        ' produce "RegionId=" + "'" + StringHandling.EncodeSql(CascadeColumnValue)
                        ' + "'". Numeric columns get the invariant-culture decimal text.
                        ParameterColumnFilter = ParameterColumnFilter & " + ""'"""
                    End If
                    If objColumn.IsNumeric Then
                        ParameterColumnFilter = ParameterColumnFilter & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        ParameterColumnFilter = ParameterColumnFilter & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'""" 'This syntaxt generates StringHandling.EncodeSql(CascadeColumnValue) + "'"
                    End If
                    ' This branch runs whatever the value of CascadeColumn is, so its filter uses
                    ' whatever name that setting holds.
                    FrameCode = FrameCode & ParameterColumnFilter & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "Else" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Filter = """"" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "End If" & System.Environment.NewLine

                ElseIf ControlType = "TreePopup" Then
                    ' Cascaded column is a TreePopup box
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "' set up " & objColumn.PascalCaseName & " treepopup" & System.Environment.NewLine
                    ' The TreePopup code follows the Popup code, but uses the tpb control prefix
                    ' and adds the parent and child column settings. It has no ShowIDColumn,
                    ' Distinct or PageSize options.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".TableName = """ & LookupTable & """" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue & """)" & System.Environment.NewLine
                    If LookupValue2 <> "" Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupValue2 & """)" & System.Environment.NewLine
                    End If
                    ' popup should always be pinned to unique ID
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".KeyField = """ & LookupColumn & """" & System.Environment.NewLine
                    If isQueryString Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "' Load the tpb" & objColumn.PascalCaseName & " From The URL QueryString" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "If Not(Request(""" & objColumn.PascalCaseName & """) Is Nothing)" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".SelectedItem = Request(""" & objColumn.PascalCaseName & """).ToString" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "End If" & System.Environment.NewLine
                    ElseIf isStateEngine Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "' Load the tpb" & objColumn.PascalCaseName & " From The Session State Engine" & System.Environment.NewLine
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine(""" & StateSourceConnection & "." & StateSourceTable & "." & StateSourceColumn & """)" & System.Environment.NewLine
                    Else
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".SelectedItem = """"" & System.Environment.NewLine
                    End If
                    If HasCascadeDependent(Generator, objTable, objColumn.ColumnName) Then
                        ' add javascript call to post the page
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".AutoPostBack = True" & System.Environment.NewLine
                    End If
                    If Generator.GetXMLElement(ColumnDisplayType, "PopupAddButton") = "True" Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".ShowAddButton = ""1""" & System.Environment.NewLine
                    End If
                    If Not objColumn.AllowDBNull Then
                        FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".RequiredField = True" & System.Environment.NewLine
                    End If
                    ' The parent and child columns come from PopupTreeParentColumn and
                    ' PopupTreeChildColumn, and they are emitted as string literals without any
                    ' check.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".ParentColumn = """ & PopupTreeParent & """" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".ChildColumn = """ & PopupTreeChild & """" & System.Environment.NewLine


                    ' This repeats the Popup rule: a non-"0" parent value sets the filter, and "0"
                    ' clears it.
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "if (CascadeColumnValue <> ""0"")" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".Filter = """ & CascadeColumn & "="""
                    If Not objColumn.IsNumeric Then
                        ParameterColumnFilter = ParameterColumnFilter & " + ""'"""
                    End If
                    If objColumn.IsNumeric Then
                        ParameterColumnFilter = ParameterColumnFilter & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        ParameterColumnFilter = ParameterColumnFilter & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'""" 'This syntaxt generates StringHandling.EncodeSql(CascadeColumnValue) + "'"
                    End If
                    FrameCode = FrameCode & ParameterColumnFilter & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "Else" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".Filter = """"" & System.Environment.NewLine
                    FrameCode = FrameCode & vbTab & vbTab & vbTab & vbTab & "End If" & System.Environment.NewLine


                End If
                ' Each item is keyed by the parent column it cascades from and the column that
                ' owns the control. Because every column is added, IsCascadeToColumn is True for
                ' any column of the table.
                CascadeItemsArray.Add(New CascadeItem(CascadeColumn, ColumnName, FrameCode))
            Next

        End Sub

        ''' <summary>
        ''' Equals the number of columns in the table the collection was built from.
        ''' </summary>
        Public Function GetCount() As Integer
            GetCount = CascadeItemsArray.Count
        End Function

        ''' <summary>
        ''' Returns True as soon as any column of the table, including ColumnName itself, names
        ''' ColumnName as its CascadeColumn. The comparison ignores case through ToUpper.
        ''' </summary>
        Private Function HasCascadeDependent(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable, ByVal ColumnName As String) As Boolean
            Dim objOther As ADOColumn
            For Each objOther In objTable.Columns
                If Generator.GetXMLElement(objOther.FindCustomParamWithDefault("ColumnDisplayType", ""), "CascadeColumn").ToUpper = ColumnName.ToUpper Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' True when any item cascades from ColumnName. Every item is scanned without an early
        ''' exit, and the comparison is upper-cased on both sides.
        ''' </summary>
        Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean
            Dim bResult As Boolean = False
            Dim objCascadeItem As CascadeItem
            For Each objCascadeItem In CascadeItemsArray
                If objCascadeItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    bResult = True
                End If
            Next
            Return bResult
        End Function

        ''' <summary>
        ''' Matches against the column that owns the generated control, using the same
        ''' case-insensitive scan.
        ''' </summary>
        Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean
            Dim bResult As Boolean = False
            Dim objCascadeItem As CascadeItem
            For Each objCascadeItem In CascadeItemsArray
                If objCascadeItem.CascadeToColumn.ToUpper = ColumnName.ToUpper Then
                    bResult = True
                End If
            Next
            Return bResult
        End Function

        ''' <summary>
        ''' Joins, in column order, the code of every item whose parent is ColumnName. For example,
        ''' if columns B and C both cascade from A, asking for A returns B's code followed by C's
        ''' code.
        ''' </summary>
        Public Function CascadeWireUpCode(ByVal ColumnName As String) As String
            'Return the wire up code to enable auto post back of the MainForm when the specified column value is altered
            CascadeWireUpCode = ""
            Dim objCascadeItem As CascadeItem
            ' The result is an empty string when no item cascades from the given column.
            For Each objCascadeItem In CascadeItemsArray
                If objCascadeItem.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    CascadeWireUpCode = CascadeWireUpCode & objCascadeItem.CascadeCode
                End If
            Next
        End Function
    End Class

    ''' <summary>
    ''' A plain holder. Its three public fields are set once by the constructor and read directly by
    ''' CascadeItems.
    ''' </summary>
    Public Class CascadeItem
        Public CascadeFromColumn As String = ""
        Public CascadeToColumn As String = ""
        Public CascadeCode As String = ""

        ''' <summary>
        ''' The argument order is parent column, dependent column, then code. CascadeItems passes
        ''' its CascadeColumn setting first and the owning column's name second.
        ''' </summary>
        Public Sub New(ByVal FromColumn As String, ByVal ToColumn As String, ByVal Code As String)
            CascadeFromColumn = FromColumn
            CascadeToColumn = ToColumn
            CascadeCode = Code
        End Sub
    End Class
#End Region
End Class
