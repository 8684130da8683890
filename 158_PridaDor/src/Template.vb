Imports System
Imports System.Collections
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.BaseServices
Imports sho = PelnoBex.SchemaHandler.SchemaHandlerADO


Partial Public Class Template

     ''' <summary>
     ''' Collects a comma-separated list of schema.table.column state sources from the current
     ''' table's columns and, for page names containing "catmenu" or "catuser" (checked in lower
     ''' case), adds a menu record that carries that list. The page name match is a substring test,
     ''' so "CatUserGroupEdit" and "admin_catmenu" both qualify.
     ''' </summary>
     Public Sub AddMenuRecord(ByRef Generator As sho.SchemaGenerator, ByVal Description As String, ByVal PageName As String)

         ' Accumulates "Table.Column," entries, one per qualifying column, in the order of
         ' Generator.Table.Columns.
         Dim EntityName As String = ""
         Dim objColumn As ADOColumn
         Dim Param As String = ""
         Dim TableName As String = ""
         Dim ColumnName As String = ""

         Try
             For Each objColumn In Generator.Table.Columns

                 ' ListLoadState is a per-column XML fragment; the state source table and column
                 ' are read from it whether or not the menu filter is enabled for that column.
                 Param = objColumn.FindCustomParam("ListLoadState")
                 TableName = Generator.GetXMLElement(Param, "StateSourceTable")
                 ColumnName = Generator.GetXMLElement(Param, "StateSourceColumn")
                 ' The comparison is an exact, case-sensitive match against "True". AndAlso means
                 ' the relationship scan only runs for columns whose menu filter is enabled.
                 If Generator.GetXMLElement(Param, "EnableMenuFilter") = "True" AndAlso
                         Not IsTableSelfReferenced(Generator, TableName, ColumnName) Then
                     ' Example: TableName "dbo.Customer" and ColumnName "CustomerId" append
                     ' "dbo.Customer.CustomerId,". TableName is expected to be schema-qualified,
                     ' because IsTableSelfReferenced compares it with FKSchema & "." &
                     ' FKTableName.
                     EntityName = EntityName & TableName & "." & ColumnName & ","
                 End If

             Next

             ' Drops the trailing comma left by the loop, so "a.b.c,d.e.f," becomes "a.b.c,d.e.f".
             ' An empty list stays empty.
             If EntityName.Length > 1 Then EntityName = EntityName.Substring(0, EntityName.Length - 1)

             If PageName.ToLower.IndexOf("catmenu") <> -1 _
                 Or PageName.ToLower.IndexOf("catuser") <> -1 _
                 Or PageName.ToLower.IndexOf("catusergroup") <> -1 Then

                 ' Looks up the MENU entity from the generator's global entities; its MenuId
                 ' attribute is passed as the first argument of the menu record below.
                 Dim objEntity As EntityDomain = Generator.GlobalEntities.GetEntity("MENU", 103)
                 Dim MenuId As String = objEntity.GetAttribute("MenuId")

                 ' The EntityName list built above is passed as the last argument, so the menu
                 ' record carries every enabled, non-excluded state source column of this table.
                 Generator.AddMenuRecord(MenuId, Description, "treeview\File32.gif", Generator.Table.ConnectionName, _
                              Generator.Parameters("NameSpace"), True, PageName, EntityName)

             Else

                 Dim ListMenuName As String = Generator.Table.FindCustomParamWithDefault("ListMenuName", "/Main Menu/User")

                 Dim objEntity As EntityDomain = Generator.GlobalEntities.GetEntity("MENU", 102)

             End If

         Catch

         End Try

     End Sub

     ''' <summary>
     ''' Scans the current table's child relationships for one whose foreign-key table, written as
     ''' FKSchema.FKTableName, equals TableName and whose first relationship column has ColumnName
     ''' as its primary-key column. The loop does not stop at the first match, but the result stays
     ''' True once it is set.
     ''' </summary>
     Public Function IsTableSelfReferenced(ByRef Generator As sho.SchemaGenerator, ByVal TableName As String, ByVal ColumnName As String) As Boolean

         Dim result As Boolean = False
         Dim objRelationship As ADORelationship
         Dim objColumn As ADORelationshipColumn

         For Each objRelationship In Generator.Table.ChildRelationships
             ' TableName must include the schema for this test to succeed, for example
             ' "dbo.Order". A bare "Order" never matches.
             If objRelationship.FKSchema & "." & objRelationship.FKTableName = TableName Then

                 ' Only the first column of each matching relationship is inspected, so for
                 ' composite keys only the leading key column is compared with ColumnName.
                 objColumn = objRelationship.RelationshipColumns.Item(0)

                 If objColumn.PKColumnName = ColumnName Then

                     result = True

                 End If

             End If
         Next

         Return result

     End Function

     ''' <summary>
     ''' Returns the text before the first dot, or an empty string when there is none. For example,
     ''' "dbo.Orders" gives "dbo", "a.b.c" gives "a", and "Orders" gives "".
     ''' </summary>
     Public Function GetSchemaName(ByVal TableName As String) As String

         Dim result As String = String.Empty

         Dim pos As Integer = TableName.IndexOf(".")
         If pos <> -1 Then
             result = TableName.Substring(0, pos)
         End If

         Return result

     End Function

     ''' <summary>
     ''' Returns the text after the first dot, or the input unchanged when there is none. For
     ''' example, "dbo.Orders" gives "Orders", "a.b.c" gives "b.c", and "Orders" gives "Orders".
     ''' Together with GetSchemaName it splits a qualified name at the same first dot.
     ''' </summary>
     Public Function GetTableName(ByVal TableName As String) As String
         Dim result As String = TableName

         Dim pos As Integer = TableName.IndexOf(".")
         If pos <> -1 Then
             result = TableName.Substring(pos + 1)
         End If

         Return result

     End Function
     ''' <summary>
     ''' Builds, once per table, the generated C# snippets that wire cascading lookups between
     ''' columns, and answers queries about which columns take part by searching the stored items
     ''' case-insensitively.
     ''' </summary>
     Public Class CascadeItems

