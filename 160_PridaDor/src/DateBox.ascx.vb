' Generates, as text, the Visual Basic code-behind for a DateBox web user control, writing it out
' line by line through the SchemaGenerator passed in. The output begins with a comment banner
' built from the UserName and SystemDescription parameters and today's date. It then declares a
' DateBox class inside the namespace given by the NameSpace parameter. The generated class pairs a
' date text box with a picker image, an optional clear image, validators and a caption. Its
' Page_Load, SetupImage and OnInit members wire those controls to client-side script.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    ''' <summary>
    ''' Each Write or WriteLine call appends to the generated text in call order, so reordering
    ''' these calls reorders the output. Write adds no line break, and a following WriteLine("")
    ''' ends the line.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Appending 20 spaces and then taking the first 20 characters gives a fixed-width column.
        ' A 3-character name becomes that name plus 17 spaces, and a 25-character name is cut to
        ' its first 20 characters. Concatenating Nothing with & yields an empty string, which
        ' gives 20 spaces.
        Dim userName As String = Generator.Parameters("UserName") & "                    "
        userName = userName.Substring(0, 20)
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   DateBox")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  DataBox code behind class")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' ")
        ' The format gives a two-digit day, a month abbreviation taken from the current culture,
        ' and a four-digit year.
        Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(userName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
        Generator.WriteLine("Imports System.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Drawing ")
        Generator.WriteLine("Imports System.Data ")
        Generator.WriteLine("Imports System ")
        ' The namespace opened here is closed by the final WriteLine.
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class DateBox ")
        Generator.WriteLine(" Inherits System.Web.UI.UserControl ")
        ' In the generated code-behind, these protected fields are bound to the controls in the
        ' .ascx markup whose IDs match their names.
        Generator.WriteLine("   Protected txtCaption As System.Web.UI.WebControls.TextBox ")
        Generator.WriteLine("   Protected txtDate As System.Web.UI.WebControls.TextBox ")
        Generator.WriteLine("   Protected valREDate As System.Web.UI.WebControls.RegularExpressionValidator ")
        Generator.WriteLine("   Protected valRFDate As System.Web.UI.WebControls.RequiredFieldValidator ")
        Generator.WriteLine("   Protected imgDate As System.Web.UI.HtmlControls.HtmlImage ")
        Generator.WriteLine("   Protected litSeparator As System.Web.UI.WebControls.Literal ")
        Generator.WriteLine("   Protected imgClearDate As System.Web.UI.WebControls.Image ")
        Generator.WriteLine("")
        ' The generated setter calls SetupImage again so that the picker's onclick script carries
        ' the new caption.
        Generator.WriteLine("   Public Property Caption() As String ")
        Generator.WriteLine("     Get ")
        Generator.WriteLine("       Return txtCaption.Text ")
        Generator.WriteLine("     End Get ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       txtCaption.Text = value ")
        Generator.WriteLine("       SetupImage ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public WriteOnly Property Enabled() As Boolean ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       imgDate.Visible = Not value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' The generated setter hides the picker image and makes the text box read-only in one
        ' step.
        Generator.WriteLine("   Public WriteOnly Property ReadableOnly() As Boolean ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       imgDate.Visible = Not value ")
        Generator.WriteLine("       txtDate.ReadOnly = value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public Property Text() As String ")
        Generator.WriteLine("     Get ")
        Generator.WriteLine("       Return txtDate.Text ")
        Generator.WriteLine("     End Get ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       txtDate.Text = value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public WriteOnly Property Required() As Boolean ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       valRFDate.Enabled = value ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' The generated property exposes the inner TextBox itself, so callers can change it beyond
        ' Text.
        Generator.WriteLine("   Public ReadOnly Property TextControl() As TextBox ")
        Generator.WriteLine("     Get ")
        Generator.WriteLine("       Return txtDate ")
        Generator.WriteLine("     End Get ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' Only a true value does anything; with false, the clear image keeps whatever visibility
        ' the markup gives it. The onclick handler calls ClearDateField with the text box's client
        ' ID.
        Generator.WriteLine("   Public WriteOnly Property ShowClearImage() As Boolean ")
        Generator.WriteLine("     Set ")
        Generator.WriteLine("       If value Then ")
        ' Doubled quotes inside this literal become single double-quote characters in the
        ' generated source.
        Generator.WriteLine("         imgClearDate.ImageUrl = Settings.GetImageDirForUserControl + ""\clearlookup.gif"" ")
        Generator.WriteLine("         imgClearDate.ToolTip = ""Clear date"" ")
        Generator.WriteLine("         imgClearDate.Attributes.Add(""onmouseover"", ""this.style.cursor='hand'"") ")
        Generator.WriteLine("         imgClearDate.Attributes.Add(""onclick"", ""return ClearDateField('"" + txtDate.ClientID + ""');"") ")
        Generator.WriteLine("         imgClearDate.Visible = True ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public WriteOnly Property WrapImages() As Boolean ")
        Generator.WriteLine("     Set ")
        ' A false value leaves the separator as it was, which is "&nbsp;" after a first load.
        Generator.WriteLine("       If value Then ")
        Generator.WriteLine("         litSeparator.Text = ""<br>"" ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End Set ")
        Generator.WriteLine("   End Property ")
        Generator.WriteLine("")
        ' The generated Page_Load sets the picker image source on every request. It sets the
        ' separator and the onclick script only on the first request, and on postbacks these are
        ' expected to come back from view state.
        Generator.WriteLine("   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) ")
        Generator.WriteLine("     imgDate.Src = Settings.GetImageDirForUserControl + ""\datepicker.gif"" ")
        Generator.WriteLine("     If Not Page.IsPostBack Then ")
        Generator.WriteLine("       litSeparator.Text = ""&nbsp;"" ")
        Generator.WriteLine("       SetupImage ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub SetupImage() ")
        ' The caption is inserted unescaped into a single-quoted script argument, next to the text
        ' box's client ID.
        Generator.WriteLine("     imgDate.Attributes.Add(""onclick"", ""return ChooseDate('"" + txtDate.ClientID + ""','"" + txtCaption.Text + ""');"") ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' The generated OnInit calls InitializeComponent before the base OnInit, so the Load
        ' handler is attached before the Load event is raised.
        Generator.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
        Generator.WriteLine("     InitializeComponent ")
        Generator.WriteLine("     MyBase.OnInit(e) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub InitializeComponent() ")
        ' The generated Page_Load has no Handles clause, so this AddHandler is the only thing that
        ' makes it run.
        Generator.WriteLine("     AddHandler Me.Load, AddressOf Me.Page_Load ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace")
    End Sub

End Class
