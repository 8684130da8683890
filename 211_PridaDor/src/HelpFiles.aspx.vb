Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Emits the whole file in one pass. Any statement moved here changes its position in the
    ''' generated source, so the braces opened and closed in the emitted text must stay balanced.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        Dim userName As String
        ' Defaults to False when the parameter is absent. Only a True value declares tvwMenu in
        ' the emitted class. The emitted Page_Load uses tvwMenu either way, so with False the
        ' field has to be declared in another part of the partial class for the output to compile.
        Dim webApplication As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Padding with 20 spaces and then keeping the first 20 characters gives a fixed-width "By"
        ' column. For example, "jsmith" becomes "jsmith" followed by 14 spaces, and a 25-character
        ' name is cut to its first 20.
        userName = Generator.Parameters("UserName") & "                    "
        userName = userName.Substring(0, 20)
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   HelpFiles")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  HelpFiles code behind class")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' Writes today's date as, for example, 05-Mar-2024. The month abbreviation follows the
        ' current culture. That date plus ten spaces sits under the "Date" and "Build#" headings.
        Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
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
        Generator.WriteLine(vbTab & "using System.Web.UI.WebControls;")
        Generator.WriteLine(vbTab & "using System.Web.UI.HtmlControls;")
        ' The ADONETDatabaseClient parameter supplies the provider namespace suffix, so a value of
        ' SqlClient produces "using System.Data.SqlClient;".
        Generator.Write(vbTab & "using System.Data.")
        Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
        Generator.WriteLine(";")
        ' Imports the business-layer and data-layer namespaces as sub-namespaces of the main
        ' Namespace parameter, for example MyApp.BL and MyApp.DL.
        Generator.Write(vbTab & "using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(";")
        Generator.Write(vbTab & "using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.WriteLine(";")
        Generator.WriteLine(vbTab & "using Cyralor.Framework;")
        Generator.WriteLine(vbTab)
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Summary description for TreeFrame.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "public partial class HelpFiles : System.Web.UI.Page")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")
        If webApplication Then
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.WriteLine(vbTab & vbTab & "/// Menu tree control")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "protected System.Web.UI.WebControls.TreeView tvwMenu;")
        End If
        Generator.WriteLine(vbTab & vbTab & "#endregion Control and page-level declarations" & vbTab)
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "#region Page setup code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Page load event handler")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        Generator.WriteLine(vbTab & vbTab & "private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine("")
        ' The emitted code colours selected and ordinary nodes from Settings.NavBodyColor through
        ' StringHandling.StringToColor. The hover-style line is emitted commented out.
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.SelectedNodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//tvwMenu.HoverNodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.NodeStyle.BackColor = StringHandling.StringToColor(Settings.NavBodyColor);")
        Generator.WriteLine("")
        ' The emitted page clears the tree's child controls before the root node is built and
        ' added at the end of Page_Load.
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.Controls.Clear();")
        Generator.WriteLine("")
        ' In the emitted code, one tNode variable is reused for every child node. Each block
        ' assigns it a new TreeNode before setting Text, NavigateUrl and Target and adding it to
        ' the root.
        Generator.WriteLine(vbTab & vbTab & vbTab & "TreeNode tNode, tNodeRoot;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot = new TreeNode();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Text = ""Home page"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.NavigateUrl = ""Default.htm"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Target = ""main"";")
        ' All three flags are reassigned at the top of each loop pass, so one table's settings
        ' never carry over to the next.
        Dim editForm, listForm, viewForm As Boolean
        Dim tableDescription As String
        ' Each table adds zero to three nodes, always in the order Search, Edit, View. A table
        ' whose three Generate flags are all absent or False adds nothing, and then the root node
        ' stands alone.
        For Each table As ADOTable In Generator.Tables
            editForm = table.FindCustomParamBooleanWithDefault("GenerateEditForm", False)
            listForm = table.FindCustomParamBooleanWithDefault("GenerateListForm", False)
            viewForm = table.FindCustomParamBooleanWithDefault("GenerateViewForm", False)
            ' Looks up a Description keyed by connection, schema and table, falling back to the
            ' raw table name. The result is passed through EscapedCS because it is written inside
            ' a C# string literal in the emitted code.
            tableDescription = Generator.EscapedCS(Generator.ParametersWithDefault(table.ConnectionName, table.Schema, table.TableName, "Description", table.TableName))
            If listForm Then
                ' These blank and space-only lines only separate the emitted node blocks. They do
                ' not affect the generated program.
                Generator.WriteLine(" ")
                Generator.WriteLine("")
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = new TreeNode();")
                Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
                Generator.Write(tableDescription)
                Generator.WriteLine(" Search"";")
                ' Chooses the link form. With FrameworkUIPresentation True, a table whose
                ' PascalCaseName is OrderLine links to "UIBlock:NavOrderLineList". Otherwise it
                ' links to "OrderLineList.htm". The parameter is read again for each node rather
                ' than once.
                If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
                    Generator.Write(vbTab & vbTab & vbTab & "tNode.NavigateUrl = ""UIBlock:Nav")
                    Generator.Write(table.PascalCaseName)
                    Generator.WriteLine("List"";")
                Else
                    Generator.Write(vbTab & vbTab & vbTab & "tNode.NavigateUrl = """)
                    Generator.Write(table.PascalCaseName)
                    Generator.WriteLine("List.htm"";")
                End If
                ' Every node, the root included, targets the frame named main, so the menu opens
                ' its pages in that frame.
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode.Target = ""main"";")
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.ChildNodes.Add(tNode);")
            End If
            ' The Edit block mirrors the Search block. Only the label suffix and the "Edit" page
            ' name differ, and its trailing tabs are whitespace only.
            If editForm Then
                Generator.WriteLine(" ")
                Generator.WriteLine(vbTab & vbTab & vbTab)
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = new TreeNode();" & vbTab & vbTab & vbTab)
                Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
                Generator.Write(tableDescription)
                Generator.WriteLine(" Edit"";" & vbTab & vbTab & vbTab)
                If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
                    Generator.Write(vbTab & vbTab & vbTab & "tNode.NavigateUrl = ""UIBlock:Nav")
                    Generator.Write(table.PascalCaseName)
                    Generator.WriteLine("Edit"";")
                Else
                    Generator.Write(vbTab & vbTab & vbTab & "tNode.NavigateUrl = """)
                    Generator.Write(table.PascalCaseName)
                    Generator.WriteLine("Edit.htm"";")
                End If
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode.Target = ""main"";")
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.ChildNodes.Add(tNode);")
            End If
            ' The View block follows the same pattern, using the " View" label and the "View" page
            ' name.
            If viewForm Then
                Generator.WriteLine(" ")
                Generator.WriteLine("")
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = new TreeNode();")
                Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
                Generator.Write(tableDescription)
                Generator.WriteLine(" View"";")
                If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
                    Generator.Write(vbTab & vbTab & vbTab & "tNode.NavigateUrl = ""UIBlock:Nav")
                    Generator.Write(table.PascalCaseName)
                    Generator.WriteLine("View"";")
                Else
                    Generator.Write(vbTab & vbTab & vbTab & "tNode.NavigateUrl = """)
                    Generator.Write(table.PascalCaseName)
                    Generator.WriteLine("View.htm"";")
                End If
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode.Target = ""main"";")
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.ChildNodes.Add(tNode);")
            End If
        Next
        ' The root is expanded so its children show on first load. It is added to tvwMenu only
        ' after all children are attached.
        Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Expanded = true;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.Nodes.Add(tNodeRoot);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Initialization event handler")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        ' In the emitted OnInit, InitializeComponent runs before base.OnInit, so the Load and
        ' Unload handlers are attached before the base page raises its events. Persister.LoadState
        ' runs after base.OnInit.
        Generator.WriteLine(vbTab & vbTab & "protected override void OnInit(EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();" & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnInit(e);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// reload any state variables")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Persister.LoadState(this);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        ' The emitted Page_Unload pairs with the LoadState call in OnInit by calling
        ' Persister.SaveState on the same page instance.
        Generator.WriteLine(vbTab & vbTab & "private void Page_Unload(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// save any state variables")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Persister.SaveState(this);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Required method for Designer support - do not modify")
        Generator.WriteLine(vbTab & vbTab & "/// the contents of this method with the code editor.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' The emitted InitializeComponent is the only place that attaches Page_Load and
        ' Page_Unload. Without it, neither the menu building nor the state saving would run.
        Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{    ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Unload += new System.EventHandler(this.Page_Unload);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        ' These two braces close the class opened at the emitted "public partial class" line and
        ' the namespace block opened after the using directives.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
