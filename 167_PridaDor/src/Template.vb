''' <summary>
''' Generates the C# code-behind for a role-maintenance web page and writes it through the schema
''' generator passed in, after first registering a menu entry for that page. GenerateCode drives the
''' work: it reads generator parameters, calls AddMenuRecord once, then emits a header, using
''' directives, a namespace and a partial page class in a fixed order. The emitted class lists roles
''' in a grid, adds and deletes them through the System.Web.Security Roles API, and hands a chosen
''' role to a single-role page through Settings.CurrentRole. Each Write and WriteLine continues the
''' same output, so the braces opened early are closed only by the final calls.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Emits one complete C# source file in a single pass; the order of the Write calls is the
    ''' order of the generated text, so moving a block moves it in the output.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Falls back to False when the parameter is absent; this flag only decides whether the
        ' control field declarations below are emitted.
        Dim WebApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Appending twenty spaces and then cutting to twenty characters pads or truncates the name
        ' to a fixed width, e.g. "admin" (5 chars) becomes 25 chars, then "admin" plus 15 spaces.
        ' A longer name loses everything past its 20th character. This keeps the header columns
        ' aligned under "By".
        Dim UserName As String = Generator.Parameters("UserName") & Space(20)
        UserName = UserName.Substring(0, 20)

        ' Runs before any text is written, so a failed menu lookup cannot interrupt generation;
        ' the path is relative, with no leading "~/".
        AddMenuRecord(Generator, "Maintain Roles", "admin/ManageAllRoles.aspx")

        ' The header block records the system description, today's date and the padded user name
        ' as the first modification entry.
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   ManageAllRoles")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        ' A Write followed by WriteLine("") ends the line after a parameter value that was written
        ' without a newline.
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  ManageAllRoles code behind file")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' Formats as day, abbreviated month name and four-digit year, using the current thread's
        ' culture for the month name.
        Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.SessionState;")
        Generator.WriteLine("using System.Web.UI;")
        Generator.WriteLine("using System.Web.UI.WebControls;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
        Generator.WriteLine("using System.Web.Security;")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("using Cyralor.Framework.Web;")
        Generator.WriteLine("")
        Generator.Write("namespace ")
        ' The generated namespace comes straight from the "Namespace" parameter, and the class
        ' below is placed inside it.
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Initialize the class for WebForm (inherits the System.Web.UI.Page object)")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' Declared partial, so another partial part can supply the control fields when the
        ' WebApplication block below is skipped.
        Generator.WriteLine(vbTab & "public partial class ManageAllRoles : System.Web.UI.Page")
        Generator.WriteLine(vbTab & "{")
        ' Only when WebApplication is true are the protected control fields declared here. Every
        ' control the generated handlers use (grid, button, text box and labels) must exist as a
        ' field, either from this block or from another partial part.
        If WebApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// PageGroupTabs1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.Write("        protected global::")
            ' Qualifies the PageGroupTabs type with a parameter value, so the tab control is
            ' expected to live in the generated project's own namespace.
            Generator.Write(Generator.Parameters("NameSpace"))
            Generator.WriteLine(".PageGroupTabs PageGroupTabs1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// lblSystemError control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label lblSystemError;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// Literal1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Literal Literal1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// NewRoleName control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.TextBox NewRoleName;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// cmdAdd control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Button cmdAdd;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// rfvNewRoleName control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.RequiredFieldValidator rfvNewRoleName;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// errorMessage control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label errorMessage;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// grdRoles control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.GridView grdRoles;")
        End If
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// OnInit Event Handler for the Page")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        ' InitializeComponent runs before base.OnInit so the grid, button and Load handlers are
        ' attached before the page raises its later events.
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
        Generator.WriteLine(vbTab & vbTab & "/// Required method for Designer support - ")
        Generator.WriteLine(vbTab & vbTab & "/// Defines all events that run during execution of the page")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>    ")
        ' Handlers are attached explicitly here; a handler method with no line in this list would
        ' never be called by the page.
        Generator.WriteLine(vbTab & vbTab & "protected void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.grdRoles.PageIndexChanging += new GridViewPageEventHandler(grdRoles_PageIndexChanging);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.grdRoles.RowCreated += new GridViewRowEventHandler(grdRoles_RowCreated);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.grdRoles.RowCommand += new GridViewCommandEventHandler(grdRoles_RowCommand);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.cmdAdd.Click += new EventHandler(cmdAdd_Click);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new EventHandler(this.Page_Load);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' CommandArgument is cast to string and treated as the role name for both commands.
        ' "ManageRole" stores it in Settings.CurrentRole and redirects to a page in the same
        ' folder. "DeleteRole" acts only if the role still exists, then rebinds. Any other command
        ' name does nothing.
        Generator.WriteLine(vbTab & vbTab & "void grdRoles_RowCommand(object sender, GridViewCommandEventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string RoleName = (string)e.CommandArgument;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (e.CommandName.Equals(""ManageRole""))")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Settings.CurrentRole = RoleName;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// do not prepend ~/ to this path since it is not at the root")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Response.Redirect(""ManageSingleRole.aspx"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (e.CommandName.Equals(""DeleteRole""))")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (Roles.RoleExists(RoleName))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Roles.DeleteRole(RoleName);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "BindGrid();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        ' The match is on exception message text, so the hint about the 'Manage' link appears only
        ' when the role provider's message contains "users present"; every other failure goes
        ' through WebFormUtils.FormatException.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (ex.Message.Contains(""users present""))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "lblSystemError.Text = ex.Message.ToString() + ""<br>Click on the 'Manage' link to see a list of the users who belong to this role."";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "lblSystemError.Text = WebFormUtils.FormatException(ex);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "public void grdRoles_PageIndexChanging(object sender, GridViewPageEventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.PageIndex = e.NewPageIndex;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "BindGrid();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' An empty text box only sets the required-field message and skips the grid. Otherwise
        ' CreateRole runs, and the text box is cleared only if it succeeds. On failure the
        ' exception message is shown in errorMessage. BindGrid runs in both outcomes.
        Generator.WriteLine(vbTab & vbTab & "public void cmdAdd_Click(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!NewRoleName.Text.Equals(string.Empty))")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Roles.CreateRole(NewRoleName.Text);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "NewRoleName.Text = string.Empty;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "errorMessage.Text = ex.Message;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "errorMessage.Visible = true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "BindGrid();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "lblSystemError.Text = ""Role name is a required field."";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Rebinds from a fresh Roles.GetAllRoles list and steps back one page when the current
        ' page has become empty. Example with PageSize 10: on page index 2 with 21 roles, deleting
        ' one leaves 20; 20 / 10 == 2 and 20 % 10 == 0, so PageIndex drops to 1. With zero roles
        ' the count > 0 test keeps the index unchanged.
        Generator.WriteLine(vbTab & vbTab & "private void BindGrid()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string[] arr = (string[])Roles.GetAllRoles();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.DataSource = arr;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "int currentPage = grdRoles.PageIndex;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "int count = arr.Length;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "int pageSize = grdRoles.PageSize;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (count > 0 && currentPage == count / pageSize && count % pageSize == 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "grdRoles.PageIndex -= 1;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.DataBind();")
        ' Hides the grid when binding produced no rows, for example when no roles exist.
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.Visible = (grdRoles.Rows.Count > 0);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' TabText is set on every request. The grid is bound only on the first request; after that
        ' it is rebound only by handlers that change roles or pages. Clearing lblSystemError here
        ' works because Load runs before control postback events, so messages set by handlers
        ' later in the same request are kept.
        Generator.WriteLine(vbTab & vbTab & "public void Page_Load(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PageGroupTabs1.TabText = ""Maintain Roles"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!IsPostBack)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "BindGrid();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "lblSystemError.Text = """";")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "// add rollover effects to buttons")
        ' The rollover colours come from Settings at request time, so each button's onmouseover
        ' and onmouseout scripts reflect the current settings.
        Generator.WriteLine(vbTab & vbTab & vbTab & "cmdAdd.Attributes.Add(""onmouseover"", "";this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cmdAdd.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Applies only to data rows. When a LinkButton named grdRolesDeleteLink exists, it gets a
        ' client-side confirmation; cancelling makes the script return false, so no postback
        ' occurs and the DeleteRole command never reaches grdRoles_RowCommand.
        Generator.WriteLine(vbTab & vbTab & "private void grdRoles_RowCreated(object sender, GridViewRowEventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (e.Row.RowType == DataControlRowType.DataRow)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (e.Row.FindControl(""grdRolesDeleteLink"") != null && e.Row.FindControl(""grdRolesDeleteLink"") is LinkButton)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "LinkButton DeleteButton = ((LinkButton)e.Row.FindControl(""grdRolesDeleteLink""));")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (DeleteButton != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        ' The doubled quotes in the VB literal become \" in the generated C#, which produces
        ' confirm("...") in the rendered page script.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DeleteButton.OnClientClick = ""return confirm(\""Are you sure you want to delete this role?\"");"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Looks up entity "MENU" with key 103 in the generator's global entities and, if found,
    ''' registers a menu item pointing at PageName. If the lookup returns Nothing, no item is added.
    ''' Any exception is swallowed, so generation continues without the menu entry.
    ''' </summary>
    Public Sub AddMenuRecord(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator, ByVal Description As String, ByVal PageName As String)
        Try
            Dim objEntity As PelnoBex.SchemaHandler.SchemaHandlerADO.EntityDomain = Generator.GlobalEntities.GetEntity("MENU", 103)
            If Not objEntity Is Nothing Then
                Dim MenuId As String = objEntity.GetAttribute("MenuId")
                ' The MenuId attribute read from the found entity is passed first, followed by the
                ' description, a fixed icon path, True, the page name and an empty string.
                Generator.AddMenuRecord(MenuId, Description, "treeview\File32.gif", True, PageName, "")
            End If
        Catch
        End Try
    End Sub

End Class
