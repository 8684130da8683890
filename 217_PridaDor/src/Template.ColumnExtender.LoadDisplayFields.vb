' Generates the C# statements that copy one column's value from a loaded record `obj` into the
' control that displays that column, choosing the statements by ColumnDisplayType.
' LoadDisplayFieldsCS builds the text by appending indented lines, each ending in
' Environment.NewLine, and names every generated control through DisplayTypeName. Plain value
' controls get a single assignment. Lookup-style controls get a builder or property block, and
' several of those blocks include a Generator.CodePreservationRegion section keyed by the
' control's display name. Any display type not listed, and BinaryField and RadioButton, yield an
' empty string.
Option Strict Off

Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


Partial Public Class Template

#Region "Column Extensions"

	Partial Public Class ColumnExtender
		Inherits ADOColumn

		''' <summary>
		''' Returns the generated fragment for this column. The emitted code expects a variable
		''' `obj` in scope whose property matches PascalCaseName, and it also expects the page
		''' controls that DisplayTypeName names. VB Case blocks do not fall through, so an empty
		''' Case contributes nothing.
		''' </summary>
		Public Function LoadDisplayFieldsCS() As String
			Dim strOutput As String = ""
			Select Case ColumnDisplayType
				Case "ImageField"				'Format field as an ImageField
					strOutput += "				// Display the Image" + Environment.NewLine
					' The generated code declares its own local WHERE string, named after the
					' image control, and starts it empty. Each primary key column below appends
					' one condition to it at run time.
					strOutput += "				string " + DisplayTypeName(ColumnDisplayType) + "WhereClause = """";" + Environment.NewLine
					Dim strSeparator As String = ""
					Dim column As ADOColumn

					' Builds a WHERE clause over every primary key column. strSeparator holds the separator:
					' it is empty before the first condition and " AND " after it.
					For Each column In adoTable.PKColumns
						' A checkbox key is turned into a quoted SQL boolean by
						' StringHandling.EncodeSqlBoolean inside the generated code, not here.
						If column.DefaultControlType = "checkbox" Then
							strOutput += "				" + DisplayTypeName(ColumnDisplayType) + "WhereClause += """ + strSeparator + column.SqlEncodedColumnNameEscapedCS + " = '"" + StringHandling.EncodeSqlBoolean(" + column.PascalCaseName + ") + ""'"";" + Environment.NewLine
						ElseIf column.DefaultControlType = "DatePicker" Then
							' A DatePicker key becomes a pair of conditions covering the whole
							' day. For key OrderDate the generated string gains "OrderDate >=
							' '<date>'" and then " AND OrderDate <= '<date only> 23:59:59.999'",
							' so any time on that date matches.
							strOutput += "				" + DisplayTypeName(ColumnDisplayType) + "WhereClause += """ + strSeparator + column.SqlEncodedColumnNameEscapedCS + " >= '"" + StringHandling.MakeSqlServerDate(" & column.PascalCaseName & ".ToString()) + ""'"";" & Environment.NewLine
							' strSeparator is set to " AND " here so the upper-bound condition is always
							' joined to the lower one, even when this date column is the first key
							' column.
							strSeparator = " AND "
							strOutput += "				" + DisplayTypeName(ColumnDisplayType) + "WhereClause += """ + strSeparator + column.SqlEncodedColumnNameEscapedCS + " <= '"" + StringHandling.MakeSqlServerDateOnly(" & column.PascalCaseName & ".ToString()) + "" 23:59:59.999'"";" + Environment.NewLine
						ElseIf column.IsNumeric Then
							' A numeric key is emitted without quotes. Converting through decimal
							' with InvariantCulture makes the generated text use a dot as the
							' decimal separator whatever the culture of the running machine, so
							' 5.5 is emitted as 5.5.
							strOutput += "				" + DisplayTypeName(ColumnDisplayType) + "WhereClause += """ + strSeparator + column.SqlEncodedColumnNameEscapedCS + " = "" + System.Convert.ToDecimal(" & column.PascalCaseName & ", System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture);" & Environment.NewLine
						Else
							' Every remaining key type is passed through StringHandling.EncodeSql
							' in the generated code and wrapped in single quotes.
							strOutput += "				" + DisplayTypeName(ColumnDisplayType) + "WhereClause += """ + strSeparator + column.SqlEncodedColumnNameEscapedCS + " = '"" + StringHandling.EncodeSql(" + column.PascalCaseName + ") + ""'"";" & Environment.NewLine
						End If
						' After the first key column every later condition is prefixed with " AND
						' ". Numeric key Id followed by text key Code therefore yields "Id = 5 AND
						' Code = 'x'" at run time.
						strSeparator = " AND "
					Next

					' The connection name emitted is ConnectionNameDefault with the literal suffix
					' "ConnectionString".
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ConnectionName = """ + ConnectionNameDefault + "ConnectionString"";" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".QualifiedTableName = """ + adoTable.SqlEncodedFullTableNameEscapedCS + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".TableName = """ + adoTable.TableName + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".WhereClause = " + DisplayTypeName(ColumnDisplayType) + "WhereClause;" + Environment.NewLine
					' KeyID, KeyField and the caption below use only the first primary key column,
					' so this branch assumes the table has at least one. The key value is read at
					' run time from the generated txtOriginalValue control for that column.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".KeyID = txtOriginalValue" & adoTable.PKColumns(0).PascalCaseName & ".Text;" + Environment.NewLine
					' The image column is identified to the control by this column's
					' PascalCaseName, while the table and WHERE clause select the row.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ImageFieldName = """ + PascalCaseName + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".KeyField = """ & adoTable.PKColumns(0).PascalCaseName & """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Caption = ""Photo for " & adoTable.PKColumns(0).PascalCaseName & " ID:"" + txtOriginalValue" & adoTable.PKColumns(0).PascalCaseName & ".Text;" & Environment.NewLine
					' The region text is appended after all generated settings, so anything placed
					' in it comes after them in the generated method.
					strOutput += Generator.CodePreservationRegion("LoadDisplay" + DisplayTypeName(ColumnDisplayType) + "AdditionalSettings") + Environment.NewLine

				' BinaryField intentionally emits nothing here.
				Case "BinaryField"				'Format field as an BinaryField
				Case "MonthCalendar"			'Format field as a MonthCalendar
					' Three shapes are generated depending on CLRNullableVariableType. A companion
					' control named by DisplayTypeName("CheckBox") is set to record whether a date
					' is present.
					If CLRNullableVariableType = "DateTime" Then
						' A non-nullable DateTime always has a value, so the checkbox is set
						' unconditionally and the value is assigned directly.
						strOutput += "				" + DisplayTypeName("CheckBox") + ".Checked = true;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".SelectedDate = obj." + PascalCaseName + ";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".VisibleDate = obj." + PascalCaseName + ";" + Environment.NewLine
					ElseIf CLRNullableVariableType = "DateTime?" Then
						strOutput += "				if (obj." + PascalCaseName + ".HasValue)" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName("CheckBox") + ".Checked = true;" + Environment.NewLine
						' The nullable case reads .Value only inside the HasValue test, so a null
						' never reaches the calendar.
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".SelectedDate = obj." + PascalCaseName + ".Value;" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".VisibleDate = obj." + PascalCaseName + ".Value;" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
						strOutput += "				else" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName("CheckBox") + ".Checked = false;" + Environment.NewLine
						' With no stored date the generated code selects the current time but
						' leaves VisibleDate unchanged and clears the checkbox.
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".SelectedDate = DateTime.Now;" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
					Else
						' For any other type a value counts as present only when it is not null
						' and its ToString is non-empty.
						strOutput += "				if (obj." + PascalCaseName + " != null && obj." + PascalCaseName + ".ToString().Length != 0)" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName("CheckBox") + ".Checked = true;" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".SelectedDate = obj." + PascalCaseName + ";" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".VisibleDate = obj." + PascalCaseName + ";" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
						strOutput += "				else" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName("CheckBox") + ".Checked = false;" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".SelectedDate = DateTime.Now;" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
					End If

				Case "DateTimePicker"			'Format field as a DateTimePicker
					If CLRNullableVariableType = "DateTime" Then
						' Dates are formatted with Settings.DateFormat from the generated project,
						' so the text shown depends on that setting.
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Text = obj." + PascalCaseName + ".ToString(Settings.DateFormat);" + Environment.NewLine
					ElseIf CLRNullableVariableType = "DateTime?" Then
						strOutput += "				if (obj." + PascalCaseName + ".HasValue)" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						' The nullable value is cast to DateTime because
						' Nullable<DateTime>.ToString has no format overload.
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".Text = ((DateTime)obj." + PascalCaseName + ").ToString(Settings.DateFormat);" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
						strOutput += "				else" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						' A missing date leaves the picker showing an empty string rather than a
						' default date.
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".Text = """";" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
					Else
						strOutput += "				if (obj." + PascalCaseName + " != null && obj." + PascalCaseName + ".ToString().Length != 0)" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".Text = obj." + PascalCaseName + ".ToString(Settings.DateFormat);" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
						strOutput += "				else" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".Text = """";" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
					End If
					' The caption is emitted for all three variants, with ColumnDescription placed
					' verbatim inside a C# string literal.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Caption = """ + ColumnDescription + """;" + Environment.NewLine

				Case "TimePicker"				'Format field as a TimePicker
					' The TimeInterval line is emitted as a C# comment, so it has no effect until
					' someone uncomments it.
					strOutput += "				// the time interval for the " + PascalCaseName + " Timepicker control can be altered here" + Environment.NewLine
					strOutput += "				//" + DisplayTypeName(ColumnDisplayType) + ".TimeInterval = 15;" + Environment.NewLine
					' SelectedTime is set only when a value is present; otherwise the control
					' keeps whatever it already had.
					strOutput += "				if (obj." + PascalCaseName + " != null && obj." + PascalCaseName + ".ToString().Length != 0)" + Environment.NewLine
					strOutput += "				{" + Environment.NewLine
					strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".SelectedTime = obj." + PascalCaseName + ".ToString();" + Environment.NewLine
					strOutput += "				}" + Environment.NewLine

				Case "DropDownList"				'Format field as a DropDownList
					' FixedList is compared with the string "True", not a Boolean. The fixed items
					' are embedded in a C# verbatim string (@"..."), so backslashes in them are
					' not treated as escapes.
					If FixedList = "True" Then
						strOutput += "				UISupport.PopulateComboBox(ref " + DisplayTypeName(ColumnDisplayType) + ",@""" & FixedListItems & """,obj." + PascalCaseName + ");" + Environment.NewLine
					Else
						strOutput += "				// set up " + DisplayTypeName(ColumnDisplayType) + " dropdownbuilder" + Environment.NewLine
						' The builder is created, every property is set, and Populate is called
						' last. This order lets SelectedValue, Filter and the blank-line settings
						' take effect when the list is filled.
						strOutput += "				DropDownBuilder " + DisplayTypeName("DropDownBuilder") + " = new DropDownBuilder();" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".DropDownControl = " + DisplayTypeName(ColumnDisplayType) + ";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".ConnectionName = """ + LookupLookupConnectionDefault + "ConnectionString"";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".ConnectType = """ + DbPrefix + """;" + Environment.NewLine
						' Square brackets are always emitted as the identifier delimiters,
						' whatever the value of DbPrefix.
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".DelimiterStartChar = ""["";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".DelimiterEndChar = ""]"";" + Environment.NewLine
						' LookupTable is split into schema and table through GetSchemaName and
						' GetTableName, rather than passed as one name.
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".SchemaName = """ + GetSchemaName(LookupTable) + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".TableName = """ + GetTableName(LookupTable) + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".TextColumns.Add(""" + LookupValue + """);" + Environment.NewLine
						' A second text column is added only when LookupValue2 is non-empty.
						If LookupValue2 <> "" Then
							strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".TextColumns.Add(""" + LookupValue2 + """);" + Environment.NewLine
						End If
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".SortColumns.Add(""" + SortColumn + """);" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".ValueColumn = """ + LookupColumn + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".SelectedValue = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine
						' The filter is ParameterColumn and ParameterCondition joined by a space;
						' for example "RegionID" and "= 3" give "RegionID = 3".
						If ParameterColumn <> "" Then
							strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".Filter = """ + ParameterColumn + " " + ParameterCondition + """;" + Environment.NewLine
						End If
						' Nullable columns get a "-- Not Selected --" first entry. Non-nullable
						' columns explicitly get no blank line and empty blank text.
						If AllowDBNull = True Then
							strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".HasBlankLine = true;" + Environment.NewLine
							strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".BlankLineText = ""-- Not Selected --"";" + Environment.NewLine
						Else
							strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".HasBlankLine = false;" + Environment.NewLine
							strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".BlankLineText = """";" + Environment.NewLine
						End If
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".TopRows = 0;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".MaxLength = -1;" + Environment.NewLine
						' The preservation region sits before Populate, so settings added there
						' are applied before the list is filled.
						strOutput += Generator.CodePreservationRegion("LoadDisplay" + DisplayTypeName("DropDownBuilder") + "AdditionalSettings") + Environment.NewLine
						' When a cascade column is configured, the value is also assigned to a
						' companion control whose name is "cdd" plus the drop-down's display name.
						If CascadeColumn.Length <> 0 Then
							strOutput += "				cdd" + DisplayTypeName("DropDownList") + ".SelectedValue = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine
						End If

						strOutput += "				" + DisplayTypeName("DropDownBuilder") + ".Populate();" + Environment.NewLine

					End If

				Case "LookupBox"				'Format field as a LookupBox
					strOutput += "				// set up " + PascalCaseName + " lookup" + Environment.NewLine
					' The lookup caption is copied at run time from the header label generated for
					' this column.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Caption = " + DisplayTypeName("HeaderLabel") + ".Text;" + Environment.NewLine
					' LookupBox uses QualifiedLookupTable, whereas the TreePopupBox branch below
					' passes LookupTable unchanged.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".TableName = """ + QualifiedLookupTable + """;" & Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".DisplayFields.Add(""" + LookupValue + """);" & Environment.NewLine
					If LookupValue2 <> "" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".DisplayFields.Add(""" + LookupValue2 + """);" + Environment.NewLine
					End If
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".KeyField = """ + LookupColumn + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".SelectedItem = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine
					' These options are string flags compared with "True" or "False".
					' ShowAddButton is emitted as the string "1", not a Boolean.
					If PopupAddButton = "True" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ShowAddButton = ""1"";" + Environment.NewLine
					End If
					' RequiredField is emitted only when the column disallows nulls; otherwise the
					' control's own default applies.
					If AllowDBNull = False Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".RequiredField = true;" + Environment.NewLine
					End If
					' ShowIDColumn is emitted only for an explicit "False", so an empty setting
					' leaves the control's default.
					If PopupShowIDColumn = "False" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ShowIDColumn = false;" + Environment.NewLine
					End If
					If DistinctValues = "True" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Distinct = true;" + Environment.NewLine
					End If
					If PopupGridPageSize <> "" Then
						' PopupGridPageSize is inserted without quotes, so its text must already
						' be a valid C# integer literal such as 20.
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".PageSize = " + PopupGridPageSize + ";" + Environment.NewLine
					End If
					strOutput += Generator.CodePreservationRegion("LoadDisplay" + DisplayTypeName(ColumnDisplayType) + "AdditionalSettings") + Environment.NewLine

				Case "TreePopupBox"				'Format field as a TreePopupBox
					strOutput += "				// set up " + PascalCaseName + " TreePopup" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Caption = " + DisplayTypeName("HeaderLabel") + ".Text;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".TableName = """ + LookupTable + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".DisplayFields.Add(""" + LookupValue + """);" & Environment.NewLine
					If LookupValue2 <> "" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".DisplayFields.Add(""" + LookupValue2 + """);" & Environment.NewLine
					End If
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".KeyField = """ + LookupColumn + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".SelectedItem = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine
					If PopupAddButton = "True" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ShowAddButton = ""1"";" + Environment.NewLine
					End If
					' ParentColumn and ChildColumn are always emitted, even when empty, and give
					' the tree popup its hierarchy columns.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ParentColumn = """ + ParentColumn + """;" + Environment.NewLine
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".ChildColumn = """ + ChildColumn + """;" + Environment.NewLine
					strOutput += Generator.CodePreservationRegion("LoadDisplay" + DisplayTypeName(ColumnDisplayType) + "AdditionalSettings") + Environment.NewLine

				Case "CheckBox"					'Format field as a CheckBox
					' A bool is assigned directly, and a bool? goes through
					' TypeConversion.ConvertToBoolean. Other types need both TrueValue and
					' FalseValue to be set, though only TrueValue is compared.
					If CLRNullableVariableType = "bool" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Checked = obj." + PascalCaseName + ";" + Environment.NewLine
					ElseIf CLRNullableVariableType = "bool?" Then
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Checked = TypeConversion.ConvertToBoolean(obj." + PascalCaseName + ");" + Environment.NewLine
					ElseIf TrueValue <> "" And FalseValue <> "" Then
						' The comparison is a C# string == on ToString, which is case-sensitive.
						' With TrueValue "Y", a stored "Y" checks the box, while "y" or "N" leaves
						' it unchecked.
						strOutput += "				if (obj." + PascalCaseName + ".ToString() == """ + TrueValue + """)" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".Checked = true;" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
						strOutput += "				else" + Environment.NewLine
						strOutput += "				{" + Environment.NewLine
						strOutput += "					" + DisplayTypeName(ColumnDisplayType) + ".Checked = false;" + Environment.NewLine
						strOutput += "				}" + Environment.NewLine
					Else
						' Without a bool type or a true/false mapping, the generated checkbox is
						' always cleared.
						strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Checked = false;" + Environment.NewLine
					End If

				Case "Rating"					'Format field as a Rating
					' The rating is parsed from the value's text with TypeConversion.ConvertToInt,
					' so numeric and string columns are handled the same way.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".CurrentRating = TypeConversion.ConvertToInt(obj." + PascalCaseName + ".ToString());" + Environment.NewLine

				Case "ListBox"					'Format field as a ListBox 
					' ListBox follows the DropDownList logic, with a fixed-list path and a builder
					' path, but it has no cascade step.
					If FixedList = "True" Then
						' Unlike the drop-down, the fixed-list path converts the value to a string
						' before passing it.
						strOutput += "				UISupport.PopulateListBox(ref " + DisplayTypeName(ColumnDisplayType) + ",@""" & FixedListItems & """, TypeConversion.ConvertToString(obj." & PascalCaseName & "));" + Environment.NewLine
					Else
						strOutput += "				// set up " + DisplayTypeName(ColumnDisplayType) + " ListBoxBuilder" + Environment.NewLine
						strOutput += "				ListBoxBuilder " + DisplayTypeName("ListBoxBuilder") + " = new ListBoxBuilder();" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".ListBoxControl = " + DisplayTypeName(ColumnDisplayType) + ";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".ConnectionName = """ + LookupLookupConnectionDefault + "ConnectionString"";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".ConnectType = """ + DbPrefix + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".DelimiterStartChar = ""["";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".DelimiterEndChar = ""]"";" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".SchemaName = """ + GetSchemaName(LookupTable) + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".TableName = """ + GetTableName(LookupTable) + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".TextColumns.Add(""" + LookupValue + """);" + Environment.NewLine
						If LookupValue2 <> "" Then
							strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".TextColumns.Add(""" + LookupValue2 + """);" + Environment.NewLine
						End If
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".SortColumns.Add(""" + SortColumn + """);" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".ValueColumn = """ + LookupColumn + """;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".SelectedValue = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine
						If ParameterColumn <> "" Then
							strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".Filter = """ + ParameterColumn + " " + ParameterCondition + """;" + Environment.NewLine
						End If
						If AllowDBNull = True Then
							strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".HasBlankLine = true;" + Environment.NewLine
							strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".BlankLineText = ""-- Not Selected --"";" + Environment.NewLine
						Else
							strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".HasBlankLine = false;" + Environment.NewLine
							strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".BlankLineText = """";" + Environment.NewLine
						End If
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".TopRows = 0;" + Environment.NewLine
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".MaxLength = -1;" + Environment.NewLine
						strOutput += Generator.CodePreservationRegion("LoadDisplay" + DisplayTypeName("ListBoxBuilder") + "AdditionalSettings") + Environment.NewLine

						' Populate is emitted after the preservation region so hand-added settings
						' apply first.
						strOutput += "				" + DisplayTypeName("ListBoxBuilder") + ".Populate();" + Environment.NewLine
					End If

				' RadioButton emits nothing, so the control is not loaded by this method.
				Case "RadioButton"

				Case "MLTextBox"
					' Text-style controls receive the value through
					' TypeConversion.ConvertToString, leaving the handling of null or non-string
					' values to that helper.
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Text = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine

				Case "TextBox"					'Format field as a TextBox
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Text = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine

				Case "Label"
					strOutput += "				" + DisplayTypeName(ColumnDisplayType) + ".Text = TypeConversion.ConvertToString(obj." + PascalCaseName + ");" + Environment.NewLine
			End Select

			' An unmatched display type falls out of the Select and returns the empty string that
			' was set at the start.
			Return strOutput

		End Function

	End Class

#End Region

End Class
