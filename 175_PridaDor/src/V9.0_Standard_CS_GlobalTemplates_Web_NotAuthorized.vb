''' <summary>
''' Generates, through the supplied generator's Write and WriteLine calls, the C# code-behind for a
''' NotAuthorized ASP.NET page: a header block, a namespace, and a partial Page class with
''' Page_Load, OnInit and InitializeComponent. Output is purely sequential, so the order of calls is
''' the order of the emitted text, and every opened brace is closed by a later call. The parameters
''' read are WebApplication, UserName, SystemDescription and NameSpace, with NameSpace used both for
''' the namespace and for the optional control field type.
''' </summary>
Public Class Template
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' A missing WebApplication parameter counts as False, which leaves out the PageGroupTabs1
        ' field declaration below.
        Dim IsWebApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)

        ' Padding with 20 spaces and then cutting to 20 characters gives a fixed-width By column:
        ' a 6-character name becomes the name plus 14 spaces, and a 25-character name is cut to
        ' its first 20. A Nothing value joins as an empty string under VB's & operator, giving 20
        ' spaces.
        Dim tempUser As String = Generator.Parameters("UserName") & "                    "
        tempUser = tempUser.Substring(0, 20)
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   NotAuthorized")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  NotAuthorized code behind file")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' The build date uses the current culture's month abbreviation, so the header's column
        ' spacing assumes an abbreviation of the usual length.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(tempUser)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' Must match the namespace the page markup expects, since the class is declared partial.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "using System;")
        Generator.WriteLine(vbTab & "using System.Data;")
        Generator.WriteLine(vbTab & "using System.Configuration;")
        Generator.WriteLine(vbTab & "using System.Collections;")
        Generator.WriteLine(vbTab & "using System.Web;")
        Generator.WriteLine(vbTab & "using System.Web.Security;")
        Generator.WriteLine(vbTab & "using System.Web.UI;")
        Generator.WriteLine(vbTab & "using System.Web.UI.WebControls;")
        Generator.WriteLine(vbTab & "using System.Web.UI.WebControls.WebParts;")
        Generator.WriteLine(vbTab & "using System.Web.UI.HtmlControls;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Summary description for NotAuthorized page.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "public partial class NotAuthorized : System.Web.UI.Page")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Page setup code")
        ' The emitted Page_Load uses PageGroupTabs1 in every case, but this class declares the
        ' field only when the flag is true. These lines are indented with spaces rather than the
        ' tabs used elsewhere.
        If IsWebApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// PageGroupTabs1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::" & Generator.Parameters("NameSpace") & ".PageGroupTabs PageGroupTabs1;")
        End If

        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Page load event handler")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine(vbTab & vbTab & "private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The emitted code sets the tab caption only on the first request, not on postbacks.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!IsPostBack)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// This is the first time loading this page")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "PageGroupTabs1.TabText = ""Not Authorized"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (Request.ServerVariables[""HTTP_REFERER""] != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string RefererString = Request.ServerVariables[""HTTP_REFERER""].ToString().ToLower();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (RefererString.IndexOf(""/login/login.aspx"") != -1)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Response.Redirect(""~/Default.aspx"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Initialize event handler")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        ' The emitted OnInit runs InitializeComponent before base.OnInit, so the Load handler is
        ' attached before the base initialization runs.
        Generator.WriteLine(vbTab & vbTab & "protected override void OnInit(EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnInit(e);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Required method for Designer support - do not modify")
        Generator.WriteLine(vbTab & vbTab & "/// the contents of this method with the code editor.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{    ")
        ' This is the only place in the emitted class that attaches Page_Load to the Load event.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        ' These close the class opened by the brace written after the class declaration and the
        ' namespace opened after the namespace line, in that order.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub
End Class
