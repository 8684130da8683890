' Builds C# source text that initializes one generated web form control, chosen by the column's
' display type, and returns it for a larger code generator to place into an output file. The
' partial Template class, which inherits BaseGenerator, holds a nested ColumnExtender that extends
' an ADO schema column, so every emitted line is built from that column's metadata properties.
' Control and helper variable names come from DisplayTypeName, so the emitted statements line up
' with declarations that DisplayTypeName names elsewhere. Some branches call
' Generator.CodePreservationRegion so hand-written settings can be kept across regenerations.
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Utility
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.BaseServices.Variables
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Partial Public Class Template
    Inherits BaseGenerator

#Region " Web Column Extender functions "
    Partial Public Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn

        ''' <summary>
        ''' Returns a block of C# statements, one per line and each ending in Environment.NewLine,
        ''' that set up the control for this column. A display type with no matching case, and the
        ''' BinaryField and RadioButton cases, return an empty string, so callers must accept empty
        ''' output.
        ''' </summary>
        Public Function InitializeDisplayFieldsCS() As String
            ' Every case appends to this accumulator with &=, so statement order in the output
            ' follows the order of the appends below.
            Dim returnValue As String = ""
            ' The match is an exact string comparison, so a display type spelled differently from
            ' these literals falls through every case and yields no code.
            Select Case Me.ColumnDisplayType
                Case "ImageField"
                    ' Only this case indents with four tabs; every other case uses three, so its
                    ' output is meant to sit one block deeper in the generated file.
                    returnValue &= vbTab & vbTab & vbTab & vbTab & "// Display the Image" & Environment.NewLine
                    ' The connection name is the column's connection default with
                    ' "ConnectionString" appended; for a default of "Main" the emitted value is
                    ' "MainConnectionString".
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ConnectionName = """ & Me.ConnectionNameDefault & "ConnectionString"";" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".QualifiedTableName = ""[dbo].[CATImageUpload]"";" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".TableName = ""CATImageUpload"";" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".WhereClause = """";" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".KeyID = """";" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ImageFieldName = ""CATImageUpload"";" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".KeyField = ""CATImageUploadId"";" & Environment.NewLine
                    ' The caption uses the owning table's Pascal-case name, so a table named
                    ' Customer produces the caption "Photo for Customer".
                    returnValue &= vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Caption = ""Photo for " & Me.adoTable.PascalCaseName & """;" & Environment.NewLine
                    ' The preservation region's key embeds the control name, so each image control
                    ' gets its own region and hand-written settings stay separate per column.
                    returnValue &= Me.Generator.CodePreservationRegion("Initialize" & Me.DisplayTypeName(Me.ColumnDisplayType) & "AdditionalSettings") & Environment.NewLine
                ' No statements are emitted for binary fields.
                Case "BinaryField"

                Case "MonthCalendar"
                    ' The Checked value is set on the control that DisplayTypeName names for
                    ' "CheckBox", not on the calendar, so the generated page must declare that
                    ' checkbox alongside the calendar.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("CheckBox") & ".Checked = false;" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedDate = DateTime.Now;" & Environment.NewLine

                Case "DateTimePicker"

                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    ' When metadata is used, the value comes at runtime from
                    ' PageMetaData.ResolveBusinessRule keyed by the escaped column name, is passed
                    ' through the column's forced conversion function, and is then turned into a
                    ' string for the Text property.
                    If (Me.UseMetaData) Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    End If
                    ' ColumnDescription goes between quotes exactly as it stands, so the caption
                    ' text has to be valid inside a C# string literal.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Caption = """ & Me.ColumnDescription & """;" & Environment.NewLine

                Case "TimePicker"
                    ' The interval line below is emitted commented out, so the generated control
                    ' keeps its own default interval until someone uncomments it.
                    returnValue &= vbTab & vbTab & vbTab & "// the time interval for the " & Me.PascalCaseName & " Timepicker control can be altered here" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & "//" & Me.DisplayTypeName(Me.ColumnDisplayType) & ".TimeInterval = 30;" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & "// Default the time for the " & Me.PascalCaseName & " Timepicker control to now" & Environment.NewLine
                    ' ToShortTimeString formats the time by the server's culture when the
                    ' generated page runs.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedTime = DateTime.Now.ToShortTimeString();" & Environment.NewLine

                Case "DropDownList"

                    ' FixedList is a string flag; only the exact text "True" chooses the fixed
                    ' item list, and any other value, including empty, builds a database-driven
                    ' list.
                    If Me.FixedList = "True" Then
                        ' FixedListItems goes inside a C# verbatim literal (@"..."), so
                        ' backslashes in the item text pass through unchanged; DefaultControlValue
                        ' is inserted unquoted and must already be a valid C# expression.
                        returnValue &= vbTab & vbTab & vbTab & "UISupport.PopulateComboBox(ref " & Me.DisplayTypeName(Me.ColumnDisplayType) & ",@" & """" & Me.FixedListItems & """" & "," & Me.DefaultControlValue & ");" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & "// set up " & Me.DisplayTypeName(Me.ColumnDisplayType) & " dropdownbuilder" & Environment.NewLine
                        ' Declares a local builder variable in the generated code, so this
                        ' fragment can appear only once per scope for a given column.
                        returnValue &= vbTab & vbTab & vbTab & "DropDownBuilder " & Me.DisplayTypeName("DropDownBuilder") & " = new DropDownBuilder();" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".DropDownControl = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ";" & Environment.NewLine
                        ' Lookup lists use the lookup connection default rather than the table's
                        ' own connection, so a lookup table can live in a different database.
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".ConnectionName = """ & Me.LookupLookupConnectionDefault & "ConnectionString"";" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".ConnectType = """ & Me.DbPrefix & """;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".DelimiterStartChar = ""["";" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".DelimiterEndChar = ""]"";" & Environment.NewLine
                        ' The lookup table name is split into schema and table parts through
                        ' GetSchemaName and GetTableName, and the builder's square-bracket
                        ' delimiters above are presumably used to quote each part.
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".SchemaName = """ & Me.GetSchemaName(Me.LookupTable) & """;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".TableName = """ & Me.GetTableName(Me.LookupTable) & """;" & Environment.NewLine
                        ' The first display column is always added; a second is added on the next
                        ' line only when LookupValue2 is non-empty, so the list shows one or two
                        ' text columns.
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".TextColumns.Add(""" & Me.LookupValue & """);" & Environment.NewLine
                        If Me.LookupValue2 <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".TextColumns.Add(""" & Me.LookupValue2 & """);" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".SortColumns.Add(""" & Me.SortColumn & """);" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".ValueColumn = """ & Me.LookupColumn & """;" & Environment.NewLine
                        ' The selected value follows the same choice as the text controls:
                        ' metadata-resolved when UseMetaData is set, otherwise the column's
                        ' default expression.
                        If (Me.UseMetaData) Then
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".SelectedValue = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                        Else
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".SelectedValue = " & Me.DefaultControlValue & ";" & Environment.NewLine
                        End If
                        ' The filter joins column and condition with one space; ParameterColumn
                        ' "RegionId" and ParameterCondition "= 5" produce Filter = "RegionId = 5".
                        ' Nothing is emitted when ParameterColumn is empty.
                        If Me.ParameterColumn <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".Filter = """ & Me.ParameterColumn & " " & Me.ParameterCondition & """;" & Environment.NewLine
                        ' Nullable columns get a blank "-- Not Selected --" first entry so the
                        ' user can leave the value unset; non-nullable columns get no blank line
                        ' and an empty blank text.
                        If Me.AllowDBNull Then
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".HasBlankLine = true;" & Environment.NewLine
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".BlankLineText = ""-- Not Selected --"";" & Environment.NewLine
                        Else
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".HasBlankLine = false;" & Environment.NewLine
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".BlankLineText = """";" & Environment.NewLine
                        End If
                        ' TopRows and MaxLength are always emitted with these fixed values, and
                        ' the builder's own code gives them their meaning.
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".TopRows = 0;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".MaxLength = -1;" & Environment.NewLine
                        ' The preservation region is placed before Populate so hand-written
                        ' builder settings take effect before the list is filled; moving it after
                        ' Populate would make those settings come too late.
                        returnValue &= Me.Generator.CodePreservationRegion("Initialize" & Me.DisplayTypeName("DropDownBuilder") & "AdditionalSettings") & Environment.NewLine
                        ' Populate is emitted last because every property above must be set before
                        ' the builder fills the control.
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("DropDownBuilder") & ".Populate();" & Environment.NewLine
                    End If

                Case "LookupBox"

                    returnValue &= vbTab & vbTab & vbTab & "// set up " & Me.PascalCaseName & " lookup" & Environment.NewLine
                    ' The caption is copied at runtime from the header label's Text, so the
                    ' generated page must have that label set before this code runs.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Caption = " & Me.DisplayTypeName("HeaderLabel") & ".Text;" & Environment.NewLine
                    ' LookupBox uses the qualified lookup table name, whereas TreePopupBox below
                    ' uses the raw LookupTable value.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".TableName = """ & Me.QualifiedLookupTable & """;" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".DisplayFields.Add(""" & Me.LookupValue & """);" & Environment.NewLine
                    If Me.LookupValue2 <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".DisplayFields.Add(""" & Me.LookupValue2 & """);" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".KeyField = """ & Me.LookupColumn & """;" & Environment.NewLine
                    ' The initial selection uses the metadata-resolved value or the default
                    ' expression, by the same rule as the other controls.
                    If (Me.UseMetaData) Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    End If
                    ' ShowAddButton is set as the string "1", not a boolean, and only when
                    ' PopupAddButton is exactly "True".
                    If Me.PopupAddButton = "True" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ShowAddButton = ""1"";" & Environment.NewLine
                    ' Non-nullable columns mark the lookup as required; nullable columns emit
                    ' nothing, so the control keeps its own default.
                    If Not AllowDBNull Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".RequiredField = true;" & Environment.NewLine
                    End If
                    ' The ID column is hidden only when PopupShowIDColumn is exactly "False"; any
                    ' other value leaves the control's default.
                    If Me.PopupShowIDColumn = "False" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ShowIDColumn = false;" & Environment.NewLine
                    If Me.DistinctValues = "True" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Distinct = true;" & Environment.NewLine
                    ' PopupGridPageSize is emitted without quotes, so it must be numeric text such
                    ' as "20" for the generated code to compile.
                    If Me.PopupGridPageSize <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".PageSize = " & Me.PopupGridPageSize & ";" & Environment.NewLine
                    returnValue &= Me.Generator.CodePreservationRegion("Initialize" & Me.DisplayTypeName(Me.ColumnDisplayType) & "AdditionalSettings") & Environment.NewLine

                Case "TreePopupBox"
                    returnValue &= vbTab & vbTab & vbTab & "// set up " & Me.PascalCaseName & " TreePopup" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Caption = " & Me.DisplayTypeName("HeaderLabel") & ".Text;" & Environment.NewLine
                    ' TableName takes LookupTable as given, with no schema qualification, unlike
                    ' the LookupBox case.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".TableName = """ & Me.LookupTable & """;" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".DisplayFields.Add(""" & Me.LookupValue & """);" & Environment.NewLine
                    If Me.LookupValue2 <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".DisplayFields.Add(""" & Me.LookupValue2 & """);" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".KeyField = """ & Me.LookupColumn & """;" & Environment.NewLine
                    If (Me.UseMetaData) Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".SelectedItem = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    End If
                    If Me.PopupAddButton = "True" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ShowAddButton = ""1"";" & Environment.NewLine
                    ' ParentColumn and ChildColumn are always emitted, even when empty, since they
                    ' define the tree's parent-to-child link.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ParentColumn = """ & Me.ParentColumn & """;" & Environment.NewLine
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".ChildColumn = """ & Me.ChildColumn & """;" & Environment.NewLine
                    ' The tree popup keeps its own preservation region, keyed by its control name.
                    returnValue &= Me.Generator.CodePreservationRegion("Initialize" & Me.DisplayTypeName(Me.ColumnDisplayType) & "AdditionalSettings") & Environment.NewLine

                ' Checkboxes always start unchecked; the column's default and metadata are not
                ' consulted.
                Case "CheckBox"

                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Checked = false;" & Environment.NewLine

                Case "Rating"

                    ' Ratings always start at a fixed value of 3, whatever the column's default.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".CurrentRating = 3;" & Environment.NewLine

                Case "ListBox"

                    ' ListBox mirrors the DropDownList case: a fixed item list when FixedList is
                    ' "True", otherwise a database-driven builder set up the same way.
                    If Me.FixedList = "True" Then
                        ' As with the combo box, the items go into a C# verbatim literal and the
                        ' default expression is inserted unquoted.
                        returnValue &= vbTab & vbTab & vbTab & "UISupport.PopulateListBox(ref " & Me.DisplayTypeName(Me.ColumnDisplayType) & ",@" & """" & Me.FixedListItems & """" & "," & Me.DefaultControlValue & ");" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & "// set up " & Me.DisplayTypeName(Me.ColumnDisplayType) & " ListBoxBuilder" & Environment.NewLine
                        ' The ListBoxBuilder variable is named through
                        ' DisplayTypeName("ListBoxBuilder"), so it cannot clash with a
                        ' DropDownBuilder variable for the same column.
                        returnValue &= vbTab & vbTab & vbTab & "ListBoxBuilder " & Me.DisplayTypeName("ListBoxBuilder") & " = new ListBoxBuilder();" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".ListBoxControl = " & Me.DisplayTypeName(Me.ColumnDisplayType) & ";" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".ConnectionName = """ & Me.LookupLookupConnectionDefault & "ConnectionString"";" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".ConnectType = """ & Me.DbPrefix & """;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".DelimiterStartChar = ""["";" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".DelimiterEndChar = ""]"";" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".SchemaName = """ & Me.GetSchemaName(Me.LookupTable) & """;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".TableName = """ & Me.GetTableName(Me.LookupTable) & """;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".TextColumns.Add(""" & Me.LookupValue & """);" & Environment.NewLine
                        If Me.LookupValue2 <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".TextColumns.Add(""" & Me.LookupValue2 & """);" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".SortColumns.Add(""" & Me.SortColumn & """);" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".ValueColumn = """ & Me.LookupColumn & """;" & Environment.NewLine
                        If (Me.UseMetaData) Then
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".SelectedValue = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                        Else
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".SelectedValue = " & Me.DefaultControlValue & ";" & Environment.NewLine
                        End If
                        ' The filter text is built as in the drop-down case: column, one space,
                        ' then condition.
                        If Me.ParameterColumn <> "" Then returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".Filter = """ & Me.ParameterColumn & " " & Me.ParameterCondition & """;" & Environment.NewLine
                        If Me.AllowDBNull Then
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".HasBlankLine = true;" & Environment.NewLine
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".BlankLineText = ""-- Not Selected --"";" & Environment.NewLine
                        Else
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".HasBlankLine = false;" & Environment.NewLine
                            returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".BlankLineText = """";" & Environment.NewLine
                        End If
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".TopRows = 0;" & Environment.NewLine
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".MaxLength = -1;" & Environment.NewLine
                        ' The region is placed before Populate for the same reason as in the
                        ' drop-down case.
                        returnValue &= Me.Generator.CodePreservationRegion("Initialize" & Me.DisplayTypeName("ListBoxBuilder") & "AdditionalSettings") & Environment.NewLine

                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName("ListBoxBuilder") & ".Populate();" & Environment.NewLine
                    End If

                ' No statements are emitted for radio buttons.
                Case "RadioButton"

                Case "MLTextBox"

                    ' A default-value assignment is emitted first, then the branch below emits a
                    ' second assignment to Text, and the later one is the value the control ends
                    ' up with when the generated code runs.
                    returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    If (Me.UseMetaData) Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    End If

                ' A single-line text box gets exactly one assignment: the metadata-resolved value
                ' or the default expression.
                Case "TextBox"
                    If (Me.UseMetaData) Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    End If

                Case "Label"

                    ' A uniqueidentifier column takes priority over UseMetaData, so its label
                    ' always shows a new GUID created when the generated page runs, never a
                    ' metadata or default value.
                    If (Me.DataType = "uniqueidentifier") Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = Guid.NewGuid().ToString();" & Environment.NewLine
                    ElseIf (Me.UseMetaData) Then
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.ForcedFieldConvertToFunction & "(PageMetaData.ResolveBusinessRule(""" & """, """ & Me.ColumnNameEscapedCS & """, true)).ToString();" & Environment.NewLine
                    Else
                        returnValue &= vbTab & vbTab & vbTab & Me.DisplayTypeName(Me.ColumnDisplayType) & ".Text = " & Me.DefaultControlValue & ";" & Environment.NewLine
                    End If
            End Select

            ' Callers get the accumulated block, or an empty string when no case emitted anything.
            Return returnValue
        End Function

    End Class
#End Region

End Class
