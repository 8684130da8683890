''' <summary>
''' Writes a C# code-behind source file for an ASP.NET page named LookupPage, one line at a time,
''' through the generator passed in. Settings are read from the generator's Parameters: UserName,
''' SystemDescription, Namespace and the WebApplication flag. The output has a header comment block,
''' using directives, and a partial page class. In that class, Page_Load copies an HTML-encoded
''' Caption request value onto Lookup1, and OnInit wires Page_Load to the Load event.
''' </summary>
Public Class Template

	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		Dim userName As String
		' The flag defaults to False when the parameter is absent, and it only decides whether the
		' Lookup1 field is emitted.
		Dim webApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
		' Padding with 20 spaces and then taking the first 20 characters gives a fixed-width
		' column. For example, "ann" becomes "ann" plus 17 spaces, and a 25-character name is cut
		' to its first 20.
		userName = Generator.Parameters("UserName") & "                    "
		userName = userName.Substring(0, 20)
		Generator.WriteLine("// ===============================================================================")
		Generator.WriteLine("// Class Name:   LookupPage")
		Generator.WriteLine("//")
		Generator.Write("// Project Name: ")
		Generator.Write(Generator.Parameters("SystemDescription"))
		Generator.WriteLine("")
		Generator.WriteLine("//")
		Generator.WriteLine("// Description:  LookupPage code behind file")
		Generator.WriteLine("// ===============================================================================")
		Generator.WriteLine("//")
		Generator.WriteLine("// Date         Build#  By                   Modifications")
		Generator.WriteLine("// ===============================================================================")
		Generator.Write("// ")
		' The format gives a two-digit day, the abbreviated month name for the current culture,
		' and a four-digit year, separated by hyphens.
		Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
		' These ten spaces shift the name under the "By" heading of the header line above.
		Generator.Write("          ")
		Generator.Write(userName)
		Generator.WriteLine(" Initial release")
		Generator.WriteLine("//")
		Generator.WriteLine("// ===============================================================================")
		Generator.WriteLine("using System;")
		Generator.WriteLine("using System.Collections;")
		Generator.WriteLine("using System.ComponentModel;")
		Generator.WriteLine("using System.Data;")
		Generator.WriteLine("using System.Drawing;")
		Generator.WriteLine("using System.Web;")
		Generator.WriteLine("using System.Web.SessionState;")
		Generator.WriteLine("using System.Web.UI;")
		Generator.WriteLine("using System.Web.UI.WebControls;")
		Generator.WriteLine("using System.Web.UI.HtmlControls;")
		Generator.WriteLine("")
		Generator.Write("namespace ")
		' The same Namespace value also qualifies the Lookup type of the emitted field, so both
		' must agree.
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("")
		Generator.WriteLine("{")
		Generator.WriteLine(vbTab & "/// <summary>")
		Generator.WriteLine(vbTab & "/// Summary description for LookupContainer.")
		Generator.WriteLine(vbTab & "/// </summary>")
		Generator.WriteLine(vbTab & "public partial class LookupPage : System.Web.UI.Page")
		Generator.WriteLine(vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")
		' Page_Load below uses Lookup1 either way, so when the flag is false the field has to be
		' declared in another part of the emitted partial class.
		If webApplication Then
			Generator.WriteLine(vbTab & vbTab & "/// <summary>")
			Generator.WriteLine(vbTab & vbTab & "/// Lookup control")
			Generator.WriteLine(vbTab & vbTab & "/// </summary>")
			Generator.Write(vbTab & vbTab & "protected ")
			Generator.Write(Generator.Parameters("Namespace"))
			Generator.WriteLine(".Lookup Lookup1;")
		End If
		Generator.WriteLine(vbTab & vbTab & "#endregion Control and page-level declarations")
		Generator.WriteLine(vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & "#region Page setup code")
		Generator.WriteLine(vbTab & vbTab & "private void Page_Load(object sender, System.EventArgs e)")
		Generator.WriteLine(vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & "// Put user code to initialize the page here")
		' Doubled quotes in the VB string come out as single quotes. The emitted check skips both
		' a missing and an empty Caption, so Lookup1 keeps its own caption then.
		Generator.WriteLine(vbTab & vbTab & vbTab & "if (Request[""Caption""] != null && Request[""Caption""].Length != 0)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		' The caption from the request is HTML-encoded before it reaches the control. For
		' example, "<b>" becomes "&lt;b&gt;".
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Lookup1.Caption = Server.HtmlEncode(Request[""Caption""]);")
		Generator.WriteLine(vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
		Generator.WriteLine(vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
		Generator.WriteLine(vbTab & vbTab & "/// <summary>")
		Generator.WriteLine(vbTab & vbTab & "/// OnInit routine sets up form ahead of Page_Load")
		Generator.WriteLine(vbTab & vbTab & "/// </summary>")
		Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event Arguments</param>")
		Generator.WriteLine(vbTab & vbTab & "protected override void OnInit(EventArgs e)")
		Generator.WriteLine(vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & "//")
		Generator.WriteLine(vbTab & vbTab & vbTab & "// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
		Generator.WriteLine(vbTab & vbTab & vbTab & "//")
		Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();")
		' InitializeComponent runs in OnInit, which precedes the Load event, so the handler is
		' attached before Load is raised.
		Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnInit(e);")
		Generator.WriteLine(vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & "/// <summary>")
		Generator.WriteLine(vbTab & vbTab & "/// Required method for Designer support - do not modify")
		Generator.WriteLine(vbTab & vbTab & "/// the contents of this method with the code editor.")
		Generator.WriteLine(vbTab & vbTab & "/// </summary>")
		Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
		Generator.WriteLine(vbTab & vbTab & "{    ")
		' Page_Load is private and is hooked to Load here; removing this line leaves the caption
		' code in the emitted page unused.
		Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
		Generator.WriteLine(vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & "#endregion")
		Generator.WriteLine(vbTab & "}")
		' This closes the namespace brace emitted earlier; the opening and closing brace writes
		' must stay paired for the output to compile.
		Generator.WriteLine("}")
	End Sub

End Class
