''' <summary>
''' Writes the C# source of a DateBox user control's code-behind, one line at a time, through the
''' generator it is given. The output is a dated header comment, a namespace and a partial class
''' whose members wrap a date text box, a caption text box, two validators, a separator literal and
''' two images. GenerateCode reads four generator parameters (UserName, SystemDescription, NameSpace
''' and WebApplication) and writes everything in one pass, so the order of the Write and WriteLine
''' calls is the order of the emitted text. WebApplication decides only whether the control field
''' declarations are written; every other part is emitted unconditionally. In the emitted class,
''' OnInit calls InitializeComponent, which hooks Page_Load to Load; Page_Load and the Caption
''' setter both call SetupImage, which attaches the picker image's click script.
''' </summary>
Public Class Template
    ''' <summary>
    ''' Does nothing, so an instance holds no state and GenerateCode can be called on it any number
    ''' of times.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Generator is passed ByRef but is never reassigned here. Write continues the current output
    ''' line and WriteLine ends it, and the paired calls below rely on that to build each emitted
    ''' line from several pieces.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Dim userNamePadded As String
        ' If the WebApplication parameter is absent, this is False, and the block that declares
        ' the protected control fields is left out of the output.
        Dim webApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Appends twenty spaces before cutting, so the Substring below never runs past the end of
        ' a short name. For a 3-character name, the result is that name followed by 17 spaces; an
        ' empty name gives 20 spaces.
        userNamePadded = Generator.Parameters("UserName") & "                    "
        ' Keeps exactly 20 characters, so a name longer than 20 is truncated and the "Initial
        ' release" text that follows always starts in the same column.
        userNamePadded = userNamePadded.Substring(0, 20)
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   DateBox")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Treeform code behind class")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        ' These column headings line up with the release line written below: "By" starts at column
        ' 24 and "Modifications" at column 45, counting from zero.
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' Formatting uses the current culture's abbreviated month names. The "By" column lines up
        ' only when that abbreviation is three characters, which makes the date 11 characters
        ' long.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        ' "// " (3 characters), the date (11) and these ten spaces total 24, so the padded name
        ' starts under "By". The 20-character name and one space then put "Initial release" at
        ' column 45, under "Modifications".
        Generator.Write("          ")
        Generator.Write(userNamePadded)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("namespace ")
        ' The namespace comes directly from the NameSpace parameter, and the empty WriteLine after
        ' it ends the line before the opening brace.
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "using System;")
        Generator.WriteLine(vbTab & "using System.Data;")
        Generator.WriteLine(vbTab & "using System.Drawing;")
        Generator.WriteLine(vbTab & "using System.Web;")
        Generator.WriteLine(vbTab & "using System.Web.UI;")
        Generator.WriteLine(vbTab & "using System.Web.UI.WebControls;")
        Generator.WriteLine(vbTab & "using System.Web.UI.HtmlControls;")
        Generator.WriteLine(vbTab & "using Cyralor.Framework;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "///" & vbTab & vbTab & "Summary description for DateBox.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' ASP.NET validators that point at this user control read its value through the property
        ' named here, so the emitted Text property must keep that name.
        Generator.WriteLine(vbTab & "[ValidationPropertyAttribute(""Text"")]")
        ' Every emitted member below uses txtDate, txtCaption, the validators and the images,
        ' whether or not the optional block declares those fields.
        Generator.WriteLine(vbTab & "public partial class DateBox : System.Web.UI.UserControl")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")
        ' Only when WebApplication is true are the seven protected fields written. Their names
        ' must match the references in the properties and methods emitted later, or the generated
        ' class will not compile.
        If webApplication Then
            Generator.WriteLine(vbTab & vbTab)
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Textbox control for Caption field")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.TextBox txtCaption;")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Textbox control for Date field")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.TextBox txtDate;")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Regular Expression Validator control for date box")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.RegularExpressionValidator valREDate;")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Required Field Validator control for date box")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.RequiredFieldValidator valRFDate;")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Image control for date box")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.HtmlControls.HtmlImage imgDate;")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Separator control")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.Literal litSeparator;")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Clear Image control for date box")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.Image imgClearDate;")
        End If
        ' Everything from here to the end of the class is written regardless of WebApplication.
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// IsValidDate property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool IsValidDate")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' The emitted getter cuts the text at the first space, so a date followed by a space and a
        ' time is validated on its date part alone. Text with no space, including empty text,
        ' makes IndexOf return -1 and is passed to Validation.IsDate unchanged.
        Generator.WriteLine("        // Remove any Time component")
        Generator.WriteLine("        string DateText = txtDate.Text;")
        Generator.WriteLine("        int SpacePos = DateText.IndexOf("" "");")
        Generator.WriteLine("        if (SpacePos != -1)")
        Generator.WriteLine("        {")
        Generator.WriteLine("          DateText = DateText.Substring(0, SpacePos);")
        Generator.WriteLine("        }")
        Generator.WriteLine("        return Validation.IsDate(DateText, Settings.DateFormat);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// SelectedDate property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public DateTime SelectedDate")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Unlike IsValidDate, this and SelectedNullableDate pass the whole text, including any
        ' part after a space, to the conversion, using the same Settings.DateFormat.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return TypeConversion.ConvertToDateTime(txtDate.Text, Settings.DateFormat);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// SelectedNullableDate property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' This has the same input as SelectedDate but returns DateTime?, so callers get a nullable
        ' value from TypeConversion.ConvertToNullableDateTime instead of a plain DateTime.
        Generator.WriteLine(vbTab & vbTab & "public DateTime? SelectedNullableDate")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return TypeConversion.ConvertToNullableDateTime(txtDate.Text, Settings.DateFormat);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Caption property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public string Caption")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return txtCaption.Text;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtCaption.Text = value;")
        ' SetupImage must run again after the caption changes, because the picker's onclick script
        ' embeds txtCaption.Text at the moment it is built; without this call, the script would
        ' keep the old caption.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SetupImage();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Denotes whether this control is enabled")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool Enabled")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Enabled is write-only and changes only whether the picker image is shown; the text box
        ' itself is left untouched.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "imgDate.Visible = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Denotes whether this control is ReadOnly")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool ReadOnly")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' ReadOnly is write-only: true hides the picker image and locks the text box, and false
        ' shows the image and unlocks the box.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "imgDate.Visible = !value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtDate.ReadOnly = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Exposes text value of internal textbox")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public string Text")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return txtDate.Text;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtDate.Text = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Denotes that this instance is a required date field")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool Required")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Required is write-only and simply switches the required-field validator on or off.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "valRFDate.Enabled = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Exposes internal Textbox control so it can be passed to framework")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public TextBox TextControl")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' This returns the inner text box itself, not a copy, so changes made through TextControl
        ' act directly on txtDate.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return txtDate;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Controls whether the clear image is displayed")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool ShowClearImage")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Only the true branch does anything: it sets the image URL and tooltip, adds the
        ' mouse-over and click handlers, and makes the image visible. Setting false leaves
        ' imgClearDate as it was.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (value)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' The doubled quotes become single quotes in the output, and the @ makes the emitted C#
        ' literal verbatim, so the backslash before the file name is written as is.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "imgClearDate.ImageUrl = Settings.GetImageDirForUserControl() + @""\clearlookup.gif"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "imgClearDate.ToolTip = ""Clear date"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "imgClearDate.Attributes.Add(""onmouseover"", ""this.style.cursor='hand'"");")
        ' The click handler passes the rendered client ID of txtDate to ClearDateField, so the
        ' client script targets this instance's box even when several DateBox controls are on one
        ' page.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "imgClearDate.Attributes.Add(""onclick"",""return ClearDateField('"" + txtDate.ClientID + ""');"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "imgClearDate.Visible = true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Controls whether to put images onto new line (used within datagrid mainly)")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool WrapImages")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Setting true replaces the separator with a line break; setting false leaves whatever
        ' separator is already there.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (value)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "litSeparator.Text = ""<br>"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Control and page-level declarations")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "#region Page setup code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Handles the Load event of the Page control.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">The source of the event.</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">The <see cref=""System.EventArgs""/> instance containing the event data.</param>")
        Generator.WriteLine(vbTab & vbTab & "private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// Put user code to initialize the page here")
        ' The picker image source is set on every request, including postbacks. The rest of this
        ' block runs only on the first request for the page.
        Generator.WriteLine(vbTab & vbTab & vbTab & "imgDate.Src = Settings.GetImageDirForUserControl() + @""\datepicker.gif"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!Page.IsPostBack)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// default separator to non breaking space")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "litSeparator.Text = ""&nbsp;"";")
        ' The emitted code replaces the token "SelectedDateFormat" in the regular expression
        ' validator's message with the configured date format. If the message has no such token,
        ' it stays unchanged.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "valREDate.ErrorMessage = valREDate.ErrorMessage.Replace(""SelectedDateFormat"", Settings.DateFormat);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SetupImage();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Hookup javascript to image control ")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "private void SetupImage()")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Builds ChooseDate('<txtDate client id>','<caption>') from the current caption, which is
        ' why the Caption setter calls this method again. The two tabs are added at the end of the
        ' emitted line.
        Generator.WriteLine(vbTab & vbTab & vbTab & "imgDate.Attributes.Add(""onclick"", ""return ChooseDate('"" + txtDate.ClientID + ""','"" + txtCaption.Text + ""');"");" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Raises the <see cref=""E:System.Web.UI.Control.Init""></see> event.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">An <see cref=""T:System.EventArgs""></see> object that contains the event data.</param>")
        Generator.WriteLine(vbTab & vbTab & "protected override void OnInit(EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        ' InitializeComponent runs before base.OnInit, so the Load handler is attached before the
        ' control's Load event can fire.
        Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnInit(e);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "///" & vbTab & vbTab & "Required method for Designer support - do not modify")
        Generator.WriteLine(vbTab & vbTab & "///" & vbTab & vbTab & "the contents of this method with the code editor.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The emitted Page_Load runs through this subscription.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Public Methods")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Invalidates the control.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public void InvalidateControl()")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Marks the regular expression validator as failed and turns it on, so the page shows its
        ' date format message even when the entered text matched.
        Generator.WriteLine(vbTab & vbTab & vbTab & "valREDate.IsValid = false;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "valREDate.Enabled = true;")
        Generator.WriteLine(vbTab & vbTab & "}")
        ' Writes a line that holds one space, not an empty line.
        Generator.WriteLine(" ")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        ' Closes the class opened after its declaration, and the next line closes the namespace
        ' opened after the namespace line; both braces are written unconditionally.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub
End Class
