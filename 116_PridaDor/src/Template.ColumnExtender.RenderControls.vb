' Builds C#-syntax Windows Forms designer statements as plain strings, one control per call, for
' check boxes, combo boxes, date-time pickers, labels, list boxes, and single-line and multiline
' text boxes. Each private function on the nested ColumnExtender class, which derives from
' ADOColumn, starts from an empty string. It appends a three-line comment header naming the
' control, then one "this.<name>.<Property> = ...;" statement per line. Every emitted line starts
' with Me.DesignerCodeIndent and ends with System.Environment.NewLine. The functions write no
' shared state and never call one another, so they can be used in any order. Within a block the
' property statements come out mostly in alphabetical order of property name.
Partial Public Class Template

#Region "Column"
    ';Column0='BooleanCheckBox','Boolean CheckBox','blnX','BOOLEAN','2','8','false',''
    ';Column1='TextBox','TextBox (SingleLine)','strX0','CHARACTER (ANSI)','11','50','A VALUE',''
    ';Column2='ComboBox','ComboBox (as SingleSelect ListBox or DropDownList)','strX2','CHARACTER (ANSI)','0','50','A Val','a:A Val|B Val|C Val'
    ';Column3='ListBox','ListBox (with Scrollbars)','strX3','CHARACTER (ANSI)','0','50','',
    ';Column4='Label','Label (with ForeColor)','strX4','CHARACTER (ANSI)','0','50','SomeText','Blue'
    ';Column5='DateTimePicker','DateTimePicker (with Optional CheckBox)','dtX5','DATETIME','5','8','','true'
    ';Column6='TextBox(memo)','TextBox (Multiline)','memoX6','LONGVARCHAR','10','80','some memo text','100'
    Partial Public Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn

        'Members used while generating code
        'GUI_DesignerCode_Begin(ExtenderClass)
        Private Function RenderCheckBoxCS(ByVal ControlName As String, _
                                        ByVal ControlLeft As Int32, _
                                        ByVal ControlTop As Int32, _
                                        ByVal ControlWidth As Int32, _
                                        ByVal ControlHeight As Int32, _
                                        ByVal ControlText As String, _
                                        ByVal ControlTabIndex As Int32, _
                                        ByVal ControlEnabled As Boolean, _
                                        ByVal ControlVisble As Boolean, _
                                        ByVal AddChangeEventHandler As Boolean) As String
            ' Builds the designer block for a check box. For example, ControlName "chkActive",
            ' left 8, top 16, width 100, height 20, text "Active", tab index 3, both flags True
            ' and AddChangeEventHandler False yields the header, then Location (8, 16), Name
            ' "chkActive", Size (100, 20), TabIndex 3 and Text "Active" statements, and nothing
            ' more.
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' ControlName is pasted verbatim into the header, every member access and the Name
            ' string literal. It must therefore be a C# identifier naming a member of the
            ' generated class, or the emitted code will not compile. A Nothing value concatenates
            ' as an empty string in VB.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            ' The blank "//" lines around the name make the header a three-line block that
            ' visually separates this control's statements from the previous control's.
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine

            ' Sits right after the header so Enabled stays ahead of Location in the output order.
            ' With ControlEnabled True this step adds no text at all.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render the location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the size
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString() & ", " & ControlHeight.ToString() & ");" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            'Render the text
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            ' Checked after Text so Visible is the last property statement, before any event
            ' wiring.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' The event subscription is always the final line of the block, after all property
            ' assignments.
            If AddChangeEventHandler Then
                ' The emitted code refers to this.CheckBox_CheckedChanged, so the generated form
                ' must define a method of that name with an EventHandler-compatible signature.
                ' Every check box rendered with the flag set shares that single handler.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".CheckedChanged += new System.EventHandler(this.CheckBox_CheckedChanged);" & System.Environment.NewLine
            End If

            ' The returned block ends in a newline, so blocks from successive calls can be
            ' appended one after another without adding separators.
            Return result
        End Function

        ''' <summary>
        ''' Takes exactly the same parameters and emits the same property lines, in the same order,
        ''' as RenderCheckBoxCS. Only the event subscription differs, so callers can switch between
        ''' the two renderers without changing arguments.
        ''' </summary>
        Private Function RenderComboBoxCS(ByVal ControlName As String, _
                                ByVal ControlLeft As Int32, _
                                ByVal ControlTop As Int32, _
                                ByVal ControlWidth As Int32, _
                                ByVal ControlHeight As Int32, _
                                ByVal ControlText As String, _
                                ByVal ControlTabIndex As Int32, _
                                ByVal ControlEnabled As Boolean, _
                                ByVal ControlVisble As Boolean, _
                                ByVal AddChangeEventHandler As Boolean) As String
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' The header name comes straight from ControlName, so it matches the member used in
            ' every statement below.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine

            ' As in the other renderers, Enabled is written only to move a control off its
            ' default, and comes before Location.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render the location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the size
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString() & ", " & ControlHeight.ToString() & ");" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            'Render the text
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            ' Visible is again the last property before the optional event line.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' The flag controls only whether a handler is attached. The property statements above
            ' come out identical either way.
            If AddChangeEventHandler Then
                ' Wires SelectedIndexChanged, which fires when the chosen item changes, to
                ' this.ComboBox_SelectedIndexChanged. That method must exist in the generated form
                ' for the output to compile.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".SelectedIndexChanged += new System.EventHandler(this.ComboBox_SelectedIndexChanged);" & System.Environment.NewLine
            End If

            ' The result is a fresh string built by repeated concatenation. Nothing on Me is
            ' changed by this call.
            Return result
        End Function

        ''' <summary>
        ''' Builds a date-time picker block. Its statement list is Enabled, Location, Name,
        ''' TabIndex, ShowCheckBox and Visible, and ShowCheckBox is placed after TabIndex rather
        ''' than in alphabetical position.
        ''' </summary>
        Private Function RenderDateTimePickerCS(ByVal ControlName As String, _
                                ByVal ControlLeft As Int32, _
                                ByVal ControlTop As Int32, _
                                ByVal ControlWidth As Int32, _
                                ByVal ControlHeight As Int32, _
                                ByVal ControlText As String, _
                                ByVal ControlTabIndex As Int32, _
                                ByVal ControlEnabled As Boolean, _
                                ByVal ControlVisble As Boolean, _
                                ByVal AddChangeEventHandler As Boolean) As String
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' The header has the same shape as in every other renderer, so the generated file
            ' reads uniformly from control to control.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine

            ' Disabled pickers get "this.<name>.Enabled = false;" directly after the header.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render the location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            'Render the ShowCheckBox propeerty (default is false)
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".ShowCheckBox = true;" & System.Environment.NewLine

            ' ShowCheckBox = true has just been emitted unconditionally, so every picker produced
            ' here carries the optional check box regardless of the arguments passed.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' When set, the ValueChanged subscription follows Visible as the block's final line.
            If AddChangeEventHandler Then
                ' Points ValueChanged at this.DateTimePicker_ValueChanged. All pickers rendered
                ' with the flag share that one method, which the generated form must declare.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".ValueChanged += new System.EventHandler(this.DateTimePicker_ValueChanged);" & System.Environment.NewLine
            End If

            ' Returns the block, terminated with a newline like the other renderers.
            Return result
        End Function

        ''' <summary>
        ''' Builds a label block. Alongside the common parameters it takes ControlForecolor, and it
        ''' always emits Cursor = IBeam before Enabled.
        ''' </summary>
        Private Function RenderLabelCS(ByVal ControlName As String, _
                                ByVal ControlLeft As Int32, _
                                ByVal ControlTop As Int32, _
                                ByVal ControlWidth As Int32, _
                                ByVal ControlHeight As Int32, _
                                ByVal ControlText As String, _
                                ByVal ControlTabIndex As Int32, _
                                ByVal ControlEnabled As Boolean, _
                                ByVal ControlVisble As Boolean, _
                                ByVal AddChangeEventHandler As Boolean, _
                                ByVal ControlForecolor As String) As String

            ' Starts empty. The label block has no event line, so its last statement is either
            ' Text or Visible.
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' Header naming the label, identical in form to the other controls' headers.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            ' Closing line of the header; the fixed Cursor statement follows immediately.
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine

            'Render fixed values
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Cursor = System.Windows.Forms.Cursors.IBeam;" & System.Environment.NewLine

            ' Enabled is placed after Cursor and before ForeColor, keeping the label's properties
            ' in alphabetical order.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render dynamic values

            'render ForeColor
            'assumes values may be 'DarkBlue','Yellow', etc.
            If ControlForecolor.Length > 0 Then
                ' The colour text is inserted as a member name of System.Drawing.Color. For
                ' example, "Blue" gives "this.lblX.ForeColor = System.Drawing.Color.Blue;". The
                ' text must therefore match a Color property exactly, including case, for the C#
                ' to compile. An empty string skips this line. A Nothing value throws on the
                ' Length check above.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".ForeColor = System.Drawing.Color." & ControlForecolor & ";" & System.Environment.NewLine
            End If

            'Render the location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the size
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString() & ", " & ControlHeight.ToString() & ");" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            'Render the text
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            ' Visible closes the label's property list when the label is hidden.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' The returned text holds only property statements after the header, with no event
            ' wiring.
            Return result
        End Function

        ''' <summary>
        ''' Builds a list box block. MultiColumn = true is emitted for every list box, between
        ''' Location and Name, and no Text statement is written.
        ''' </summary>
        Private Function RenderListBoxCS(ByVal ControlName As String, _
                                ByVal ControlLeft As Int32, _
                                ByVal ControlTop As Int32, _
                                ByVal ControlWidth As Int32, _
                                ByVal ControlHeight As Int32, _
                                ByVal ControlText As String, _
                                ByVal ControlTabIndex As Int32, _
                                ByVal ControlEnabled As Boolean, _
                                ByVal ControlVisble As Boolean, _
                                ByVal AddChangeEventHandler As Boolean) As String
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' Header naming the list box.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine


            ' Enabled is emitted only for disabled list boxes, directly after the header.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render the location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the MultiColumn property (default is false)
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".MultiColumn = true;" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the size
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString() & ", " & ControlHeight.ToString() & ");" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            ' Visible is written last among the properties, and only for hidden list boxes.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' When set, the handler line follows the properties.
            If AddChangeEventHandler Then
                ' Subscribes SelectedIndexChanged to this.ListBox_SelectedIndexChanged, a separate
                ' handler name from the combo box's. The generated form must provide it.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".SelectedIndexChanged += new System.EventHandler(this.ListBox_SelectedIndexChanged);" & System.Environment.NewLine
            End If

            ' Returns the assembled block ending in a newline.
            Return result
        End Function

        ''' <summary>
        ''' Builds a single-line text box block. Cursor = IBeam and MaxLength = 0 are fixed
        ''' literals, independent of every argument. For example, name "txtCity", position (10, 40),
        ''' size (150, 20), text "A VALUE" and tab index 2 yields Cursor, Location (10, 40),
        ''' MaxLength 0, Name, Size (150, 20), TabIndex 2 and Text "A VALUE".
        ''' </summary>
        Private Function RenderTextBoxCS(ByVal ControlName As String, _
                                         ByVal ControlLeft As Int32, _
                                         ByVal ControlTop As Int32, _
                                         ByVal ControlWidth As Int32, _
                                         ByVal ControlHeight As Int32, _
                                         ByVal ControlText As String, _
                                         ByVal ControlTabIndex As Int32, _
                                         ByVal ControlEnabled As Boolean, _
                                         ByVal ControlVisble As Boolean, _
                                         ByVal AddChangeEventHandler As Boolean) As String

            ' Accumulator for the block. Each statement below appends exactly one line.
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' Header naming the text box.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            ' End of the header. The fixed Cursor line comes next so that it precedes Enabled
            ' alphabetically.
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine

            'Render fixed values
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Cursor = System.Windows.Forms.Cursors.IBeam;" & System.Environment.NewLine

            ' Enabled is placed between Cursor and Location to keep the order.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render dynamic values

            'Render the Location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the Max Length (default is 0)
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".MaxLength = 0;" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the size
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString() & ", " & ControlHeight.ToString() & ");" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            'Render the text
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            ' Visible is emitted after Text, and only when the text box is hidden.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' Event wiring comes after all properties, as in the other renderers.
            If AddChangeEventHandler Then
                ' Attaches TextChanged to this.TextBox_TextChanged, the same handler name the
                ' multiline renderer uses. One method in the generated form therefore serves both
                ' kinds of text box.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".TextChanged += new System.EventHandler(this.TextBox_TextChanged);" & System.Environment.NewLine
            End If

            ' Returns the finished text box block.
            Return result

        End Function

        ''' <summary>
        ''' Builds a multiline text box block. It emits the same statements as RenderTextBoxCS, plus
        ''' Multiline = true inserted between MaxLength and Name so the alphabetical order holds.
        ''' With Multiline on, the emitted Size height governs how many text lines show.
        ''' </summary>
        Private Function RenderMLTextBoxCS(ByVal ControlName As String, _
                                        ByVal ControlLeft As Int32, _
                                        ByVal ControlTop As Int32, _
                                        ByVal ControlWidth As Int32, _
                                        ByVal ControlHeight As Int32, _
                                        ByVal ControlText As String, _
                                        ByVal ControlTabIndex As Int32, _
                                        ByVal ControlEnabled As Boolean, _
                                        ByVal ControlVisble As Boolean, _
                                        ByVal AddChangeEventHandler As Boolean) As String

            ' Accumulator; each statement below adds one newline-terminated line.
            Dim result As String = ""

            'Render the comments
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine
            ' Header naming the multiline text box.
            result &= Me.DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            ' End of the header. As in the single-line version, the fixed Cursor line follows.
            result &= Me.DesignerCodeIndent & "//" & System.Environment.NewLine

            'Render fixed values
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Cursor = System.Windows.Forms.Cursors.IBeam;" & System.Environment.NewLine

            ' Enabled follows Cursor and precedes Location.
            If Not ControlEnabled Then
                'Render the enabled property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If

            'Render dynamic values

            'Render the Location
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString() & ", " & ControlTop.ToString() & ");" & System.Environment.NewLine

            'Render the Max Length (default is 0)
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".MaxLength = 0;" & System.Environment.NewLine

            'Render the Multiline property (default is false)
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Multiline = true;" & System.Environment.NewLine

            'Render the name
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine

            'Render the size
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString() & ", " & ControlHeight.ToString() & ");" & System.Environment.NewLine

            'Render the tabindex
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString() & ";" & System.Environment.NewLine

            'Render the text
            result &= Me.DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            ' Visible is the final property, written only to hide the control.
            If Not ControlVisble Then
                'Render the visible property (Only if false; default = true)
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            ' The optional subscription is appended after every property statement.
            If AddChangeEventHandler Then
                ' Shares this.TextBox_TextChanged with single-line text boxes, so that handler
                ' receives changes from both kinds of text box.
                result &= Me.DesignerCodeIndent & "this." & ControlName & ".TextChanged += new System.EventHandler(this.TextBox_TextChanged);" & System.Environment.NewLine
            End If

            ' Returns the multiline block, which differs from the single-line output only by the
            ' Multiline statement.
            Return result

        End Function

        'GUI_DesignerCode_End(ExtenderClass)

    End Class
#End Region
End Class