#Region " Local Variables and Constructor "

         ''' <summary>
         ''' Holds one CascadeItem per column of the table given to the constructor, in column
         ''' order.
         ''' </summary>
         Private CascadeItemsArray As New ArrayList

         ''' <summary>
         ''' For every column, reads its ColumnDisplayType and ListLoadState XML, emits C# setup
         ''' text for DropDown, Popup or TreePopup controls, and stores an item whose target column
         ''' is the current column and whose source is the column named in its CascadeColumn
         ''' element.
         ''' </summary>
         Sub New(ByRef Generator As sho.SchemaGenerator, ByVal objTable As ADOTable)

             Dim FromColumnName As String
             Dim ToColumnName As String
             Dim ColumnDisplayTypeXML As String
             Dim ControlType As String
             Dim FixedList As String
             Dim FixedListItems As String
             Dim LookupConnection As String
             Dim LookupTable As String
             Dim LookupDisplayColumn As String
             Dim LookupKeyColumn As String
             Dim LookupDisplayColumn2 As String
             Dim ParameterColumn As String
             Dim ParameterCondition As String
             Dim LoadStateProperties As String
             Dim LoadStateFrom As String
             Dim LoadFromQueryString As Boolean
             Dim LoadFromState As Boolean
             Dim StateConnectionString As String
             Dim StateTableName As String
             Dim StateColumn As String
             Dim objColumn As ADOColumn
             Dim ParentColumn As String
             Dim ChildColumn As String
             Dim FilterCommand As String
             Dim WhereCommand As String


             'loop through the column collection 
             For Each objColumn In objTable.Columns

                 'get the column display properties for that column so as to load the controls with their name properly
                 ColumnDisplayTypeXML = objColumn.FindCustomParamWithDefault("ColumnDisplayType", "")
                 ' Only the control types "DropDown", "Popup" and "TreePopup" produce code below.
                 ' Any other value leaves FilterCommand empty for this column.
                 ControlType = Generator.GetXMLElement(ColumnDisplayTypeXML, "ControlType") 'Gets the Type of Control being displayed.
                 LookupConnection = Generator.GetXMLElement(ColumnDisplayTypeXML, "LookupConnectionDefault")  'Gets the lookupconnection selected in catalog browser
                 LookupTable = Generator.GetXMLElement(ColumnDisplayTypeXML, "LookupTable")  'Gets the lookuptable selected in catalog browser
                 LookupKeyColumn = Generator.GetXMLElement(ColumnDisplayTypeXML, "LookupColumn")     'Gets the lookupcolumn selected in catalog browser
                 LookupDisplayColumn = Generator.GetXMLElement(ColumnDisplayTypeXML, "LookupValue")  'Gets the lookupdisplay value selected in catalog browser
                 LookupDisplayColumn2 = Generator.GetXMLElement(ColumnDisplayTypeXML, "LookupValue2")    'Gets the lookupdisplay value selected in catalog browser
                 ' A dropdown gets both display columns as one comma-joined argument, for example
                 ' "Name,Code". The popup branches instead add LookupValue2 as a separate
                 ' DisplayFields entry.
                 If ControlType = "DropDown" AndAlso LookupDisplayColumn2 <> "" Then
                     'For DropDown Support 2 Display Columns
                     LookupDisplayColumn = LookupDisplayColumn & "," & LookupDisplayColumn2
                 End If
                 ParameterColumn = Generator.GetXMLElement(ColumnDisplayTypeXML, "ParameterColumn")
                 ParameterCondition = Generator.GetXMLElement(ColumnDisplayTypeXML, "ParameterCondition")
                 FixedList = Generator.GetXMLElement(ColumnDisplayTypeXML, "FixedList")
                 FixedListItems = Generator.GetXMLElement(ColumnDisplayTypeXML, "FixedListItems")
                 ' Names the column whose value drives this column's filter. It is empty when the
                 ' column does not cascade from another.
                 FromColumnName = Generator.GetXMLElement(ColumnDisplayTypeXML, "CascadeColumn")
                 ToColumnName = objColumn.ColumnName

                 'get the list load state properties for that column 
                 LoadStateProperties = objColumn.FindCustomParam("ListLoadState")
                 LoadStateFrom = Generator.GetXMLElement(LoadStateProperties, "LoadStateFrom")
                 ' The LoadStateFrom value selects how the popup's initial selection is emitted. A
                 ' value other than "QueryString" or "StateEngine" leaves both flags False, and
                 ' the popup starts with an empty selection.
                 LoadFromQueryString = (LoadStateFrom = "QueryString")
                 LoadFromState = (LoadStateFrom = "StateEngine")

                 StateConnectionString = Generator.GetXMLElement(LoadStateProperties, "StateSourceConnection")
                 StateTableName = Generator.GetXMLElement(LoadStateProperties, "StateSourceTable")
                 StateColumn = Generator.GetXMLElement(LoadStateProperties, "StateSourceColumn")

                 ParentColumn = Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupTreeParentColumn")
                 ChildColumn = Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupTreeChildColumn")

                 ' Both builders are reset for every column so that text from the previous column
                 ' cannot leak into this one. The popup branches rely on WhereCommand starting
                 ' empty.
                 WhereCommand = ""
                 FilterCommand = ""

                 'perform cascade reset
                 If ControlType = "DropDown" And FixedList <> "True" And FromColumnName <> "" Then
                     ' The emitted code first captures the dropdown's current selection into
                     ' ColumnValue, so the repopulated list can reselect it. It assumes a
                     ' CascadeColumnValue variable already exists where the snippet is inserted.
                     FilterCommand = vbTab & vbTab & vbTab & "// Cascade the changes to the cbo" & objColumn.PascalCaseName & " ComboBox" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & "string ColumnValue = """";" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & "if (cbo" & objColumn.PascalCaseName & ".SelectedItem != null && cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "ColumnValue = cbo" & objColumn.PascalCaseName & ".SelectedItem.Value.ToString();" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & "}" & Environment.NewLine

                     ' The call is left open after ColumnValue; the where expression and the null
                     ' arguments are appended below to complete it.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & "UISupport.PopulateDropDown(""" & LookupConnection & "ConnectionString"", cbo" & objColumn.PascalCaseName & ".Items,""" & LookupTable & """,""" & LookupDisplayColumn & """,""" & LookupKeyColumn & """,ColumnValue,"

                     ' An optional fixed condition is prepended. For example, ParameterColumn
                     ' "Active" with ParameterCondition "= 1" gives "Active = 1 And ".
                     If ParameterColumn <> "" Then WhereCommand = WhereCommand & ParameterColumn & " " & ParameterCondition & " And "
                     WhereCommand = WhereCommand & FromColumnName & " = "
                     ' Quoting depends on IsNumeric of the current column, not of the cascade
                     ' source column.
                     If Not objColumn.IsNumeric Then
                         WhereCommand = WhereCommand & "'"
                     End If
                     ' Wraps the static part as a C# string literal. For example, with
                     ' FromColumnName "CountryId" on a numeric column this produces "CountryId =
                     ' ", and a text column produces "CountryId = '".
                     WhereCommand = """" & WhereCommand & """"

                     If objColumn.IsNumeric Then
                         ' In the numeric case the emitted C# expression is "CountryId = " +
                         ' TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(InvariantCulture),
                         ' which keeps a dot as the decimal separator in the SQL text.
                         WhereCommand = WhereCommand & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                     Else
                         ' In the text case the runtime value passes through
                         ' StringHandling.EncodeSql and a closing quote is appended, giving
                         ' "CountryId = '" + StringHandling.EncodeSql(CascadeColumnValue) + "'".
                         WhereCommand = WhereCommand & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                     End If

                     FilterCommand = FilterCommand & WhereCommand

                     If objColumn.AllowDBNull Then
                         FilterCommand = FilterCommand & ",true,""<none>"");"
                     Else
                         FilterCommand = FilterCommand & ",false,"""");"
                     End If

                 ElseIf ControlType = "Popup" Then

                     'set up popup expressions
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "// set up " & objColumn.PascalCaseName & " lookup" & Environment.NewLine
                     ' Popup setup is emitted at four tabs of indentation. The lkb control and the
                     ' lblLabel label must exist in the generated page under these PascalCase
                     ' names.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text;" & Environment.NewLine

                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".TableName = """ & LookupTable & """;" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupDisplayColumn & """);" & Environment.NewLine
                     If LookupDisplayColumn2 <> "" Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupDisplayColumn2 & """);" & Environment.NewLine
                     End If
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".KeyField = """ & LookupKeyColumn & """;" & Environment.NewLine

                     ' The query-string key is the column's PascalCase name, and the emitted code
                     ' only assigns when that key is present.
                     If LoadFromQueryString Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "// Load the lkb" & objColumn.PascalCaseName & " From The URL QueryString" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "if(Request[""" & objColumn.PascalCaseName & """] != null)" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".SelectedItem = Request[""" & objColumn.PascalCaseName & """].ToString();" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                     ElseIf LoadFromState Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "// Load the lkb" & objColumn.PascalCaseName & " From The Session State Engine" & Environment.NewLine
                         ' The state engine key has the form connection.table.column, built from
                         ' the three ListLoadState source elements.
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine[""" & StateConnectionString & "." & StateTableName & "." & StateColumn & """];" & Environment.NewLine
                     Else
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".SelectedItem = """";" & Environment.NewLine
                     End If

                     ' AutoPostBack is switched on only when some other column in this table names
                     ' this column as its CascadeColumn, so that changing it can refresh the
                     ' dependents.
                     If IsCascadeSourceColumn(Generator, objTable, objColumn.ColumnName) Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".AutoPostBack = true;"
                     End If

                     If Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupAddButton") = "True" Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".ShowAddButton = ""1"";" & Environment.NewLine
                     End If

                     If Not objColumn.AllowDBNull Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".RequiredField = true;" & Environment.NewLine
                     End If

                     ' Only an explicit "False" hides the ID column. A missing element leaves the
                     ' control's default.
                     If Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupShowIDColumn") = "False" Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".ShowIDColumn = false;" & Environment.NewLine
                     End If

                     If Generator.GetXMLElement(ColumnDisplayTypeXML, "DistinctValues") = "True" Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Distinct = true;" & Environment.NewLine
                     End If

                     If Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupGridPageSize") <> "" Then
                         ' The PopupGridPageSize text is inserted verbatim as a C# expression.
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".PageSize = " & Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupGridPageSize") & ";" & Environment.NewLine
                     End If

                     'now deal with the cascade conditions
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "if (CascadeColumnValue.Length != 0)" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine

                     ' The filter literal is opened here and closed by the WhereCommand text
                     ' appended below. WhereCommand is still empty at this point because only the
                     ' DropDown branch fills it.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Filter = """ & FromColumnName + "="

                     If Not objColumn.IsNumeric Then
                         WhereCommand = WhereCommand & "'"
                     End If

                     ' Trace with FromColumnName "CountryId": a text column yields lkbX.Filter =
                     ' "CountryId='" + StringHandling.EncodeSql(CascadeColumnValue) + "'"; and a
                     ' numeric column yields lkbX.Filter = "CountryId=" +
                     ' TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(...);.
                     If objColumn.IsNumeric Then
                         WhereCommand = WhereCommand & """ + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                     Else
                         WhereCommand = WhereCommand & """ + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""

                     End If
                     FilterCommand = FilterCommand & WhereCommand & ";" & Environment.NewLine

                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                     ' With no cascade value at run time the filter is cleared, so the popup shows
                     ' unfiltered rows.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & vbTab & "lkb" & objColumn.PascalCaseName & ".Filter = """";" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine

                 ElseIf ControlType = "TreePopup" Then

                     'set up popup expressions
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "// set up " & objColumn.PascalCaseName & " treepopup" & Environment.NewLine
                     ' TreePopup setup mirrors the Popup branch using the tpb control prefix. It
                     ' adds ParentColumn and ChildColumn and omits the ShowIDColumn, Distinct and
                     ' PageSize options.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".Caption = lblLabel" & objColumn.PascalCaseName & ".Text;" & Environment.NewLine

                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".TableName = """ & LookupTable & """;" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupDisplayColumn & """);" & Environment.NewLine
                     If LookupDisplayColumn2 <> "" Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".DisplayFields.Add(""" & LookupDisplayColumn2 & """);" & Environment.NewLine
                     End If
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".KeyField = """ & LookupKeyColumn & """;" & Environment.NewLine

                     If LoadFromQueryString Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "// Load the tpb" & objColumn.PascalCaseName & " From The URL QueryString" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "if(Request[""" & objColumn.PascalCaseName & """] != null)" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".SelectedItem = Request[""" & objColumn.PascalCaseName & """].ToString();" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                     ElseIf LoadFromState Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "// Load the tpb" & objColumn.PascalCaseName & " From The Session State Engine" & Environment.NewLine
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".SelectedItem = objStateEngine[""" & StateConnectionString & "." & StateTableName & "." & StateColumn & """];" & Environment.NewLine
                     Else
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".SelectedItem = """";" & Environment.NewLine
                     End If

                     If IsCascadeSourceColumn(Generator, objTable, objColumn.ColumnName) Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".AutoPostBack = true;"
                     End If

                     If Generator.GetXMLElement(ColumnDisplayTypeXML, "PopupAddButton") = "True" Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".ShowAddButton = ""1"";" & Environment.NewLine
                     End If
                     If Not objColumn.AllowDBNull Then
                         FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".RequiredField = true;" & Environment.NewLine
                     End If
                     ' The tree's parent and child columns come from PopupTreeParentColumn and
                     ' PopupTreeChildColumn and are emitted as string literals, even when they are
                     ' empty.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".ParentColumn = """ & ParentColumn & """;" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".ChildColumn = """ & ChildColumn & """;" & Environment.NewLine

                     'now deal with the cascade conditions
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "if (CascadeColumnValue.Length != 0)" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine

                     ' The filter text is built the same way as in the Popup branch, again
                     ' starting from an empty WhereCommand.
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".Filter = """ & FromColumnName + "="

                     If Not objColumn.IsNumeric Then
                         WhereCommand = WhereCommand & "'"
                     End If

                     If objColumn.IsNumeric Then
                         WhereCommand = WhereCommand & """ + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                     Else
                         WhereCommand = WhereCommand & """ + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""

                     End If
                     FilterCommand = FilterCommand & WhereCommand & ";" & Environment.NewLine

                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & vbTab & "tpb" & objColumn.PascalCaseName & ".Filter = """";" & Environment.NewLine
                     FilterCommand = FilterCommand & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine

                 End If

                 ' An item is added for every column, including columns with no cascade source and
                 ' an empty FilterCommand, so the list always has one entry per column.
                 CascadeItemsArray.Add(New CascadeItem(FromColumnName, ToColumnName, FilterCommand))
             Next
         End Sub

         ''' <summary>
         ''' Case-insensitive test of whether any column in objTable names ColumnName in its
         ''' CascadeColumn element. It returns as soon as a match is found.
         ''' </summary>
         Private Function IsCascadeSourceColumn(ByRef Generator As sho.SchemaGenerator, ByVal objTable As ADOTable, ByVal ColumnName As String) As Boolean
             Dim objOther As ADOColumn
             For Each objOther In objTable.Columns
                 If Generator.GetXMLElement(objOther.FindCustomParamWithDefault("ColumnDisplayType", ""), "CascadeColumn").ToUpper() = ColumnName.ToUpper() Then
                     Return True
                 End If
             Next
             Return False
         End Function

#End Region

#Region "Public Methods"

         ''' <summary>
         ''' Equals the number of columns in the table passed to the constructor, because one item
         ''' is stored per column.
         ''' </summary>
         Public Function GetCount() As Integer

             Return CascadeItemsArray.Count

         End Function

         ''' <summary>
         ''' Compares the names in upper case. A column with no cascade source stores an empty
         ''' CascadeFromColumn, so an empty ColumnName also returns True whenever such a column
         ''' exists.
         ''' </summary>
         Public Function IsCascadeFromColumn(ColumnName As String) As Boolean

             Dim Result As Boolean = False
             Dim Item As CascadeItem

             For Each Item In CascadeItemsArray
                 If Item.CascadeFromColumn.ToUpper() = ColumnName.ToUpper Then
                     Result = True
                 End If
             Next Item

             Return Result

         End Function
         ''' <summary>
         ''' Each column is stored as the CascadeToColumn of its own item, so this returns True for
         ''' any column name of the source table, compared case-insensitively.
         ''' </summary>
         Public Function IsCascadeToColumn(ColumnName As String) As Boolean

             Dim Result As Boolean = False
             Dim Item As CascadeItem

             For Each Item In CascadeItemsArray
                 If Item.CascadeToColumn.ToUpper() = ColumnName.ToUpper Then
                     Result = True
                 End If
             Next Item

             Return Result

         End Function

         ''' <summary>
         ''' Concatenates, in column order, the generated code of every item that cascades from
         ''' ColumnName. A source column feeding several dependents therefore yields several
         ''' snippets, and an unmatched name yields an empty string.
         ''' </summary>
         Public Function CascadeWireUpCode(ColumnName As String) As String

             Dim Result As String = ""
             Dim Item As CascadeItem

             For Each Item In CascadeItemsArray
                 If Item.CascadeFromColumn.ToUpper() = ColumnName.ToUpper Then
                     Result = Result & Item.CascadeCode
                 End If
             Next Item

             Return Result

         End Function

#End Region

     End Class
     ''' <summary>
     ''' Plain holder pairing a cascade source column, a target column and the generated C# text for
     ''' the target. The fields are public and can be changed after construction.
     ''' </summary>
     Public Class CascadeItem

         Public CascadeFromColumn As String = ""
         Public CascadeToColumn As String = ""
         Public CascadeCode As String = ""

         ''' <summary>
         ''' Stores the three values as given. Empty strings are kept for columns with no cascade
         ''' source or no generated code.
         ''' </summary>
         Public Sub New(FromColumn As String, ToColumn As String, Code As String)

             CascadeFromColumn = FromColumn
             CascadeToColumn = ToColumn
             CascadeCode = Code


         End Sub

     End Class
End Class
