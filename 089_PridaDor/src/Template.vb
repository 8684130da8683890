''' <summary>
''' Emits, line by line through the supplied generator, the C# source of an ASP.NET code-behind page
''' class named CatResourceBrowse. Three generator parameters are read: UserName and
''' SystemDescription for the banner, and NameSpace for the enclosing namespace. The emitted page
''' colors a tree view and sets its tab text. It builds a category tree with two LoadCategories
''' overloads, where the parameterless one seeds the top level and the other recurses, and wires a
''' search button that redirects. Text reaches the output in exactly the order of the calls, so
''' reordering any Write or WriteLine reorders the generated file.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Only members of Generator are called and the parameter is never reassigned, so passing it
    ''' ByRef changes nothing the caller can see here.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Appending twenty spaces and then taking the first twenty characters gives the name a
        ' fixed width of 20. For example, "jsmith" becomes 6 letters plus 14 spaces, and a
        ' 25-letter name is cut to its first 20. The appended padding guarantees the string has at
        ' least 20 characters, so Substring cannot run past the end.
        Dim paddedUserName As String = Generator.Parameters("UserName") & "                    "
        paddedUserName = paddedUserName.Substring(0, 20)
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   CatResourceBrowse")
        Generator.WriteLine("//")
        ' Write does not end the line, so the project description lands on the same line as its
        ' label, and the following WriteLine("") terminates it. The namespace line below uses the
        ' same pattern.
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Webform that allows browsing for resources")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        ' Column starts in this header set the padding in the history row. After "// ", Date takes
        ' 13 characters and Build# takes 8, so By begins at offset 21. By plus its spaces takes
        ' another 21 characters.
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        ' The history row lines up under the header. The 11-character date plus 10 spaces puts the
        ' user name at offset 21, under By. The 20-character padded name plus the leading space of
        ' " Initial release" puts that text under Modifications. The Build# column stays blank.
        ' The month abbreviation follows the current culture.
        Generator.Write("// ")
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(paddedUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' The emitted code uses StringHandling, Settings and CatResources without qualification,
        ' so they must resolve through these using directives or through the target namespace.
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
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("")
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Summary description for _default.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' The emitted class declares no fields for tvwCategories, PageGroupTabs1 or cmdSearch, so
        ' those controls must be declared by the page's other partial part or markup for the
        ' generated file to compile.
        Generator.WriteLine(vbTab & "public partial class CatResourceBrowse : System.Web.UI.Page")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & "")
        Generator.WriteLine(vbTab & vbTab & "private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' These three style assignments sit outside the postback check, so the tree colors are set
        ' on every request.
        Generator.WriteLine(vbTab & vbTab & vbTab & "// setup colors for tree")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwCategories.SelectedNodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwCategories.HoverNodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwCategories.NodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "")
        ' Tab text and group name are set only on the first request. A PG value is applied only
        ' when it is present and non-empty.
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!Page.IsPostBack)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "PageGroupTabs1.TabText = ""Browse Resource Library"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (Request[""PG""] != null && Request[""PG""].ToString().Length != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "PageGroupTabs1.GroupName = Request[""PG""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}" & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        ' LoadCategories is called outside the postback check, so the whole tree is cleared and
        ' rebuilt from the data source on every request, including postbacks.
        Generator.WriteLine(vbTab & vbTab & vbTab & "LoadCategories();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// add rollover effects to buttons")
        ' The rollover handlers are client-side script strings built by embedding the Settings
        ' color values inside single quotes.
        Generator.WriteLine(vbTab & vbTab & vbTab & "cmdSearch.Attributes.Add(""onmouseover"", ""this.style.color='"" + Settings.RolloverTabColorScheme + ""';"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cmdSearch.Attributes.Add(""onmouseout"", ""this.style.color='"" + Settings.TabFontColor + ""';"");")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        ' InitializeComponent attaches Page_Load and the button handler here, ahead of the Load
        ' event, which fires after initialization. Attaching them any later would mean Page_Load
        ' never runs.
        Generator.WriteLine(vbTab & vbTab & "override protected void OnInit(EventArgs e)")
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
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.cmdSearch.Click += new EventHandler(cmdSearch_Click);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Record Population Code")
        Generator.WriteLine(vbTab & vbTab & "private void LoadCategoryList()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//divCategories.InnerHtml = ResourceEngine.GetCategoryHierachyHtmlLinks();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        ' The top-level pass clears existing nodes and fetches categories under parent "0" with an
        ' empty type. For each category it first recurses into subcategories and then appends that
        ' category's resources as leaves, so subcategory nodes always precede resource nodes.
        Generator.WriteLine(vbTab & vbTab & "private void LoadCategories()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwCategories.Nodes.Clear();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//Populate category tree:")
        ' The first argument is the literal text "ConnectionString", exactly as written into the
        ' output.
        Generator.WriteLine(vbTab & vbTab & vbTab & "DataSet ds = CatResources.GetCategories(""ConnectionString"", ""0"", """");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "DataSet dsRes;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "TreeNode nRes;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "TreeNode nNew;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "foreach(DataRow dr in ds.Tables[0].Rows)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "nNew = new TreeNode();")
        ' Only the category name is HTML-encoded, so the surrounding <b> tags still render as
        ' markup while any markup characters in the name show as plain text.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "nNew.Text = ""<b>"" + HttpUtility.HtmlEncode(dr[""ResourceCategoryName""].ToString()) + ""</b>"";")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "LoadCategories(nNew, dr[""ResourceCategoryID""].ToString(), """");")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "//Load resources in this category:")
        ' Resources are always fetched with an empty third argument.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "dsRes = CatResources.GetResourcesInCategory(""ConnectionString"", dr[""ResourceCategoryID""].ToString(), """");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "foreach(DataRow drRes in dsRes.Tables[0].Rows)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nRes = new TreeNode();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "//nRes.Text = ""<a href='CatResourceView.aspx?ResourceID="" + drRes[""ResourceID""].ToString() + ""'>"" + drRes[""ResourceName""].ToString() + ""</a>"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nRes.Text = HttpUtility.HtmlEncode(drRes[""ResourceName""].ToString());")
        ' A resource node does not navigate to a page. It calls a client-side
        ' ShowResourceViewPopup function with the resource ID, so the page must supply that
        ' script.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nRes.NavigateUrl = ""javascript:ShowResourceViewPopup('View Resource','ResourceID','"" + drRes[""ResourceID""].ToString() + ""');"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nNew.ChildNodes.Add(nRes);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' The category node is added to the tree only after its subcategories and resources are
        ' attached.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "tvwCategories.Nodes.Add(nNew);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' This recursive overload repeats the top-level logic but attaches each category under the
        ' given parent node and passes ResourceTypeID down. Recursion stops when GetCategories
        ' returns no rows. For example, with category 5 holding only child 7: the call for "5"
        ' creates node 7, the call for "7" finds no rows and returns, 7's resources are added, and
        ' node 7 joins node 5.
        Generator.WriteLine(vbTab & vbTab & "private void LoadCategories(TreeNode n, string ParentResourceCategoryID, string ResourceTypeID)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "DataSet ds = CatResources.GetCategories(""ConnectionString"", ParentResourceCategoryID, ResourceTypeID);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "DataSet dsRes;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "TreeNode nRes;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "TreeNode nNew;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "foreach(DataRow dr in ds.Tables[0].Rows)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "nNew = new TreeNode();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "nNew.Text = ""<b>"" + HttpUtility.HtmlEncode(dr[""ResourceCategoryName""].ToString()) + ""</b>"";")
        ' Recursing before the resource loop keeps the same ordering as the top level:
        ' subcategories first, then resources.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "LoadCategories(nNew, dr[""ResourceCategoryID""].ToString(), ResourceTypeID);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "//Load resources in this category:")
        ' As at the top level, resources are fetched with an empty third argument rather than
        ' ResourceTypeID.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "dsRes = CatResources.GetResourcesInCategory(""ConnectionString"", dr[""ResourceCategoryID""].ToString(), """");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "foreach(DataRow drRes in dsRes.Tables[0].Rows)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nRes = new TreeNode();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "//nRes.Text = ""<a href='CatResourceView.aspx?ResourceID="" + drRes[""ResourceID""].ToString() + ""'>"" + drRes[""ResourceName""].ToString() + ""</a>"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nRes.Text = HttpUtility.HtmlEncode(drRes[""ResourceName""].ToString());")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nRes.NavigateUrl = ""javascript:ShowResourceViewPopup('View Resource','ResourceID','"" + drRes[""ResourceID""].ToString() + ""');"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nNew.ChildNodes.Add(nRes);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Unlike the top-level method, each node goes under the parent passed in, not into
        ' tvwCategories.Nodes.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "n.ChildNodes.Add(nNew);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Command Button Event Code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Search Button Event Handler")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender""></param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e""></param>")
        Generator.WriteLine(vbTab & vbTab & "private void cmdSearch_Click(object sender, EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The single-argument Response.Redirect ends the current response, so nothing after it in
        ' the handler would run.
        Generator.WriteLine(vbTab & vbTab & vbTab & "Response.Redirect(""CatResourceSearch.aspx"");")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        ' These two braces close the emitted class and namespace and must stay balanced with the
        ' openings written earlier.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
