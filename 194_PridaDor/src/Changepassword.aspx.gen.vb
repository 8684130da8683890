' Generates the C# code-behind for a Change Password web page and registers a menu entry for it.
' GenerateCode first calls AddMenuRecord, which looks up a MENU entity and, if one is found, asks
' the generator to add a menu record for admin/ChangePassword.aspx. GenerateCode then writes a
' header block, a namespace and a partial page class through the generator's Write and WriteLine
' calls, so the output follows the call order exactly. Generator parameters supply the system
' description, namespace and user name, and the WebApplication flag decides whether control fields
' are declared in the emitted class.
Imports PelnoBex
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


'''<summary>
'''GlobalTemplates Template.
'''</summary>
Public Class Template
    
    '''<summary>
    '''Code generation entry point function.
    '''</summary>
    Sub GenerateCode(ByRef Generator As SchemaGenerator)
        
        ' The flag is False when the parameter is not supplied, so by default no control fields
        ' are emitted.
        Dim WebApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Padding with 20 spaces and then taking the first 20 characters makes the name exactly 20
        ' wide, which keeps the header's "By" column aligned: "abc" becomes "abc" plus 17 spaces,
        ' and a 25-character name keeps only its first 20.
        Dim UserName As String = (Generator.Parameters("UserName") + "                    ")
        UserName = UserName.Substring(0, 20)
        
        ' Add Menu Records
        AddMenuRecord(Generator, "Change Password", "admin/ChangePassword.aspx")
        
        ' ____________________________________________________________________________________
        Generator.WriteLine("// ===============================================================================")
        ' The header is written line by line, and the project name is inserted between a Write and
        ' an empty WriteLine so it ends up on the same line as its label.
        Generator.WriteLine("// Class Name:   ChangePassword")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Change Password code behind file")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' The month is abbreviated using the current culture, and the spacing that follows lines
        ' the user name up under the "By" heading.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' The generated namespace comes from the Namespace parameter, so the emitted class lands
        ' wherever that parameter points.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine("	using System;")
        Generator.WriteLine("	using System.Collections;")
        Generator.WriteLine("	using System.Data;")
        Generator.WriteLine("	using System.Drawing;")
        Generator.WriteLine("	using System.Web;")
        Generator.WriteLine("	using System.Web.Security;")
        Generator.WriteLine("	using System.Web.UI.WebControls;")
        Generator.WriteLine("	using System.Web.UI.HtmlControls;")
        Generator.WriteLine("")
        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	/// Summary description for Default page.")
        Generator.WriteLine("	/// </summary>")
        Generator.WriteLine("	public partial class ChangePassword : System.Web.UI.Page")
        Generator.WriteLine("	{")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Page setup code")
        ' Only in this case are PageGroupTabs1 and ChangePassword1 declared inside this class.
        ' Otherwise Page_Load's use of PageGroupTabs1 compiles only if another part of the partial
        ' class declares it.
        If WebApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// PageGroupTabs1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.Write("        protected ")
            ' The tab control's type is qualified with the NameSpace parameter.
            Generator.Write(Generator.Parameters("NameSpace"))
            Generator.WriteLine(".PageGroupTabs PageGroupTabs1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// ChangePassword1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.ChangePassword ChangePassword1;")
        End If
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Page load event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine("		private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        ' Page_Load sets the tab caption each time the page loads.
        Generator.WriteLine("			PageGroupTabs1.TabText = ""Change Password"";")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Web Form Designer generated code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Initialize event handler")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""e"">Event arguments</param>")
        ' OnInit calls InitializeComponent before base.OnInit, so the Load handler is attached
        ' before the base page finishes initialising.
        Generator.WriteLine("		protected override void OnInit(EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("			base.OnInit(e);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Required method for Designer support - do not modify")
        Generator.WriteLine("		/// the contents of this method with the code editor.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{    ")
        ' This line attaches the private Page_Load to the page's Load event.
        Generator.WriteLine("			this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
        ' ____________________________________________________________________________________
        
    End Sub
    
    '''<summary>
    '''AddMenuRecord - Code entry point function.
    '''</summary>
    Sub AddMenuRecord(ByRef Generator As SchemaGenerator, ByVal Description As String, ByVal PageName As String)
        
        ' Any exception from the lookup or from adding the record is swallowed, so a failed menu
        ' registration never stops the page code from being generated.
        Try
            ' If the MENU entity for 103 is not found, no menu record is added and generation
            ' carries on.
            Dim Ent As EntityDomain = Generator.GlobalEntities.GetEntity("MENU", 103)
            If Ent IsNot Nothing Then
                Dim MenuID As String = Ent.GetAttribute("MenuId")
                ' The entity's MenuId is passed along with the description, a fixed icon path,
                ' True, the page name and an empty string.
                Generator.AddMenuRecord(MenuID, Description, "treeview\File32.gif", True, PageName, "")
            End If
        
        Catch
        End Try
        
    End Sub
    
End Class
