''' <summary>
''' Writes the C# code-behind for a page that shows and edits the members of a single role, one
''' Generator write at a time, by way of its only method, GenerateCode. The emitted page first lists
''' the users in the current role. An alphabet repeater and a search box replace that list with
''' Membership query results. Each list is kept in session under DS_ROLES so that paging can rebind
''' it on later postbacks. A checkbox handler adds the row's user to the current role, or removes
''' the user from it. The "WebApplication" parameter decides whether control fields are declared in
''' the emitted class.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Output is strictly sequential: every Write and WriteLine appends to the generator in call
    ''' order, so moving a block here moves it in the emitted C# file. The only branch is the
    ''' WebApplication test, which adds or omits the control fields.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Holds the user name padded or cut to exactly 20 characters so the modification-history
        ' row keeps its columns aligned.
        Dim userNameColumn As String
        ' Reads the "WebApplication" flag with False passed as its default; it decides whether the
        ' control fields below are emitted.
        Dim webApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Appending 20 spaces before cutting guarantees Substring(0, 20) never runs past the end;
        ' a 3-character name "abc" becomes "abc" plus 17 spaces.
        userNameColumn = Generator.Parameters("UserName") & "                    "
        ' Names longer than 20 characters are truncated here, so a 25-character name keeps only
        ' its first 20.
        userNameColumn = userNameColumn.Substring(0, 20)
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   ManageSingleRole")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Code behind for page that allows a single role to be managed")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        ' The history row is "// ", the date, ten spaces, the 20-character name column and "
        ' Initial release", matching the "Date / Build# / By" header above.
        Generator.Write("// ")
        ' The generation day is formatted with the current culture, so the three-letter month
        ' abbreviation follows the machine's culture settings.
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(userNameColumn)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' These directives bring Roles and Membership from System.Web.Security into scope, along
        ' with the WebControls types used by the emitted handlers.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Web.Administration;")
        Generator.WriteLine("using System.Web.Configuration;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.SessionState;")
        Generator.WriteLine("using System.Web.UI;")
        Generator.WriteLine("using System.Web.UI.WebControls;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
        Generator.WriteLine("using System.Web.Security;")
        Generator.WriteLine("")
        ' The "Namespace" parameter value is written verbatim, so it must already be a valid C#
        ' namespace.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        ' The class is emitted as partial, so its fields and handlers combine with any other
        ' partial parts of the same page class.
        Generator.WriteLine(vbTab & "public partial class ManageSingleRole : System.Web.UI.Page")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")
        ' Session key shared by SetDataSource and BindGrid; both must use the same key, or paging
        ' would rebind an empty grid.
        Generator.WriteLine(vbTab & vbTab & "private const string DS_ROLES = ""DS_ROLES"";")
        ' When the flag is False none of these field declarations are written, and the emitted
        ' class compiles only if another part of the partial class declares roleName, grdRoles,
        ' repeater and the other controls it uses.
        If webApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// PageGroupTabs1 control.")
            Generator.WriteLine("        /// </summary>")
            ' The PageGroupTabs type is qualified with the "NameSpace" parameter, written verbatim
            ' as for the namespace line.
            Generator.Write("        protected global::")
            Generator.Write(Generator.Parameters("NameSpace"))
            Generator.WriteLine(".PageGroupTabs PageGroupTabs1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// roleName control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label roleName;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// dropDown1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.DropDownList dropDown1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// textBox1 control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.TextBox textBox1;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// cmdSearch control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Button cmdSearch;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// alphabetInfo control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label alphabetInfo;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// repeater control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Repeater repeater;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// containerTable control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.HtmlControls.HtmlTable containerTable;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// grdRoles control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.GridView grdRoles;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// notFoundUsers control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Label notFoundUsers;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// cmdClear control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected global::System.Web.UI.WebControls.Button cmdClear;")
        End If
        ' Closes the region on both branches of the flag, so the region is always balanced.
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// OnInit Event Handler for the Page")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        ' The emitted OnInit calls InitializeComponent before base.OnInit, so grid paging, button
        ' clicks and Load are attached before the page raises its later events.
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
        ' Wires paging, both buttons and Page_Load in code. EnabledChanged, RetrieveLetter and
        ' RedirectToAddUser are not attached here.
        Generator.WriteLine(vbTab & vbTab & "protected void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.grdRoles.PageIndexChanging += new GridViewPageEventHandler(grdRoles_PageIndexChanging);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.cmdSearch.Click += new System.EventHandler(this.cmdSearch_Click);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.cmdClear.Click += new EventHandler(cmdClear_Click);")
        ' Page_Load runs only through this subscription, so removing it stops the initial
        ' population of the role members.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new EventHandler(this.Page_Load);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Redirecting to the page itself produces a fresh, non-postback request, so Page_Load
        ' rebuilds the role member list and overwrites the session list left by a search.
        Generator.WriteLine(vbTab & vbTab & "void cmdClear_Click(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Response.Redirect(""ManageSingleRole.aspx"");")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Paging only changes PageIndex and rebinds the list stored in session; the false argument
        ' keeps the not-found label hidden while paging.
        Generator.WriteLine(vbTab & vbTab & "protected void grdRoles_PageIndexChanging(object sender, GridViewPageEventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.PageIndex = e.NewPageIndex;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "BindGrid(false);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine("")
        ' Whatever object is passed is stored as-is in session; BindGrid later uses it as the
        ' grid's DataSource.
        Generator.WriteLine(vbTab & vbTab & "public void SetDataSource(object v)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Session[DS_ROLES] = v;")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' The grid is bound from session, not from a fresh query, so it always shows the last list
        ' passed to SetDataSource.
        Generator.WriteLine(vbTab & vbTab & "public void BindGrid(bool displayUsersNotFound)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.DataSource = Session[DS_ROLES];")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grdRoles.DataBind();")
        ' The label is only ever switched on here and never switched off; an empty grid shows it
        ' only when the caller passes true.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (grdRoles.Rows.Count == 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (displayUsersNotFound)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "notFoundUsers.Visible = true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Runs when a row checkbox changes and updates the current role to match the new checked
        ' state.
        Generator.WriteLine(vbTab & vbTab & "public void EnabledChanged(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "CheckBox checkBox = (CheckBox)sender;")
        ' Assumes the checkbox sits directly in a cell of a GridViewRow (checkbox, then cell, then
        ' row); a different nesting makes this cast fail.
        Generator.WriteLine(vbTab & vbTab & vbTab & "GridViewRow gvr = (GridViewRow)checkBox.Parent.Parent;")
        ' The user name is read from the row's "userNameLink" Label, so the grid template must
        ' contain a Label with that ID.
        Generator.WriteLine(vbTab & vbTab & vbTab & "Label label = (Label)gvr.FindControl(""userNameLink"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string userName = label.Text;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string currentRoleName = Settings.CurrentRole;")
        ' Checked means the user should be in the role; the membership test first keeps
        ' AddUsersToRoles from being called for a user who is already a member.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (checkBox.Checked)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (!Roles.IsUserInRole(userName, currentRoleName))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Roles.AddUsersToRoles(new string[1] { userName }, new string[1] { currentRoleName });")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Unchecked removes the user, again only after confirming the membership exists.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (Roles.IsUserInRole(userName, currentRoleName))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "Roles.RemoveUsersFromRoles(new string[1] { userName }, new string[1] { currentRoleName });")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' All setup happens on the first request only. Postbacks rely on view state and on the
        ' list kept in session.
        Generator.WriteLine(vbTab & vbTab & "public void Page_Load(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!IsPostBack)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "PageGroupTabs1.TabText = ""Manage Role Membership"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "PopulateRepeaterDataSource();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "repeater.DataBind();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string currentRoleName = Settings.CurrentRole;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "roleName.Text = currentRoleName;")
        Generator.WriteLine("")
        ' Roles returns only user names, so each name is looked up below to build the
        ' MembershipUser collection the grid binds to.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string[] muc = (string[])Roles.GetUsersInRole(currentRoleName);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MembershipUserCollection Coll = new MembershipUserCollection();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// no Role method for returning a MembershipUserCollection.")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MembershipUser OneUser = null;")
        ' Example: a role listing three names where one lookup throws or returns null ends with
        ' two users in Coll.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "foreach (string username in muc)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "OneUser = null;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        ' The false argument tells Membership not to mark the user as online or update their
        ' last-activity time.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "OneUser = Membership.GetUser(username, false);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        ' Any exception from the lookup is swallowed, and the user is simply left out of the list.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "catch")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// add user to collection")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        ' Null lookups are skipped, so the grid shows only names that still resolve to a
        ' membership user.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (OneUser != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Coll.Add(OneUser);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        ' Storing the collection first is required, because BindGrid reads its data from session.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SetDataSource(Coll);")
        ' Passing false means an empty role shows an empty grid, not the not-found label.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "BindGrid(false);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "grdRoles.HeaderStyle.HorizontalAlign = HorizontalAlign.Right;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// add rollover effects to buttons")
        ' The colour values come from Settings and are concatenated straight into the inline
        ' script; the two buttons get identical hover and out colours.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cmdSearch.Attributes.Add(""onmouseover"", "";this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cmdSearch.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cmdClear.Attributes.Add(""onmouseover"", "";this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cmdClear.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Forwards to the overload with this page's repeater, so Page_Load and SearchForUsers
        ' build the alphabet the same way.
        Generator.WriteLine(vbTab & vbTab & "private void PopulateRepeaterDataSource()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateRepeaterDataSource(repeater);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Runs after the event handlers, so the table's visibility reflects whichever binding
        ' happened last in this request.
        Generator.WriteLine(vbTab & vbTab & "protected override void OnPreRender(EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnPreRender(e);")
        ' With no rows bound, the whole containerTable is hidden.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (grdRoles.Rows.Count == 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "containerTable.Visible = false;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "containerTable.Visible = true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Uses a relative path, so the target is resolved against this page's own folder.
        Generator.WriteLine(vbTab & vbTab & "public void RedirectToAddUser(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// do not prepend ~/ to this path since it is not at the root")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Response.Redirect(""CatUserEdit.aspx"");")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Handles a letter click from the repeater. "All" must match the final item that
        ' PopulateRepeaterDataSource appends.
        Generator.WriteLine(vbTab & vbTab & "public void RetrieveLetter(object sender, RepeaterCommandEventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "RetrieveLetter(sender, e, grdRoles, ""All"");")
        ' Must follow the RetrieveLetter call, which sets grdRoles.DataSource; the new list is
        ' stored in session and then rebound with the not-found label enabled.
        Generator.WriteLine(vbTab & vbTab & vbTab & "SetDataSource(grdRoles.DataSource);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "BindGrid(true);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Same sequence as the letter handler: query, store the grid's new source in session, then
        ' rebind with the label enabled.
        Generator.WriteLine(vbTab & vbTab & "public void cmdSearch_Click(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "SearchForUsers(sender, e, repeater, grdRoles, dropDown1, textBox1);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "SetDataSource(grdRoles.DataSource);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "BindGrid(true);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Fills the grid with all users matching the text box, using the drop-down to choose
        ' between matching on user name and on email.
        Generator.WriteLine(vbTab & vbTab & "protected void SearchForUsers(object sender, EventArgs e, Repeater repeater, GridView grid, DropDownList dropDown, TextBox textBox)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "ICollection coll = null;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string text = textBox.Text;")
        ' User wildcards are translated for the Membership find methods: "jo*" becomes "jo%" and
        ' "a?c" becomes "a_c".
        Generator.WriteLine(vbTab & vbTab & vbTab & "text = text.Replace(""*"", ""%"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "text = text.Replace(""?"", ""_"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "int total = 0;")
        Generator.WriteLine("")
        ' Blank or whitespace-only text leaves coll null, so the grid binds no rows and the
        ' caller's BindGrid(true) shows the not-found label.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (text.Trim().Length != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Index 0 of the drop-down selects a name search; any other index searches by email.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (dropDown.SelectedIndex == 0 /* userID */)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' A page size of Int32.MaxValue returns every match in a single page; grid paging then
        ' works on that full result. The total count is not used.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "coll = Membership.FindUsersByName(text, 0, Int32.MaxValue, out total);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "coll = Membership.FindUsersByEmail(text, 0, Int32.MaxValue, out total);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Resets to the first page, since the old page index may not exist in the new result.
        Generator.WriteLine(vbTab & vbTab & vbTab & "grid.PageIndex = 0;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grid.DataSource = coll;")
        ' The alphabet repeater is rebuilt and rebound before the grid is bound.
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateRepeaterDataSource(repeater);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "repeater.DataBind();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "grid.DataBind();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Convenience overload that uses "All" as the keyword for listing every user.
        Generator.WriteLine(vbTab & vbTab & "protected void RetrieveLetter(object sender, RepeaterCommandEventArgs e, GridView dataGrid)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "RetrieveLetter(sender, e, dataGrid, ""All"");")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Passes a null collection, so choosing "All" falls back to every membership user.
        Generator.WriteLine(vbTab & vbTab & "protected void RetrieveLetter(object sender, RepeaterCommandEventArgs e, GridView dataGrid, string all)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "RetrieveLetter(sender, e, dataGrid, all, null);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' The repeater's CommandArgument is either the "all" keyword or a letter, and it chooses
        ' between a full list and a prefix search.
        Generator.WriteLine(vbTab & vbTab & "protected void RetrieveLetter(object sender, RepeaterCommandEventArgs e, GridView dataGrid, string all, MembershipUserCollection users)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dataGrid.PageIndex = 0;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "int total = 0;")
        ' CommandArgument holds the clicked repeater item, one of the letters or "All".
        Generator.WriteLine(vbTab & vbTab & vbTab & "string arg = e.CommandArgument.ToString();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (arg == all)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' When a collection is supplied it replaces the full user list; otherwise every user is
        ' fetched in one page.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "dataGrid.DataSource = (users == null) ? Membership.GetAllUsers(0, Int32.MaxValue, out total) : users;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' A letter becomes a prefix pattern: clicking "B" searches for names matching "B%".
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "dataGrid.DataSource = Membership.FindUsersByName(arg + ""%"", 0, Int32.MaxValue, out total);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dataGrid.DataBind();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Builds the alphabet bar data: one item per letter plus a final "All" item.
        Generator.WriteLine(vbTab & vbTab & "protected void PopulateRepeaterDataSource(Repeater repeater)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// display alphabet row only if language is has Alphabet resource")
        Generator.WriteLine(vbTab & vbTab & vbTab & "ArrayList arr = new ArrayList();")
        ' Splitting on ';' yields 26 single-letter items, A through Z.
        Generator.WriteLine(vbTab & vbTab & vbTab & "String chars = ""A;B;C;D;E;F;G;H;I;J;K;L;M;N;O;P;Q;R;S;T;U;V;W;X;Y;Z"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "foreach (String s in chars.Split(';'))")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "arr.Add(s);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        ' With the fixed 26-letter string the list is never empty, so this branch is taken only if
        ' that string is changed to produce no items.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (arr.Count == 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "repeater.Visible = false;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Appending "All" gives 27 items; this text must equal the keyword the letter handlers
        ' compare against.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "arr.Add(""All"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "repeater.DataSource = arr;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "repeater.Visible = true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
