/*
 * Writes the markup of an ASP.NET user control, line by line, through the generator it is given.
 * It starts with a directive line filled from three generator parameters. A one-row table follows,
 * holding labelled text boxes for a lower value, an upper value and a validation message.
 */
namespace PridaDor
{
    public class Template
    {
        public void GenerateCode(ref PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator Generator)
        {
            // The control is bound to a code-behind file whose extension is the PageSuffix
            // parameter, so a suffix of cs gives RangeBusinessRule.ascx.cs. Parameter values are
            // inserted as given, without escaping.
            Generator.WriteLine("<%@ Control Language=\"" + Generator.Parameters("PageLanguage") + "\" AutoEventWireup=\"false\" CodeFile=\"RangeBusinessRule.ascx." + Generator.Parameters("PageSuffix") + "\" Inherits=\"" + Generator.Parameters("Namespace") + ".RangeBusinessRule\" TargetSchema=\"http://schemas.microsoft.com/intellisense/ie5\" %>");
            Generator.WriteLine("<table cellpadding=\"0\" cellspacing=\"0\">");
            Generator.WriteLine("\t<tr valign=\"top\">");
            Generator.WriteLine("\t\t<td class=\"userDetailsWithFontSize\">");
            Generator.WriteLine("\t\t\tLower Value:&nbsp;");
            Generator.WriteLine("\t\t</td>");
            Generator.WriteLine("\t\t<td class=\"userDetailsWithFontSize\">");
            // Server controls are exposed to the code-behind by id, so renaming an id here changes
            // the name the code-behind must use.
            Generator.WriteLine("\t\t\t<asp:textbox id=\"txtLowerValue\" runat=\"server\"></asp:textbox>");
            Generator.WriteLine("\t\t</td>");
            Generator.WriteLine("\t\t<td class=\"userDetailsWithFontSize\">");
            Generator.WriteLine("\t\t\tUpper Value:&nbsp;");
            Generator.WriteLine("\t\t</td>");
            Generator.WriteLine("\t\t<td class=\"userDetailsWithFontSize\">");
            Generator.WriteLine("\t\t\t<asp:textbox id=\"txtUpperValue\" runat=\"server\"></asp:textbox>");
            Generator.WriteLine("\t\t</td>");
            Generator.WriteLine("\t\t<td class=\"userDetailsWithFontSize\">");
            Generator.WriteLine("\t\t\tValidation Message:&nbsp;");
            Generator.WriteLine("\t\t</td>");
            Generator.WriteLine("\t\t<td class=\"userDetailsWithFontSize\">");
            // Only the message box sets a width, at 60 columns; the two value boxes keep the
            // default.
            Generator.WriteLine("\t\t\t<asp:textbox id=\"txtRangeValidationMessage\" columns='60' runat=\"server\"></asp:textbox>");
            Generator.WriteLine("\t\t</td>");
            Generator.WriteLine("\t</tr>");
            Generator.WriteLine("</table>");
        }
    }
}
