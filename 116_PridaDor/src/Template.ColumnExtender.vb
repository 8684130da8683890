' Turns an ADO table's column schema into C# Windows Forms source fragments, one piece of text per
' concern. ProcessDisplayColumns wraps each column in a ColumnExtender and appends that column's
' snippets to the ByRef output strings: field declarations, instantiations, the add-to-form list,
' rendering, value extraction and field set-up. ColumnExtender picks the column's control kind,
' visibility and required flag once, in its constructor, and every snippet method reads those
' three fields. StandardCatchBlock is separate and returns a ready-made C# catch block.
Imports System.Text
Imports System.Windows.Forms
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

Partial Public Class Template

    ''' <summary>
    ''' Returns a catch block indented three tabs, with its body at four tabs. With
    ''' FrameworkException set, the block first builds a namespace-prefixed exception, e.g.
    ''' ProjectNamespace "Shop" gives "ShopException exPublish = new ShopException(ex.Message);",
    ''' and publishes it. The closing brace has no newline after it, so the caller supplies the line
    ''' break.
    ''' </summary>
    Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal FrameworkException As Boolean) As String
        Dim buffer As StringBuilder = New StringBuilder
        buffer.Append(vbTab & vbTab & vbTab & "catch (Exception ex)" & Environment.NewLine)
        buffer.Append(vbTab & vbTab & vbTab & "{" & Environment.NewLine)
        ' Both branches end by showing the exception message; only the publish step depends on the
        ' flag.
        If FrameworkException Then
            buffer.Append(vbTab & vbTab & vbTab & vbTab & ProjectNamespace & "Exception exPublish = new " & ProjectNamespace & "Exception(ex.Message);" & Environment.NewLine)
            buffer.Append(vbTab & vbTab & vbTab & vbTab & "ExceptionManager.Publish(exPublish);" & Environment.NewLine)
            buffer.Append(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show(""Exception generated: "" + ex.Message);" & Environment.NewLine)
        Else
            buffer.Append(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show(""Exception generated: "" + ex.Message);" & Environment.NewLine)
        End If
        buffer.Append(vbTab & vbTab & vbTab & "}")

        StandardCatchBlock = buffer.ToString()
    End Function

    ''' <summary>
    ''' Columns are processed in table order, so every output lists its controls in that order. The
    ''' same ControlTop and ControlTabIndex variables are handed to each column's RenderControlCS
    ''' call in turn.
    ''' </summary>
    Public Sub ProcessDisplayColumns(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable, ByVal SelectStringTag As String, ByRef DisplayTypeDefinition As String, ByRef DisplayTypeInstanciate As String, ByRef DisplayTypeAddtoForm As String, ByRef RenderControls As String, ByRef ExtractControlValues As String, ByRef InitializeDisplayFields As String, ByRef LoadDisplayFields As String, ByRef ControlTop As Integer, ByRef ControlTabIndex As Integer)
        ' RenderControls is not cleared here, so text the caller already put in it is kept and
        ' appended to.
        DisplayTypeDefinition = ""
        DisplayTypeInstanciate = ""
        DisplayTypeAddtoForm = ""
        ExtractControlValues = ""
        InitializeDisplayFields = ""
        LoadDisplayFields = ""
        Dim objCol As ADOColumn
        For Each objCol In objTable.Columns
            ' The tag's value is upper-cased, so ColumnExtender's comparisons against "HIDDEN" and
            ' "DISPLAY ONLY" ignore the case used in the schema.
            Dim currentSelectString As String = objCol.FindCustomParam(SelectStringTag).ToUpper

            ' Building the extender fixes the control kind, Visible and RequiredField for this
            ' column before any snippet method runs.
            Dim columnDef As ColumnExtender = New ColumnExtender(Generator, objCol, currentSelectString)


            DisplayTypeDefinition = DisplayTypeDefinition & columnDef.DisplayTypeDefinitionCS()
            DisplayTypeInstanciate = DisplayTypeInstanciate & columnDef.DisplayTypeInstanciateCS()
            DisplayTypeAddtoForm = DisplayTypeAddtoForm & columnDef.DisplayTypeAddtoFormCS()
            ' ControlTop and ControlTabIndex are passed straight through, so they are shared
            ' across columns rather than reset per column.
            RenderControls = RenderControls & columnDef.RenderControlCS(ControlTop, ControlTabIndex)
            ExtractControlValues = ExtractControlValues & columnDef.ExtractControlValuesCS()
            InitializeDisplayFields = InitializeDisplayFields & columnDef.InitializeDisplayFieldsCS()
            LoadDisplayFields = LoadDisplayFields & columnDef.LoadDisplayFieldsCS()
        Next
        ' Each snippet line ends in Environment.NewLine, so every joined block ends with one. Only
        ' that last one is removed so the template can place the block before its own line break.
        ' RenderControls is not trimmed.
        DisplayTypeDefinition = RemoveTrailingNewLine(DisplayTypeDefinition)
        DisplayTypeInstanciate = RemoveTrailingNewLine(DisplayTypeInstanciate)
        DisplayTypeAddtoForm = RemoveTrailingNewLine(DisplayTypeAddtoForm)
        ExtractControlValues = RemoveTrailingNewLine(ExtractControlValues)
        InitializeDisplayFields = RemoveTrailingNewLine(InitializeDisplayFields)
        LoadDisplayFields = RemoveTrailingNewLine(LoadDisplayFields)
    End Sub

    ''' <summary>
    ''' Removes exactly one Environment.NewLine from the end, if one is there. On Windows, "a" &amp;
    ''' vbCrLf &amp; "b" &amp; vbCrLf has length 6, and the last CRLF starts at index 4. Since 4 + 2
    ''' = 6, the result is "a" &amp; vbCrLf &amp; "b". Text with no trailing newline comes back
    ''' unchanged.
    ''' </summary>
    Private Function RemoveTrailingNewLine(ByVal RawText As String) As String

        Dim Trimmed As String = RawText
        Dim Pattern As String = Environment.NewLine

        ' VB's And evaluates both sides. On an empty string LastIndexOf gives -1 and -1 + 2 is not
        ' 0, so nothing is cut. The Length > 1 test means a one-character string is never trimmed,
        ' even where the newline is a single character.
        If RawText.Length > 1 And RawText.LastIndexOf(Pattern) + Pattern.Length = RawText.Length Then
            Trimmed = RawText.Substring(0, RawText.Length - Pattern.Length)
        End If

        RemoveTrailingNewLine = Trimmed
    End Function

    Partial Public Class ColumnExtender
        Inherits ADOColumn

        ''' <summary>
        ''' Used to read sub-elements of the column's ColumnDisplayType custom parameter through
        ''' GetXMLElement.
        ''' </summary>
        Private Generator As SchemaGenerator
        Private SelectString As String
        ''' <summary>
        ''' Set once by the constructor to one of MonthCalendar, DateTimePicker, ComboBox, CheckBox,
        ''' ListBox, RadioButton, TextBox, MLTextBox or Label. The snippet methods branch on this
        ''' value.
        ''' </summary>
        Private ColumnDisplayType As String
        Private DesignerCodeIndent As String
        ''' <summary>
        ''' Visible becomes False only for HIDDEN columns, and RequiredField becomes True only in
        ''' GetColumnDisplayType. Both must be settled before any snippet method runs.
        ''' </summary>
        Private Visible As Boolean = True
        Private RequiredField As Boolean = False

        ''' <summary>
        ''' The header label spans x = 8 to 120 (8 + 112) and the required marker spans 128 to 136
        ''' (128 + 8). The data field then starts at 136, right where the marker ends.
        ''' </summary>
        Const StandardHeightDelta As Integer = 24

        Const HeaderLabelLeftPosition As Integer = 8
        Const HeaderLabelWidth As Integer = 112
        Const HeaderLabelHeight As Integer = 19

        Const RequiredFieldLeftPosition As Integer = 128
        Const RequiredFieldWidth As Integer = 8
        Const RequiredFieldHeight As Integer = 19

        Const CalendarLeftPosition As Integer = 160
        Const CalendarLeftWidth As Integer = 178
        Const CalendarLeftHeight As Integer = 155

        Const DataFieldLeftPosition As Integer = 136
        Const DataFieldWidth As Integer = 225
        Const DataFieldHeight As Integer = 19

        Dim VBTabChar As String = ""

        ''' <summary>
        ''' The generator and select string must be stored before GetColumnDisplayType is called,
        ''' because it reads both fields. DesignerCodeIndent is three tabs.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByRef adoColumn As ADOColumn, ByVal SelectString As String)
            MyBase.New(adoColumn)

            Me.Generator = Generator
            Me.SelectString = SelectString
            Me.ColumnDisplayType = GetColumnDisplayType()

            VBTabChar = vbTab

            DesignerCodeIndent = VBTabChar & VBTabChar & VBTabChar


        End Sub

        ''' <summary>
        ''' Date columns are tested first. A WinFormControlType of "DatePicker" maps through
        ''' DateControl: "Calendar" gives MonthCalendar, "DatePicker" gives DateTimePicker, anything
        ''' else gives TextBox. Otherwise an explicit ControlType from the XML wins over the
        ''' column's own settings. For example, ControlType "DropDown" on a column whose
        ''' WinFormControlType is "TextBox" gives ComboBox. DISPLAY ONLY and auto-increment columns
        ''' become Label only when no explicit ControlType matched.
        ''' </summary>
        Public Function GetColumnDisplayType() As String

            Dim ReturnVal As String = ""

            If Me.SelectString <> "HIDDEN" Then

                Dim strColumnDisplayType As String, ControlType As String
                Dim LookupTable As String, LookupColumn As String, DateControl As String


                ' The column's ColumnDisplayType custom parameter is the XML source for every
                ' GetXMLElement lookup below.
                strColumnDisplayType = FindCustomParam("ColumnDisplayType")
                ControlType = Me.Generator.GetXMLElement(strColumnDisplayType, "ControlType")
                LookupTable = Me.Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
                LookupColumn = Me.Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
                DateControl = Me.Generator.GetXMLElement(strColumnDisplayType, "DateControl")


                If Me.WinFormControlType = "DatePicker" Then

                    If DateControl = "Calendar" Then
                        ReturnVal = "MonthCalendar"
                    ElseIf DateControl = "DatePicker" Then
                        ReturnVal = "DateTimePicker"
                    Else
                        ReturnVal = "TextBox"
                    End If

                ElseIf ControlType = "DropDown" Then
                    ReturnVal = "ComboBox"
                ElseIf ControlType = "CheckBox" Then
                    ReturnVal = "CheckBox"
                ElseIf ControlType = "ListBox" Then
                    ReturnVal = "ListBox"
                ElseIf ControlType = "RadioButton" Then
                    ReturnVal = "RadioButton"
                ElseIf ControlType = "TextBox" Then
                    ReturnVal = "TextBox"
                ElseIf Me.WinFormControlType = "None" Then
                    ReturnVal = "Label"
                ElseIf Me.SelectString = "DISPLAY ONLY" Then
                    ReturnVal = "Label"
                ElseIf Me.IsAutoIncrement Then
                    ReturnVal = "Label"
                ElseIf Me.WinFormControlType = "CheckBox" Then
                    ReturnVal = "CheckBox"
                ElseIf Me.WinFormControlType = "TextBox" Then
                    ReturnVal = "TextBox"
                ElseIf Me.WinFormControlType = "MLTextBox" Then
                    ReturnVal = "MLTextBox"
                Else
                    ReturnVal = "TextBox"
                End If
            Else
                ' A hidden column still gets a TextBox, so its value is declared and extracted
                ' like any text field. Visible = False stops the header and required labels from
                ' being emitted.
                ReturnVal = "TextBox"
                Me.Visible = False
            End If

            ' A field is required only when it is visible, does not allow DBNull, and is neither a
            ' Label nor a CheckBox. So a non-null TextBox column is required, while a non-null
            ' check box or a hidden column never is.
            If ReturnVal <> "Label" And ReturnVal <> "CheckBox" And Me.AllowDBNull = False And Me.Visible = True Then
                Me.RequiredField = True
            End If

            Return ReturnVal

        End Function

        ''' <summary>
        ''' Maps a control kind to its name prefix. MLTextBox and TextBox share "txt", and any
        ''' unlisted kind gets an empty prefix.
        ''' </summary>
        Public Function DisplayTypePrefix(ByVal SelectedColumnDisplayType As String) As String

            Dim ReturnVal As String = ""

            If SelectedColumnDisplayType = "MonthCalendar" Then
                ReturnVal = "cal"
            ElseIf SelectedColumnDisplayType = "DateTimePicker" Then
                ReturnVal = "dtp"
            ElseIf SelectedColumnDisplayType = "ComboBox" Then
                ReturnVal = "cbo"
            ElseIf SelectedColumnDisplayType = "CheckBox" Then
                ReturnVal = "chk"
            ElseIf SelectedColumnDisplayType = "ListBox" Then
                ReturnVal = "lst"
            ElseIf SelectedColumnDisplayType = "RadioButton" Then
                ReturnVal = "opt"
            ElseIf SelectedColumnDisplayType = "MLTextBox" Then
                ReturnVal = "txt"
            ElseIf SelectedColumnDisplayType = "TextBox" Then
                ReturnVal = "txt"
            ElseIf SelectedColumnDisplayType = "Label" Then
                ReturnVal = "lbl"
            ElseIf SelectedColumnDisplayType = "HeaderLabel" Then
                ReturnVal = "lblHead"
            ElseIf SelectedColumnDisplayType = "RequiredFieldLabel" Then
                ReturnVal = "lblRequired"
            End If

            Return ReturnVal

        End Function

        ''' <summary>
        ''' Prefix plus the column's PascalCaseName, e.g. TextBox on FirstName gives "txtFirstName"
        ''' and HeaderLabel gives "lblHeadFirstName". Every generated snippet refers to controls
        ''' through these names, so declarations and uses must agree.
        ''' </summary>
        Public Function DisplayTypeName(ByVal SelectedColumnDisplayType As String) As String
            Return DisplayTypePrefix(SelectedColumnDisplayType) & PascalCaseName
        End Function

        ''' <summary>
        ''' Emits member declarations at two tabs: a header label and, if required, a marker label
        ''' for visible columns, then the data control. A MonthCalendar column also declares a
        ''' companion check box named with the "chk" prefix.
        ''' </summary>
        Public Function DisplayTypeDefinitionCS() As String

            Dim buffer As String = ""

            Dim CodeIndent As String = vbTab & vbTab & "private System.Windows.Forms."

            If Visible Then
                buffer = buffer & CodeIndent & "Label " & DisplayTypeName("HeaderLabel") & ";" & Environment.NewLine
                If RequiredField Then
                    buffer = buffer & CodeIndent & "Label " & DisplayTypeName("RequiredFieldLabel") & ";" & Environment.NewLine
                End If
            End If
            If ColumnDisplayType = "MonthCalendar" Then
                buffer = buffer & CodeIndent & "MonthCalendar " & DisplayTypeName(ColumnDisplayType) & ";" & Environment.NewLine
                buffer = buffer & CodeIndent & "CheckBox " & DisplayTypeName("CheckBox") & ";" & Environment.NewLine
            ElseIf ColumnDisplayType = "MLTextBox" Then
                ' MLTextBox is not a Windows Forms type, so it is declared as TextBox. Every other
                ' kind's name is used verbatim as the class name.
                buffer = buffer & CodeIndent & "TextBox " & DisplayTypeName(ColumnDisplayType) & ";" & Environment.NewLine
            Else
                buffer = buffer & CodeIndent & ColumnDisplayType & " " & DisplayTypeName(ColumnDisplayType) & ";" & Environment.NewLine
            End If


            Return buffer
        End Function

        ''' <summary>
        ''' Emits the "new" statements in the same order and under the same conditions as
        ''' DisplayTypeDefinitionCS, so each declared member is also created.
        ''' </summary>
        Public Function DisplayTypeInstanciateCS() As String

            Dim buffer As String = ""

            Dim CodeIndent As String = vbTab & vbTab & vbTab
            Dim CodeNamespace As String = "System.Windows.Forms."

            If Visible Then
                buffer = buffer & CodeIndent & "this." & DisplayTypeName("HeaderLabel") & " = new " & CodeNamespace & "Label();" & Environment.NewLine
                If RequiredField Then
                    buffer = buffer & CodeIndent & "this." & DisplayTypeName("RequiredFieldLabel") & " = new " & CodeNamespace & "Label();" & Environment.NewLine
                End If
            End If
            If ColumnDisplayType = "MonthCalendar" Then
                buffer = buffer & CodeIndent & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & CodeNamespace & "MonthCalendar();" & Environment.NewLine
                buffer = buffer & CodeIndent & "this." & DisplayTypeName("CheckBox") & " = new " & CodeNamespace & "CheckBox();" & Environment.NewLine
            ElseIf ColumnDisplayType = "MLTextBox" Then
                buffer = buffer & CodeIndent & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & CodeNamespace & "TextBox();" & Environment.NewLine
            Else
                buffer = buffer & CodeIndent & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & CodeNamespace & ColumnDisplayType & "();" & Environment.NewLine
            End If


            Return buffer
        End Function

        ''' <summary>
        ''' Emits one form-list entry per control at ten tabs. Each line begins with ", ", so these
        ''' lines form a valid list only when placed after an item that is already in it.
        ''' </summary>
        Public Function DisplayTypeAddtoFormCS() As String

            Dim buffer As String = ""

            Dim CodeIndent As String = vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab

            If Visible Then
                buffer = buffer & CodeIndent & ", " & DisplayTypeName("HeaderLabel") & Environment.NewLine
                If RequiredField Then
                    buffer = buffer & CodeIndent & ", " & DisplayTypeName("RequiredFieldLabel") & Environment.NewLine
                End If
            End If
            If ColumnDisplayType = "MonthCalendar" Then
                buffer = buffer & CodeIndent & ", " & DisplayTypeName(ColumnDisplayType) & Environment.NewLine
                buffer = buffer & CodeIndent & ", " & DisplayTypeName("CheckBox") & Environment.NewLine
            Else
                ' Names come from DisplayTypeName, so MLTextBox needs no special case here, unlike
                ' the declaration and instantiation methods.
                buffer = buffer & CodeIndent & ", " & DisplayTypeName(ColumnDisplayType) & Environment.NewLine
            End If


            Return buffer
        End Function



        ''' <summary>
        ''' Emits C# that copies each control's value into the matching string property of "obj".
        ''' Date, combo and list kinds first set the property to "" and overwrite it only when the
        ''' control holds a usable value.
        ''' </summary>
        Public Function ExtractControlValuesCS() As String

            Dim buffer As String = ""

            Dim strColumnDisplayType As String, LookupTable As String, LookupColumn As String, FalseValue As String, TrueValue As String

            ' TrueValue and FalseValue are read again from the column's XML here; they are used
            ' only by the CheckBox case.
            strColumnDisplayType = FindCustomParam("ColumnDisplayType")
            LookupTable = Me.Generator.GetXMLElement(strColumnDisplayType, "LookupTable")
            LookupColumn = Me.Generator.GetXMLElement(strColumnDisplayType, "LookupColumn")
            FalseValue = Me.Generator.GetXMLElement(strColumnDisplayType, "FalseValue")
            TrueValue = Me.Generator.GetXMLElement(strColumnDisplayType, "TrueValue")

            Select Case ColumnDisplayType
                Case "MonthCalendar"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = """";" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "try" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    ' A calendar has no checked state of its own, so its companion check box
                    ' decides whether a date was given. The selected date is formatted with
                    ' Settings.DateFormat, and any exception leaves the property as "".
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "if(" & DisplayTypeName("CheckBox") & ".Checked && " & DisplayTypeName(ColumnDisplayType) & ".SelectionStart != DateTime.Parse(""01 Jan 1753 00:00:00.000""))" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".SelectionStart.ToString(Settings.DateFormat);" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "catch {}" & Environment.NewLine
                Case "DateTimePicker"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = """";" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "try" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    ' The DateTimePicker's own Checked flag decides presence; a value equal to
                    ' DateTime.MinValue is treated as unset.
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "if(" & DisplayTypeName(ColumnDisplayType) & ".Checked && " & DisplayTypeName(ColumnDisplayType) & ".Value != DateTime.MinValue)" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Value.ToString(Settings.DateFormat);" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "catch {}" & Environment.NewLine
                ' The selected item is cast to CATListItem, and an empty Value leaves the property
                ' as "".
                Case "ComboBox"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = """";" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem != null && " & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "((CATListItem)" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem).Value.Length != 0)" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & " " & vbTab & "obj." & PascalCaseName & " = ((CATListItem)" & DisplayTypeName(ColumnDisplayType) & ".SelectedItem).Value;" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                Case "CheckBox"
                    ' Both mapped values must be set to be used; they are written as quoted C#
                    ' string literals. With TrueValue "Y" and FalseValue "N", a ticked box gives
                    ' "Y". If either is empty, the property gets "True" or "False" from
                    ' bool.ToString().
                    If TrueValue <> "" And FalseValue <> "" Then
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "if (" & DisplayTypeName(ColumnDisplayType) & ".Checked)" & Environment.NewLine
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = """ & TrueValue & """;" & Environment.NewLine
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine

                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "else" & Environment.NewLine
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = """ & FalseValue & """;" & Environment.NewLine
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                    Else
                        buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Checked.ToString();" & Environment.NewLine
                    End If
                Case "ListBox"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = """";" & Environment.NewLine
                    ' Hard-codes the "lst" prefix that DisplayTypePrefix gives ListBox. The
                    ' selected index is looked up in the m_arl<Name>ListValue list, and an index
                    ' outside that list's range leaves the property as "".
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "if (lst" & PascalCaseName & ".SelectedIndex > -1 && lst" & PascalCaseName & ".SelectedIndex < m_arl" & PascalCaseName & "ListValue.Count)" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = m_arl" & PascalCaseName & "ListValue[lst" & PascalCaseName & ".SelectedIndex].ToString();" & Environment.NewLine
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine
                Case "RadioButton"

                Case "MLTextBox"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & Environment.NewLine

                Case "TextBox"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & Environment.NewLine
                ' Label columns (display-only, auto-increment or "None") still read their text
                ' back, so their values reach "obj" as well.
                Case "Label"
                    buffer = buffer & vbTab & vbTab & vbTab & vbTab & "obj." & PascalCaseName & " = " & DisplayTypeName(ColumnDisplayType) & ".Text;" & Environment.NewLine
                ' Every value GetColumnDisplayType returns has a case above. Any other value shows
                ' a message box while the code is being generated, and this column contributes no
                ' text.
                Case Else
                    MessageBox.Show("Invalid ColumnDisplayType: " & ColumnDisplayType)
            End Select

            Return buffer


        End Function

    End Class


End Class
