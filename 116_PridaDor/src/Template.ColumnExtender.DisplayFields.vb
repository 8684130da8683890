' Generates C# source text for a Windows Forms data-entry form, one column at a time.
' RenderControlCS emits designer statements that place a header label, an optional red asterisk
' and the input control chosen by ColumnDisplayType; it advances the caller's top position and tab
' index by reference so that successive columns stack downward. InitializeDisplayFieldsCS emits
' statements that put that control into a blank or default state, and LoadDisplayFieldsCS emits
' statements that fill it from a property of an object named obj. The two field methods read
' lookup and fixed-list settings out of the XML held in the "ColumnDisplayType" custom parameter.
' All three name controls through DisplayTypeName, so their output refers to the same generated
' control fields.
Imports System.IO
Imports System.Windows.Forms

Imports PelnoBex.Generator
Imports PelnoBex.BaseServices

Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Partial Public Class Template

#Region "Column Object Extension"
	Partial Public Class ColumnExtender
		Inherits ADOColumn

#Region "Declarations"

		'Define constants - the numbers used here are measured in device units (or pixels on the screen). The coordinates are
		'relative to the upper left of the parent container
#End Region

		''' <summary>
		''' Builds C# statements, indented four tabs, that reset this column's control. Returns an
		''' empty string for RadioButton and for any unrecognised type.
		''' </summary>
		Function InitializeDisplayFieldsCS() As String
			'  Purpose: This function takes information contained in the "ColumnDisplayType" attribute of the Controls node and creates the CS
			'           code necessary to set the control fields.  This allows for new input control types to be added to the template without
			'           changing code
			'Variables
			Dim strReturn As String
			Dim strLookupConnection As String
			Dim strLookupTable As String
			Dim strLookupColumn As String
			Dim strLookupValue As String
			Dim strParameterColumn As String
			Dim strParameterCondition As String
			Dim strFixedList As String
			Dim strFixedListItems As String
			Dim strColumnDisplayType As String

			strReturn = ""
			' The custom parameter is treated as an XML fragment, and each setting below is pulled
			' out of it by element name.
			strColumnDisplayType = FindCustomParam("ColumnDisplayType")

			'Get attribute values
			strLookupConnection = Generator.GetXMLElement(strColumnDisplayType, "LookupConnectionDefault")
			strLookupTable = Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
			strLookupColumn = Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
			strLookupValue = Generator.GetXMLElement(strColumnDisplayType, "LookupValue")
			strParameterColumn = Generator.GetXMLElement(strColumnDisplayType, "ParameterColumn")
			strParameterCondition = Generator.GetXMLElement(strColumnDisplayType, "ParameterCondition")
			strFixedList = Generator.GetXMLElement(strColumnDisplayType, "FixedList")
			strFixedListItems = Generator.GetXMLElement(strColumnDisplayType, "FixedListItems")

			' The branch is chosen by the ColumnDisplayType property, not by the XML fragment read
			' above.
			Select Case ColumnDisplayType
				Case "MonthCalendar"
					'This sets a default value in the control so that when the input window is first displayed the user will see a date in the
					'MonthCalendar.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".SetDate(DateTime.Today);" + Environment.NewLine
					' A MonthCalendar is paired with a companion control named by
					' DisplayTypeName("CheckBox"). RenderControlCS renders that checkbox beside
					' the calendar, and LoadDisplayFieldsCS checks it only when a stored date
					' parses, so starting unchecked marks the calendar as holding no loaded value.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName("CheckBox") + ".Checked = false;" + Environment.NewLine

				Case "DateTimePicker"
					'This sets a default value in the control so that when the input window is first displayed the user will see a date in the
					'DateTimePicker.  Today is used in the generated code.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Value = DateTime.Today;" + Environment.NewLine

				Case "ComboBox"
					'If the strFixedList = True, populate it from the Fixed List, otherwise, populate it from a LookupTable
					If strFixedList = "True" Then
						' Fixed-list items go inside a C# verbatim literal (@"..."), so
						' backslashes in FixedListItems reach the generated code unchanged. The
						' trailing empty string is the selection argument, which stays blank on
						' initialise.
						strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + "Common.PopulateDropDown(ref " & DisplayTypeName(ColumnDisplayType) & ",@" + Chr(34) + strFixedListItems + Chr(34) + "," + Chr(34) + Chr(34) + ");" + Environment.NewLine
					Else
						' A filter is used only when both ParameterColumn and ParameterCondition
						' are set; either one alone falls through to the unfiltered call. The
						' filter text is start delimiter + column + end delimiter + space +
						' condition. For example, delimiters [ and ], column Status and condition
						' "= 1" give "[Status] = 1".
						If strParameterColumn <> "" And strParameterCondition <> "" Then	'If there is a ParameterColumn then use it
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + "Common.PopulateDropDown(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + "," + Chr(34) + Chr(34) + "," + Chr(34) + ConnectionDelimiterStartChar & strParameterColumn & ConnectionDelimiterEndChar + " " + strParameterCondition + Chr(34) + ",true,""<none>"");"
						Else
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + "Common.PopulateDropDown(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + "," + Chr(34) + Chr(34) + "," + Chr(34) + Chr(34) + ",true,""<none>"");"
						End If
					End If

				Case "CheckBox"
					'Set it to false - this is the default
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Checked = false;" + Environment.NewLine

				' ListBox follows the same three-way choice as ComboBox (fixed list, filtered
				' lookup, plain lookup), calling PopulateListBox instead of PopulateDropDown.
				Case "ListBox"
					If strFixedList = "True" Then
						strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + "Common.PopulateListBox(ref " & DisplayTypeName(ColumnDisplayType) + ",@" + Chr(34) + strFixedListItems + Chr(34) + "," + Chr(34) + Chr(34) + ");" + Environment.NewLine
					Else
						If strParameterColumn <> "" And strParameterCondition <> "" Then	'If there is a ParameterColumn then use it
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + "Common.PopulateListBox(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + "," + Chr(34) + Chr(34) + "," + Chr(34) + ConnectionDelimiterStartChar & strParameterColumn & ConnectionDelimiterEndChar + " " + strParameterCondition + Chr(34) + ",true,""<none>"");"
						Else
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + "Common.PopulateListBox(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + "," + Chr(34) + Chr(34) + "," + Chr(34) + Chr(34) + ",true,""<none>"");"
						End If
					End If

				' RadioButton is accepted without the invalid-type message but produces no
				' statements.
				Case "RadioButton"

				Case "MLTextBox"
					' Text-bearing controls are cleared by assigning an empty C# string literal.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Text = " + Chr(34) + Chr(34) + ";" + Environment.NewLine

				Case "TextBox"
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Text = " + Chr(34) + Chr(34) + ";" + Environment.NewLine

				Case "Label"
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Text = " + Chr(34) + Chr(34) + ";" + Environment.NewLine

				Case Else
					' An unknown type shows a message box while generating, then the method still
					' returns, so generation carries on with no statements for this column.
					MessageBox.Show("Invalid ColumnDisplayType: " & ColumnDisplayType)

			End Select

			Return strReturn

		End Function

		''' <summary>
		''' Builds C# statements, indented five tabs, that copy the value of
		''' obj.&lt;PascalCaseName&gt; into this column's control. The branches mirror
		''' InitializeDisplayFieldsCS, but they pass the stored value where that method passes an
		''' empty string or a fixed default.
		''' </summary>
		Function LoadDisplayFieldsCS() As String
			'  Purpose: This function takes information contained in the "ColumnDisplayType" attribute of the Controls node and creates the CS
			'           code necessary to set the control fields.  This allows for new input control types to be added to the template without
			'           changing code
			'Variables
			Dim strReturn As String
			Dim strLookupConnection As String
			Dim strLookupTable As String
			Dim strLookupColumn As String
			Dim strLookupValue As String
			Dim strParameterColumn As String
			Dim strParameterCondition As String
			Dim strFixedList As String
			Dim strFixedListItems As String
			Dim strTrueValue As String
			Dim strFalseValue As String
			Dim strColumnDisplayType As String

			strReturn = ""
			strColumnDisplayType = FindCustomParam("ColumnDisplayType")

			'Get attribute values
			strLookupConnection = Generator.GetXMLElement(strColumnDisplayType, "LookupConnectionDefault")
			strLookupTable = Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
			strLookupColumn = Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
			strLookupValue = Generator.GetXMLElement(strColumnDisplayType, "LookupValue")
			strParameterColumn = Generator.GetXMLElement(strColumnDisplayType, "ParameterColumn")
			strParameterCondition = Generator.GetXMLElement(strColumnDisplayType, "ParameterCondition")
			strFixedList = Generator.GetXMLElement(strColumnDisplayType, "FixedList")
			strFixedListItems = Generator.GetXMLElement(strColumnDisplayType, "FixedListItems")
			strFalseValue = Generator.GetXMLElement(strColumnDisplayType, "FalseValue")
			' TrueValue and FalseValue are read here and used only by the CheckBox branch.
			strTrueValue = Generator.GetXMLElement(strColumnDisplayType, "TrueValue")

			Select Case ColumnDisplayType
				Case "MonthCalendar"
					' The emitted try/catch has no exception type, so it catches any failure,
					' whether a value that DateTime.Parse rejects or a null property whose
					' ToString throws. In those cases the calendar shows the current date and the
					' companion checkbox is left unchecked.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "try" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "{" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".SetDate(DateTime.Parse(obj." + PascalCaseName + ".ToString()));" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName("CheckBox") + ".Checked = true;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "}" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "catch" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "{" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".SetDate(DateTime.Now);" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName("CheckBox") + ".Checked = false;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "}" + Environment.NewLine

				Case "DateTimePicker"
					' The same fallback applies to DateTimePicker, except that the picker's own
					' Checked property carries the has-value flag instead of a separate checkbox.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "try" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "{" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Value = DateTime.Parse(obj." + PascalCaseName + ".ToString());" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Checked = true;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "}" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "catch" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "{" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Value = DateTime.Now;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Checked = false;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "}" + Environment.NewLine

				Case "ComboBox"
					'If the strFixedList = True, populate it from the Fixed List, otherwise, populate it from a LookupTable
					If strFixedList = "True" Then
						' For a fixed-list ComboBox, the stored value obj.<PascalCaseName> is
						' passed as the selection argument, so the matching item can be selected
						' after the list is filled.
						strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "Common.PopulateDropDown(ref " & DisplayTypeName(ColumnDisplayType) & ",@" + Chr(34) + strFixedListItems + Chr(34) + ",obj." + PascalCaseName + ");" + Environment.NewLine
					Else
						If strParameterColumn <> "" And strParameterCondition <> "" Then	'If there is a ParameterColumn then use it
							' The lookup call has the same shape as in InitializeDisplayFieldsCS,
							' but the empty selection argument is replaced by
							' obj.<PascalCaseName>.
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "Common.PopulateDropDown(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + ",obj." + PascalCaseName + "," + Chr(34) + ConnectionDelimiterStartChar & strParameterColumn & ConnectionDelimiterEndChar + " " + strParameterCondition + Chr(34) + ",true,""<none>"");"
						Else
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "Common.PopulateDropDown(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + ",obj." & PascalCaseName + "," + Chr(34) + Chr(34) + ",true,""<none>"");"
						End If
					End If

				Case "CheckBox"
					' TrueValue is lower-cased at generation time and the stored value at run
					' time, so the match ignores case. Example: TrueValue "Y" emits == "y", which
					' "Y" and "y" both satisfy. Without a TrueValue/FalseValue pair the save stores
					' "True"/"False", so "True" is matched. Every other stored value unchecks the box.
					If strTrueValue = "" Or strFalseValue = "" Then strTrueValue = "True"
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "if (obj." + PascalCaseName + ".ToString().ToLower() == " + Chr(34) + strTrueValue.ToLower + Chr(34) + ")" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "{" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Checked = true;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "}" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "else" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "{" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Checked = false;" + Environment.NewLine
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "}" + Environment.NewLine

				Case "ListBox"
					If strFixedList = "True" Then
						' In the ListBox fixed-list form the selection argument is an empty
						' string, while the two lookup forms below pass obj.<PascalCaseName>.
						strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "Common.PopulateListBox(ref " & DisplayTypeName(ColumnDisplayType) & ",@" + Chr(34) + strFixedListItems + Chr(34) + "," + Chr(34) + Chr(34) + ");" + Environment.NewLine
					Else
						If strParameterColumn <> "" And strParameterCondition <> "" Then	'If there is a ParameterColumn then use it
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "Common.PopulateListBox(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + ",obj." + PascalCaseName + "," + Chr(34) + ConnectionDelimiterStartChar & strParameterColumn & ConnectionDelimiterEndChar + " " + strParameterCondition + Chr(34) + ",true,""<none>"");"
						Else
							strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + "Common.PopulateListBox(Settings." & strLookupConnection + "ConnectionString, ref " & DisplayTypeName(ColumnDisplayType) + "," + Chr(34) + strLookupTable + Chr(34) + "," + Chr(34) + strLookupValue + Chr(34) + ", " + Chr(34) + strLookupColumn + Chr(34) + ",obj." & PascalCaseName + "," + Chr(34) + Chr(34) + ",true,""<none>"");"
						End If
					End If

				' RadioButton again emits nothing here.
				Case "RadioButton"

				Case "MLTextBox"
					' Text-bearing controls receive the property's ToString() directly, with no
					' try/catch around it as the date branches have.
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Text = obj." + PascalCaseName + ".ToString();" + Environment.NewLine

				Case "TextBox"
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Text = obj." + PascalCaseName + ".ToString();" + Environment.NewLine

				Case "Label"
					strReturn = strReturn + vbTab + vbTab + vbTab + vbTab + vbTab + DisplayTypeName(ColumnDisplayType) + ".Text = obj." + PascalCaseName + ".ToString();" + Environment.NewLine

				Case Else
					MessageBox.Show("Invalid ColumnDisplayType: " & ColumnDisplayType)

			End Select

			Return strReturn

		End Function

		''' <summary>
		''' ControlTop and ControlTabIndex are cursors that the caller threads through successive
		''' columns. Each call leaves them pointing past this column's controls. For example, with
		''' top 10 and tab 0, a visible required TextBox gives the header tab 0, the asterisk tab 1
		''' and the TextBox tab 2, and the call returns with tab 3 and top 10 + StandardHeightDelta.
		''' </summary>
		Function RenderControlCS(ByRef ControlTop As Integer, ByRef ControlTabIndex As Integer) As String

			'Variables
			Dim strRenderedControl As String
			Dim strFieldLabel As String

			Dim HeightDelta As Integer

			'Initialize variables
			strRenderedControl = ""			'This variable will contain the complete control
			' Every type advances by StandardHeightDelta unless its branch below overrides it;
			' only MonthCalendar and ListBox do.
			HeightDelta = StandardHeightDelta

			' The label text is the "Description" custom parameter, falling back to the column
			' name, and it is passed through Generator.EscapedCS before being embedded in
			' generated code.
			strFieldLabel = Generator.EscapedCS(FindCustomParamWithDefault("Description", ColumnName))

			' A hidden column gets no header or asterisk label, but its input control is still
			' rendered with Visible false. It also still advances the top position and tab index.
			If Visible = True Then
				'Generate a Label for the input control
				strRenderedControl = strRenderedControl + RenderLabelCS(DisplayTypeName("HeaderLabel"), HeaderLabelLeftPosition, ControlTop, HeaderLabelWidth, HeaderLabelHeight, strFieldLabel, ControlTabIndex, True, True, False, "")
				ControlTabIndex = ControlTabIndex + 1

				' The asterisk label is emitted only when the column is both visible and required.
				' It uses the same top position as the header, and its colour argument is "Red".
				If RequiredField = True Then
					'Generate a Label for the required asterisk
					strRenderedControl = strRenderedControl + RenderLabelCS(DisplayTypeName("RequiredFieldLabel"), RequiredFieldLeftPosition, ControlTop, RequiredFieldWidth, RequiredFieldHeight, "*", ControlTabIndex, True, True, False, "Red")
					ControlTabIndex = ControlTabIndex + 1
				End If
			End If

			Select Case ColumnDisplayType
				Case "MonthCalendar"
					'Generate a MonthCalendar and the associated CheckBox
					strRenderedControl = strRenderedControl + RenderCalendarCS(DisplayTypeName(ColumnDisplayType), CalendarLeftPosition, ControlTop, CalendarLeftWidth, CalendarLeftHeight, "", ControlTabIndex, True, Visible, True)
					' The calendar takes its own tab index here, and the companion checkbox takes
					' the one assigned at the end. A visible, non-required MonthCalendar starting
					' at tab 0 therefore gives the header 0, the calendar 1 and the checkbox 2,
					' and returns 3.
					ControlTabIndex = ControlTabIndex + 1
					strRenderedControl = strRenderedControl + RenderCheckBoxCS(DisplayTypeName("CheckBox"), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
					' The row advances by the calendar's height plus 9 pixels instead of the
					' standard delta. The checkbox sits at DataFieldLeftPosition on the same top
					' line as the calendar.
					HeightDelta = CalendarLeftHeight + 9

				Case "DateTimePicker"
					'Generate a DateTimePicker
					strRenderedControl = strRenderedControl + RenderDateTimePickerCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)

				Case "ComboBox"
					'Generate a ComboBox
					strRenderedControl = strRenderedControl + RenderComboBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)

				Case "CheckBox"
					'Generate a CheckBox
					strRenderedControl = strRenderedControl + RenderCheckBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)

				Case "ListBox"
					'Generate a ListBox
					strRenderedControl = strRenderedControl + RenderListBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, 134, "", ControlTabIndex, True, Visible, True)
					' 139 is the 134-pixel list height plus 5 pixels of spacing before the next
					' row.
					HeightDelta = 139

				' RadioButton renders no control, yet it still consumes a tab index and
				' StandardHeightDelta of vertical space below.
				Case "RadioButton"

				Case "MLTextBox"
					'Generate a TextBox
					strRenderedControl = strRenderedControl + RenderMLTextBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)

				Case "TextBox"
					'Generate a TextBox
					strRenderedControl = strRenderedControl + RenderTextBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)

				Case "Label"
					'Generate a Label
					strRenderedControl = strRenderedControl + RenderLabelCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True, "")

			End Select

			' This final increment is the tab index already given to the input control (or to the
			' checkbox for MonthCalendar), so the next column starts after it.
			ControlTabIndex = ControlTabIndex + 1
			ControlTop = ControlTop + HeightDelta

			Return strRenderedControl

		End Function

		''' <summary>
		''' Emits designer-style statements for a MonthCalendar, each prefixed by
		''' DesignerCodeIndent, under a three-line comment header naming the control. Enabled and
		''' Visible are written only when false, leaving the control's defaults otherwise. The
		''' Location is given in pixels relative to the parent container.
		''' </summary>
		Private Function RenderCalendarCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, _
				ByVal ControlText As String, ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, ByVal AddChangeEventHandler As Boolean) As String
			Dim strCode As String

			strCode = ""
			strCode = strCode + DesignerCodeIndent + "//" + Environment.NewLine
			strCode = strCode + DesignerCodeIndent + "// " + ControlName + Environment.NewLine
			strCode = strCode + DesignerCodeIndent + "//" + Environment.NewLine

			If ControlEnabled = False Then strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".Enabled = false;" + Environment.NewLine

			strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".Location = new System.Drawing.Point(" + ControlLeft.ToString + ", " + ControlTop.ToString + ");" + Environment.NewLine
			strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".Name = " + Chr(34) + ControlName + Chr(34) + ";" + Environment.NewLine
			strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".TabIndex = " + ControlTabIndex.ToString + ";" + Environment.NewLine
			' MinDate is pinned to the literal date 1 Jan 1753, parsed at run time by the
			' generated code.
			strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".MinDate = DateTime.Parse(" + Chr(34) + "01 Jan 1753 00:00:00.000" + Chr(34) + ");" + Environment.NewLine
			If ControlVisble = False Then strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".Visible = false;" + Environment.NewLine
			' The wired handler, this.Calendar_DateChanged, has to exist in the generated form
			' class for the output to compile.
			If AddChangeEventHandler = True Then strCode = strCode + DesignerCodeIndent + "this." + ControlName + ".DateChanged += new System.Windows.Forms.DateRangeEventHandler(this.Calendar_DateChanged);" + Environment.NewLine

			Return strCode
		End Function

	End Class
#End Region

End Class
