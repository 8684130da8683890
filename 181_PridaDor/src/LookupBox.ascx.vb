''' <summary>
''' Writes, through the given generator, the markup of an ASP.NET user control for a lookup field.
''' The header directives take the Namespace, PageLanguage and PageSuffix parameters; after them
''' comes a span holding hidden inputs, a description textbox, two images and a validator. Each
''' Write appends to the last, so the output follows the order of the calls.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
#Region " Script "
        ' Write adds no line break, so the Namespace value lands inside the quotes opened here,
        ' and WriteLine then closes the directive.
        Generator.Write("<" & "%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(""" %" & ">")
        Generator.Write("<" & "%@ Control Language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        ' The CodeFile name gets PageSuffix appended; a suffix of "vb" gives LookupBox.ascx.vb.
        Generator.Write("""" & " AutoEventWireup=""false"" CodeFile=""LookupBox.ascx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" Inherits=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".LookupBox"" TargetSchema=""http://schemas.microsoft.com/intellisense/ie5""" & "%>")
#End Region
        Generator.WriteLine("<span>")
        Generator.WriteLine("<input type=""hidden"" name=""txtAction"" runat=""server"" id=""txtAction"" />")
        Generator.WriteLine("<input type=""hidden"" name=""txtOriginalValueIDField"" id=""txtOriginalValueIDField"" runat=""server"" />")
        Generator.WriteLine("<input type=""hidden"" id=""txtIDField"" runat=""server"" name=""txtIDField"" />")
        Generator.WriteLine("<asp:textbox id=""txtDescField"" width=""150px"" tooltip=""Use lookup button to populate this field"" Runat=""server"" cssclass=""LookupTextBoxStyle"" onmouseover=""this.style.cursor='hand';"" />")
        Generator.WriteLine("<img id=""imgLookup"" onmouseover=""this.style.cursor='hand';"" runat=""server"" alt=""Display Popup Search Screen"" src="""" />")
        Generator.WriteLine("<img id=""imgClearLookup"" onmouseover=""this.style.cursor='hand';"" runat=""server"" alt=""Clear Popup"" src="""" />")
        ' This validator checks txtDescField but is written with enabled false, so it reports
        ' nothing until it is turned on.
        Generator.WriteLine("<asp:requiredfieldvalidator SetFocusOnError=""true"" id=""rfvDescField"" ControlToValidate=""txtDescField"" enabled=""false"" runat=""server"" display=""Dynamic"" />")
        Generator.WriteLine("</span>")
    End Sub

End Class
