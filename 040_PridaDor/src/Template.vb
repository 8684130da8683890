' Writes the markup of an ASP.NET date-entry user control through the SchemaGenerator. Values from
' its Parameters fill the page language, code-file suffix and namespace, and each control is then
' written in fixed order.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' Write adds no line break, so the empty WriteLine that follows ends the directive line.
        Generator.Write("<%@ Control Language=""" & Generator.Parameters("PageLanguage") & """ AutoEventWireup=""false"" CodeFile=""DateBox.ascx." & Generator.Parameters("PageSuffix") & """ Inherits=""" & Generator.Parameters("Namespace") & ".DateBox"" %>")
        Generator.WriteLine("")
        Generator.WriteLine("<asp:textbox id=""txtCaption"" runat=""server"" Visible=""False""></asp:textbox>")
        Generator.WriteLine("<asp:textbox id=""txtDate"" runat=""server"" Columns=""10"" maxlength=""10"" CssClass=""TextBoxStyle""></asp:textbox>")
        Generator.WriteLine("<asp:literal ID=""litSeparator"" Runat=""server"" /><img id=""imgDate"" runat=""server"" onmouseover=""this.style.cursor='hand'"" border=""0"" alt=""Popup Calendar"" /><asp:image runat=""server"" id=""imgClearDate"" visible=""false"" BorderStyle=""None"" />")
        ' Accepts slash-separated one or two digit parts and a two to four digit year: 1/2/2024
        ' passes, 2024-01-02 fails.
        Generator.WriteLine("<asp:regularexpressionvalidator id=""valREDate"" Display=""Dynamic"" runat=""server"" ErrorMessage=""Date must have the following syntax: SelectedDateFormat"" ControlToValidate=""txtDate"" ValidationExpression=""^\d{1,2}\/\d{1,2}\/\d{2,4}$""  CssClass=""errorMessage""></asp:regularexpressionvalidator>")
        ' Written disabled, so as emitted an empty date is not flagged.
        Generator.WriteLine("<asp:requiredfieldvalidator id=""valRFDate"" Display=""Dynamic"" runat=""server"" ErrorMessage=""Date must be specfied"" ControlToValidate=""txtDate"" enabled=""false"" CssClass=""errorMessage""></asp:requiredfieldvalidator>")

    End Sub
End Class
