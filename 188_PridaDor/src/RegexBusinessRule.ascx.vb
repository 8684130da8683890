' Writes, through a SchemaGenerator, the C# code-behind for an ASP.NET user control that holds a
' regular-expression pattern and a validation message and exposes both as one tagged string
' through its Text property. GenerateCode reads the generator's parameters, writes a dated header
' block, and then writes the class body in the order the calls appear, so moving a call moves its
' text in the output. In the generated class, the Text getter joins the two text boxes through
' RenderXMLForControl and XmlEncode. The setter reverses this with GetValueFromXML and then turns
' &lt; and &gt; back into angle brackets.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Generates the RegexBusinessRule user control code behind class.
''' </summary>
Public Class Template

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Produces the whole file in one pass and returns nothing, so the result exists only in what
    ''' Generator has received by the end; Generator is never reassigned here.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        Dim databaseClient As String
        Dim userName As String
        ' Falls back to False when no "WebApplication" value is supplied, and this flag alone
        ' decides whether the text-box fields are declared in the output.
        Dim isWebApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Pads the name with twenty spaces and then keeps the first twenty characters, giving a
        ' fixed-width column; "Ann" becomes "Ann" plus 17 spaces, while a 25-character name is cut
        ' to 20. A Nothing value concatenates as empty, leaving twenty spaces.
        userName = Generator.Parameters("UserName") & "                    "
        userName = userName.Substring(0, 20)
        ' Shortens the two SQL Server client names, "SqlClient" to "Sql" and "SqlServerCe" to
        ' "SqlCe"; any other value is kept as given.
        databaseClient = Generator.Parameters("ADONETDatabaseClient")
        If databaseClient = "SqlClient" Then
            databaseClient = "Sql"
        End If
        If databaseClient = "SqlServerCe" Then
            databaseClient = "SqlCe"
        End If
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   RegexBusinessRule")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  RegexBusinessRule code behind class")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' Gives a two-digit day, the current culture's abbreviated month name and a four-digit
        ' year, which is 11 characters when the month abbreviation has three letters.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        ' The ten spaces bring the 11-character date to 21 characters, matching "Date" plus nine
        ' spaces, "Build#" and two spaces in the heading above, so the user name starts under
        ' "By".
        Generator.Write("          ")
        Generator.Write(userName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "using System;")
        Generator.WriteLine(vbTab & "using System.Collections;")
        Generator.WriteLine(vbTab & "using System.Data;")
        Generator.WriteLine(vbTab & "using System.Drawing;")
        Generator.WriteLine(vbTab & "using System.Web;")
        Generator.WriteLine(vbTab & "using System.Web.UI;")
        Generator.WriteLine(vbTab & "using System.Web.UI.WebControls;")
        Generator.WriteLine(vbTab & "using System.Web.UI.HtmlControls;")
        Generator.WriteLine(vbTab & "using System.Web.Security;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Summary description for RegexBusinessRule.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' ASP.NET validators attached to this control read its Text property, so the tagged string
        ' built below is the value they validate.
        Generator.WriteLine(vbTab & "[ValidationPropertyAttribute(""Text"")]")
        ' Because the class is partial, it can combine with another part that declares the text
        ' boxes when the flag below is false.
        Generator.WriteLine(vbTab & "public partial class RegexBusinessRule : System.Web.UI.UserControl")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Constructors")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "public RegexBusinessRule()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")
        ' Only web-application output declares txtRegexPattern and txtRegexValidationMessage here.
        ' Otherwise the Text property's references to them must resolve through the other part of
        ' the partial class.
        If isWebApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// txtRegexPattern control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.TextBox txtRegexPattern;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// txtRegexValidationMessage control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.TextBox txtRegexValidationMessage;")
        End If
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Exposes text value of the control")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public string Text")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string ReturnValue = """";")
        ' Returns an empty string unless both boxes hold text, so a pattern without a message, or
        ' a message without a pattern, reads the same as an empty control to validators.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (txtRegexPattern.Text.Length != 0 && txtRegexValidationMessage.Text.Length != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' The two elements are joined with no root element. A pattern "a<b" with message "Bad"
        ' gives
        ' "<RegexPattern>a&lt;b</RegexPattern><RegexValidationMessage>Bad</RegexValidationMessage>".
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "ReturnValue = RenderXMLForControl(""RegexPattern"", txtRegexPattern.Text) + RenderXMLForControl(""RegexValidationMessage"", txtRegexValidationMessage.Text);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return ReturnValue;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' GetValueFromXML returns the inner text of the first matching element, or an empty string
        ' when the tag is absent. The two Replace calls undo XmlEncode, so "a&lt;b" goes back to
        ' "a<b" and a pattern survives a get-then-set round trip.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtRegexPattern.Text = GetValueFromXML(value, ""RegexPattern"").Replace(""&lt;"", ""<"").Replace(""&gt;"", "">"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtRegexValidationMessage.Text = GetValueFromXML(value, ""RegexValidationMessage"").Replace(""&lt;"", ""<"").Replace(""&gt;"", "">"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#endregion Control and page-level declarations")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "protected void Page_Load(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        ' InitializeComponent runs before base.OnInit, so Page_Load is subscribed to Load during
        ' initialization, before the Load event is raised later in the control's life cycle.
        Generator.WriteLine(vbTab & vbTab & "protected override void OnInit(EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnInit(e);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "///" & vbTab & vbTab & "Required method for Designer support - do not modify")
        Generator.WriteLine(vbTab & vbTab & "///" & vbTab & vbTab & "the contents of this method with the code editor.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The Load handler is attached by hand here rather than by name, and Page_Load is reached
        ' only through this subscription.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Prvate Methods")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Gets the value from XML.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""strXML"">The STR XML.</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""strTag"">The STR tag.</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <returns></returns>")
        Generator.WriteLine(vbTab & vbTab & "private string GetValueFromXML(string strXML, string strTag)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string strRet = """";")
        ' A null or empty tag skips the search and returns an empty string.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (strTag != null && strTag.Length != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Both searches take the first occurrence in the whole string, so with several elements of
        ' the same name only the first pair is used.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "int iStartPos = strXML.IndexOf(""<"" + strTag + "">"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "int iEndPos = strXML.IndexOf(""</"" + strTag + "">"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (iStartPos > -1 && iEndPos > -1)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' Subtracts the tag length plus 2 for "<" and ">". For "<RegexPattern>abc</RegexPattern>",
        ' the start is 0, the end is 17 and the tag length is 12, so the length is 17 - 0 - 12 - 2
        ' = 3 and Substring(14, 3) gives "abc".
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "int iLength = iEndPos - iStartPos - strTag.Length - 2;")
        ' An empty element gives a length of 0, and a closing tag found before the opening tag
        ' gives a negative length; both return an empty string instead of calling Substring.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (iLength > 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strRet = strXML.Substring(iStartPos + strTag.Length + 2, iLength);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "return strRet;")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Renders an XML Representation of the tagged control")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""ControlTag"">The Control Tag</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""ControlValue"">The Control Value</param>")
        Generator.WriteLine(vbTab & vbTab & "private string RenderXMLForControl(string ControlTag, string ControlValue)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Wraps the encoded value in an opening and a closing tag with no attributes or root
        ' element, producing the fragments the getter concatenates.
        Generator.WriteLine(vbTab & vbTab & vbTab & "string XMLString = ""<"" + ControlTag + "">"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "XMLString += XmlEncode(ControlValue);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "XMLString += ""</"" + ControlTag + "">"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "return XMLString;")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// XMLs the encode.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""RawXML"">The raw XML.</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <returns></returns>")
        Generator.WriteLine(vbTab & vbTab & "private string XmlEncode(string RawXML)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Escapes only "<" and ">", leaving "&" and quotes as they are. Either replacement can run
        ' first, because neither inserts the other's character.
        Generator.WriteLine(vbTab & vbTab & vbTab & "string OutputXML = RawXML.Replace(""<"", ""&lt;"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "OutputXML = OutputXML.Replace("">"", ""&gt;"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "return OutputXML;")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#endregion Prvate Methods")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "}")
        ' Closes the namespace opened with the "Namespace" parameter, ending the generated file.
        Generator.WriteLine("}")
    End Sub

End Class
