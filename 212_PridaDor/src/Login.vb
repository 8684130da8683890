''' <summary>
''' Emits the C# code-behind for an ASP.NET Login page as text through the passed-in
''' SchemaGenerator, reading settings from its Parameters collection. GenerateCode writes everything
''' in one sequential pass: a banner, the namespace and using directives, a partial Page class with
''' optional control fields, Page_Load, the OnInit and InitializeComponent wiring, and two event
''' handlers. Text appears in the output in exactly the order of the Write and WriteLine calls, so
''' moving a call moves its text in the generated file. Only the click handler's body comes from the
''' generator itself, through a code preservation region.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Decides whether the generated class declares its own PageGroupTabs1 and Login1 fields;
        ' the parameter is read with False as the fallback value.
        Dim webApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)

        Dim ado As String = Generator.Parameters("ADONETDatabaseClient")

        If ado = "SqlClient" Then
            ado = "Sql"
        End If

        If ado = "SqlServerCe" Then
            ado = "SqlCe"
        End If

        ' Pads and then cuts the name to exactly 20 characters so the banner columns line up. For
        ' example, "ann" plus 20 spaces is 23 characters, and Substring keeps "ann" followed by 17
        ' spaces. A 25-character name is cut to its first 20 characters.
        Dim UserName As String = Generator.Parameters("UserName") & "                    "
        UserName = UserName.Substring(0, 20)

        ' Generate banner comments
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   Login")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Login code behind")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        ' The header spacing matches the data row written below. "Date" through "Build#  " spans
        ' 21 characters, which equals the 11-character date plus 10 spaces. "By" plus its padding
        ' spans 21 characters, which equals the 20-character name plus the space before "Initial
        ' release".
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' MMM uses the current culture's abbreviated month name. The 11-character width that the
        ' column layout relies on holds only when that abbreviation has three characters.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' Opens the namespace block, which is closed by the final brace written at the end of this
        ' method.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.Data;")
        Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.Data.Sql;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.SessionState;")
        Generator.WriteLine("using System.Web.UI;")
        Generator.WriteLine("using System.Web.UI.WebControls;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
        Generator.WriteLine("using System.Web.Security;")
        Generator.WriteLine("using System.Security;")
        Generator.WriteLine("using System.Security.Principal;")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Summary description for Login.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' Declared partial, so the generated class can be combined with other parts of the same
        ' Login class.
        Generator.WriteLine(vbTab & "public partial class Login : System.Web.UI.Page")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")
        ' Holds the lowercased user name captured by UserName_TextChanged. It starts as an empty
        ' string, so it is empty until that event fires.
        Generator.WriteLine(vbTab & vbTab & "private string UserNameText = """";")
        ' When the flag is false, neither field is written here. Page_Load below still references
        ' PageGroupTabs1 and Login1 in both cases.
        If webApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// PageGroupTabs1 control.")
            Generator.WriteLine("        /// </summary>")
            ' The control type is qualified with global:: and the configured namespace, so it
            ' resolves even if a nested namespace has the same name.
            Generator.Write("        protected global::")
            Generator.Write(Generator.Parameters("NameSpace"))
            Generator.WriteLine(".PageGroupTabs PageGroupTabs1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// Login1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Login Login1;")
        End If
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
        Generator.WriteLine("      // Put user code to initialize the page here")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PageGroupTabs1.TabText = ""Login"";")
        Generator.WriteLine("")
        ' In the generated page, the empty catch swallows any failure in focusing the UserName box
        ' or adding rollovers. For example, a missing control lets the page still load, just
        ' without those effects.
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Page.SetFocus((TextBox)Login1.FindControl(""UserName""));")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// add rollover effects to buttons")
        ' The null check skips the rollover attributes when the Login template has no control with
        ' the ID "cmdLogin".
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Button cmdLogin = (Button)Login1.FindControl(""cmdLogin"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (cmdLogin != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' The color values are joined into inline JavaScript at runtime. The mouse-over handler
        ' sets the rollover color, and the mouse-out handler restores the tab font color.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "cmdLogin.Attributes.Add(""onmouseover"", "";this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "cmdLogin.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch {}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// OnInit routine sets up form ahead of Page_Load")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event Arguments</param>")
        ' InitializeComponent runs before base.OnInit, so the Load subscription exists well before
        ' the Load event fires.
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
        ' In this class, Page_Load is private and is attached only through this subscription.
        ' Removing the line would stop the Page_Load code from running through this hookup.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Custom Processing")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Handles the Click event of the cmdLogin control.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">The source of the event.</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">The <see cref=""System.EventArgs""/> instance containing the event data.</param>")
        Generator.WriteLine(vbTab & vbTab & "protected void cmdLogin_Click(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Writes whatever text the generator returns for the region named
        ' "cmdLogin_ClickCustomProcessing". The key must stay identical for that region's text to
        ' be found. Write adds no line break, so the WriteLine("") that follows ends the line
        ' before the closing brace.
        Generator.Write(Generator.CodePreservationRegion("cmdLogin_ClickCustomProcessing"))
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Handles the TextChanged event of the UserName control.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">The source of the event.</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">The <see cref=""System.EventArgs""/> instance containing the event data.</param>")
        Generator.WriteLine(vbTab & vbTab & "protected void UserName_TextChanged(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The sender is cast to TextBox. Lowercasing makes UserNameText independent of how the
        ' user typed the name.
        Generator.WriteLine(vbTab & vbTab & vbTab & "UserNameText = ((TextBox)sender).Text.ToLower();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#endregion Custom Processing")
        ' Closes the class and then the namespace opened after the banner. Together with the
        ' earlier braces, this keeps the emitted C# balanced.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
