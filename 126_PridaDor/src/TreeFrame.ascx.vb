' Emits, as text through a SchemaGenerator, the VB source of a TreeFrame web user control that
' rebuilds a navigation tree from CatMenu rows on every load. GenerateCode writes in a single
' pass, so the order of its Write and WriteLine calls is the order of the output, and generator
' parameters are spliced in for the header, imports, namespace and business-layer class. In the
' emitted control, Page_Load records which nodes were open, rebuilds the tree through AddNode,
' AddChildNodes and AddChildNode, and reopens nodes by index. It then selects a node from the SNI
' request value or from the persisted SNI field. OnInit wires the Load and Unload handlers and
' loads persisted state before Load runs.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads six generator parameters: UserName, SystemDescription, NameSpace, DLNameSpace,
    ''' BLNameSpace and the FrameworkWebServices flag. It reads the Tables collection only when that
    ''' flag is set.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Appending twenty spaces before taking the first twenty characters keeps the By column a
        ' fixed width. A 3-character name comes out as those 3 plus 17 spaces, and a 25-character
        ' name is cut to its first 20. Substring never runs past the end.
        Dim userName As String = Generator.Parameters("UserName") & "                    "
        userName = userName.Substring(0, 20)
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   TreeFrame")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  Treeform code behind class")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' ")
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(userName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports Cyralor.Framework ")
        ' The data-layer and business-layer imports are composed as NameSpace, a dot, then
        ' DLNameSpace or BLNameSpace. These must name namespaces that exist where the output is
        ' compiled, or the emitted file will not compile.
        Generator.Write("Imports ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNameSpace"))
        Generator.WriteLine("")
        Generator.Write("Imports ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("Imports System.Data.OleDb ")
        Generator.WriteLine("Imports Microsoft.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
        Generator.WriteLine("Imports System.Web.UI.WebControls ")
        Generator.WriteLine("Imports System.Web ")
        Generator.WriteLine("Imports System.Drawing ")
        Generator.WriteLine("Imports System.Data ")
        Generator.WriteLine("Imports System.Collections ")
        Generator.WriteLine("Imports System ")
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class TreeFrame ")
        Generator.WriteLine(" Inherits System.Web.UI.UserControl ")
        ' tvwMenu and dsMenu are shared by the emitted methods. Page_Load fills dsMenu once per
        ' request, and AddChildNodes filters that same DataSet at every level, so AddNode must
        ' only run after dsMenu is assigned.
        Generator.WriteLine("   Protected tvwMenu As Microsoft.Web.UI.WebControls.TreeView ")
        Generator.WriteLine("   Private dsMenu As DataSet = Nothing ")
        ' SNI is the only emitted field marked with the Persist attribute.
        Generator.WriteLine("   <Persist()> _ ")
        Generator.WriteLine("   Private SNI As String ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) ")
        Generator.WriteLine("     Dim RequiredFields As String() ")
        Generator.WriteLine("     Dim objStateEngine As StateEngine = Settings.SessionStateEngine ")
        Generator.WriteLine("     Dim RequiredFieldsPresent As Boolean = False ")
        ' Doubled quotes inside these literals come out as single quote characters in the emitted
        ' source, so the control's code reads Add("background-color", Settings.NavBodyColor).
        Generator.WriteLine("     tvwMenu.SelectedStyle.Add(""background-color"", Settings.NavBodyColor) ")
        Generator.WriteLine("     tvwMenu.HoverStyle.Add(""background-color"", Settings.NavBodyColor) ")
        Generator.WriteLine("     tvwMenu.DefaultStyle.Add(""background-color"", Settings.NavBodyColor) ")
        ' The tree is cleared and rebuilt on every load, so the open state is captured first as
        ' GetNodeIndex strings. A node is recorded only if all its ancestors are open, because
        ' GetExpandedChildren descends only into open nodes.
        Generator.WriteLine("     Dim arlExpanded As ArrayList = New ArrayList ")
        Generator.WriteLine("     For Each tn As TreeNode In tvwMenu.Nodes ")
        Generator.WriteLine("       If tn.Expanded Then ")
        Generator.WriteLine("         arlExpanded.Add(tn.GetNodeIndex) ")
        Generator.WriteLine("         GetExpandedChildren(tn, arlExpanded) ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     Next ")
        Generator.WriteLine("     tvwMenu.Nodes.Clear ")
        ' The query returns only displayed rows of type Menu for the current project and
        ' connection, ordered by Seq then Label. This one result set serves every level of the
        ' tree.
        Generator.WriteLine("     Dim MenuSQLString As String = ""SELECT * FROM CatMenu WHERE Display=1 AND Type='Menu' AND ProjectName='"" + Settings.ProjectName + ""' AND ConnectionName = '"" + Settings.ConnectionName + ""' ORDER BY Seq, Label"" ")
        Generator.Write("     dsMenu = ")
        Generator.Write(Generator.Parameters("BLNameSpace"))
        Generator.WriteLine(".CatMenuBusiness.LoadAllSqlDataSet(""ConnectionString"", MenuSQLString) ")
        Generator.WriteLine("     If Not (dsMenu Is Nothing) And Not (dsMenu.Tables.Count = 0) Then ")
        Generator.WriteLine("       Dim dv As DataView = New DataView ")
        Generator.WriteLine("       dv.Table = dsMenu.Tables(0) ")
        ' Rows with a null ParentMenuId are the top-level entries, and each one passed to AddNode
        ' brings its subtree with it through AddChildNodes.
        Generator.WriteLine("       dv.RowFilter = "" ParentMenuId IS NULL"" ")
        Generator.WriteLine("       dv.Sort = "" Seq, Label"" ")
        Generator.WriteLine("       If Not (dv.Count = 0) Then ")
        Generator.WriteLine("         For Each dr As DataRowView In dv ")
        ' An empty RequiredFields column means the entry is always shown. Otherwise the column is
        ' split on commas and each piece is joined to the row's ConnectionName with a dot to form
        ' a state key: ConnectionName Main with CustomerId,OrderId gives Main.CustomerId and
        ' Main.OrderId. The node is added only if every key yields a non-empty string, and AndAlso
        ' skips the lookups after the first empty one. Pieces are not trimmed, and a skipped entry
        ' takes its whole subtree with it.
        Generator.WriteLine("           If Not (dr(""RequiredFields"").ToString = """") Then ")
        Generator.WriteLine("             RequiredFields = dr(""RequiredFields"").ToString.Split("","".ToCharArray) ")
        Generator.WriteLine("             RequiredFieldsPresent = True ")
        Generator.WriteLine("             For Each RequiredField As String In RequiredFields ")
        Generator.WriteLine("               RequiredFieldsPresent = RequiredFieldsPresent AndAlso (Not (objStateEngine(dr(""ConnectionName"").ToString + ""."" + RequiredField).ToString = """")) ")
        Generator.WriteLine("             Next ")
        Generator.WriteLine("             If RequiredFieldsPresent Then ")
        Generator.WriteLine("               AddNode(dr) ")
        Generator.WriteLine("             End If ")
        Generator.WriteLine("           Else ")
        Generator.WriteLine("             AddNode(dr) ")
        Generator.WriteLine("           End If ")
        Generator.WriteLine("         Next ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End If ")
        ' Expansion is restored by position, not by MenuId. If rows were added, hidden or
        ' reordered since the last request, an index such as 0.2 may now name a different node,
        ' and that node is the one that opens.
        Generator.WriteLine("     For Each tnNew As TreeNode In tvwMenu.Nodes ")
        Generator.WriteLine("       If arlExpanded.Contains(tnNew.GetNodeIndex) Then ")
        Generator.WriteLine("         tnNew.Expanded = True ")
        Generator.WriteLine("         ExpandChildren(tnNew, arlExpanded) ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     Next ")
        Generator.WriteLine("     Dim strSel As String = """" ")
        Generator.WriteLine("     If Not (Request(""SNI"") Is Nothing) AndAlso Not (Request(""SNI"").ToString = """") Then ")
        Generator.WriteLine("       strSel = Request(""SNI"").ToString ")
        Generator.WriteLine("     End If ")
        ' A non-empty SNI is tried two ways: first as a dotted index path through ExpandFromRoot,
        ' then as a URL through FindNodeByNodeData. Any exception in the URL lookup or selection
        ' is discarded, leaving the selection as it stood.
        Generator.WriteLine("     If Not (strSel = """") Then ")
        Generator.WriteLine("       ExpandFromRoot(strSel) ")
        Generator.WriteLine("       Try ")
        ' NodeData for relative links is RootDirectory plus LinkURL, so a URL given in SNI must
        ' carry that prefix to match.
        Generator.WriteLine("         Dim nodeToSelect As TreeNode = FindNodeByNodeData(tvwMenu.Nodes, strSel) ")
        Generator.WriteLine("         If Not (nodeToSelect Is Nothing) Then ")
        Generator.WriteLine("           Dim tn As TreeNode = nodeToSelect ")
        ' The walk opens the match and each of its ancestors. It ends after a top-level node,
        ' whose Parent is not a TreeNode, and the match is then selected by its index string.
        Generator.WriteLine("           While Not (tn Is Nothing) ")
        Generator.WriteLine("             tn.Expanded = True ")
        Generator.WriteLine("             If TypeOf tn.Parent Is TreeNode Then ")
        Generator.WriteLine("               tn = CType(tn.Parent, TreeNode) ")
        Generator.WriteLine("             Else ")
        Generator.WriteLine("               tn = Nothing ")
        Generator.WriteLine("             End If ")
        Generator.WriteLine("           End While ")
        Generator.WriteLine("           Dim SelectedIndex As String = nodeToSelect.GetNodeIndex ")
        Generator.WriteLine("           tvwMenu.SelectedNodeIndex = SelectedIndex ")
        Generator.WriteLine("         End If ")
        Generator.WriteLine("       Catch ")
        Generator.WriteLine("       End Try ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       If Not (strSel = """") AndAlso Not (tvwMenu.GetNodeFromIndex(strSel) Is Nothing) Then ")
        Generator.WriteLine("         tvwMenu.SelectedNodeIndex = strSel ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End If " & vbTab & vbTab & vbTab)
        ' When FrameworkWebServices is set, a Web Services root is emitted with one child per
        ' generator table. The children are fixed into the output, so later tables need the file
        ' regenerated. A table whose PascalCaseName is Customer yields the text Customer Web
        ' Service and NodeData CustomerWebServiceFrame.aspx. The root is appended after the menu
        ' nodes and after expansion was restored, so it appears last and always open.
        If Generator.ParametersBooleanWithDefault("FrameworkWebServices", False) Then
            Generator.WriteLine(vbTab & vbTab & vbTab & "Dim tNodeRoot As TreeNode = New TreeNode ")
            Generator.WriteLine(vbTab & vbTab & vbTab & "Dim tNode As TreeNode ")
            Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Text = ""Web Services"" ")
            Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.NodeData = ""Default.aspx"" ")
            For Each tbl As ADOTable In Generator.Tables
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = New TreeNode ")
                Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
                Generator.Write(tbl.PascalCaseName)
                Generator.WriteLine(" Web Service"" ")
                Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = """)
                Generator.Write(tbl.PascalCaseName)
                Generator.WriteLine("WebServiceFrame.aspx"" ")
                Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Nodes.Add(tNode)")
            Next
            Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Expanded = True ")
            Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.Nodes.Add(tNodeRoot)" & vbTab & vbTab & vbTab)
        End If
        ' A non-empty SNI request value takes precedence: a node index selects that node, a
        ' URL keeps the node matched above, and the selected index is copied into the SNI
        ' field. Without one, the SNI value restored by Persister reselects the last node on a
        ' request that carries no SNI.
        Generator.WriteLine("     If Not (Request(""SNI"") Is Nothing) AndAlso Not (Request(""SNI"").Length = 0) Then ")
        Generator.WriteLine("       If Not (tvwMenu.GetNodeFromIndex(Request(""SNI"").ToString) Is Nothing) Then ")
        Generator.WriteLine("         tvwMenu.SelectedNodeIndex = Request(""SNI"").ToString ")
        Generator.WriteLine("       End If ")
        ' If the requested index matched no node, this opens the path to whatever was already
        ' selected instead.
        Generator.WriteLine("       ExpandFromRoot(tvwMenu.SelectedNodeIndex.ToString) ")
        Generator.WriteLine("       SNI = tvwMenu.SelectedNodeIndex.ToString ")
        Generator.WriteLine("     Else ")
        Generator.WriteLine("       If Not (SNI Is Nothing) AndAlso Not (SNI.Length = 0) Then ")
        Generator.WriteLine("         ExpandFromRoot(SNI) ")
        Generator.WriteLine("         tvwMenu.SelectedNodeIndex = SNI ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Opens each level of a dotted index path from the top down. For 0.2.1 it tries 0, then
        ' 0.2, then 0.2.1, expanding each node found. If 0.2 is missing it stops, so nothing below
        ' a missing level is touched. The dot is appended only after a hit, building the prefix
        ' one level at a time.
        Generator.WriteLine("   Private Sub ExpandFromRoot(ByVal nodeID As String) ")
        Generator.WriteLine("     Dim nodeIDs As String() = nodeID.Split(New Char() {"".""C}) ")
        Generator.WriteLine("     Dim tmpId As String = """" ")
        Generator.WriteLine("     For Each id As String In nodeIDs ")
        Generator.WriteLine("       tmpId += id ")
        Generator.WriteLine("       If Not (tvwMenu.GetNodeFromIndex(tmpId) Is Nothing) Then ")
        Generator.WriteLine("         tvwMenu.GetNodeFromIndex(tmpId).Expanded = True ")
        Generator.WriteLine("         tmpId += ""."" ")
        Generator.WriteLine("       Else ")
        Generator.WriteLine("         ' break ")
        Generator.WriteLine("         Exit For ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     Next ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Searches depth-first, testing each node before its descendants and earlier siblings
        ' before later ones, and returns the first match or Nothing. The query string is cut from
        ' NodeData and the comparison ignores case, so NodeData Orders.aspx?Id=3 matches
        ' orders.aspx. Selected itself is not cut, so a value carrying a query string matches
        ' nothing.
        Generator.WriteLine("   Private Function FindNodeByNodeData(ByVal nds As TreeNodeCollection, ByVal Selected As String) As TreeNode ")
        Generator.WriteLine("     For Each tn As TreeNode In nds ")
        Generator.WriteLine("       Dim URL As String = tn.NodeData ")
        Generator.WriteLine("       If URL.IndexOf(""?"") > -1 Then ")
        Generator.WriteLine("         URL = URL.Substring(0, URL.IndexOf(""?"")) ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("       If URL.ToLower = Selected.ToLower Then ")
        Generator.WriteLine("         Return tn ")
        Generator.WriteLine("       Else ")
        Generator.WriteLine("         If Not (FindNodeByNodeData(tn.Nodes, Selected) Is Nothing) Then ")
        Generator.WriteLine("           Return FindNodeByNodeData(tn.Nodes, Selected) ")
        Generator.WriteLine("         End If ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     Next ")
        Generator.WriteLine("     Return Nothing ")
        Generator.WriteLine("   End Function ")
        Generator.WriteLine("")
        ' Mirrors GetExpandedChildren: it visits children of a node already opened and descends
        ' only into recorded children, so a restored node opens only beneath an open parent.
        Generator.WriteLine("   Private Sub ExpandChildren(ByVal tnNew As TreeNode, ByVal arlExpanded As ArrayList) ")
        Generator.WriteLine("     For Each tnChild As TreeNode In tnNew.Nodes ")
        Generator.WriteLine("       If arlExpanded.Contains(tnChild.GetNodeIndex) Then ")
        Generator.WriteLine("         tnChild.Expanded = True ")
        Generator.WriteLine("         ExpandChildren(tnChild, arlExpanded) ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     Next ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub GetExpandedChildren(ByVal tnParent As TreeNode, ByVal arlExpandedNodes As ArrayList) ")
        Generator.WriteLine("     For Each tn As TreeNode In tnParent.Nodes ")
        Generator.WriteLine("       If tn.Expanded Then ")
        Generator.WriteLine("         arlExpandedNodes.Add(tn.GetNodeIndex) ")
        Generator.WriteLine("         GetExpandedChildren(tn, arlExpandedNodes) ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     Next ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub AddNode(ByVal dr As DataRowView) ")
        ' Builds a top-level node from a menu row, and MenuId must convert to Integer or CType
        ' throws. A blank Icon falls back to treeview\file32.gif and a blank LinkURL to
        ' Default.aspx. Links starting with http in any case, https included, are kept as they
        ' are; others get RootDirectory in front. Children are attached before the node joins
        ' tvwMenu.
        Generator.WriteLine(vbTab & vbTab & "Dim tNodeRoot As TreeNode = New TreeNode ")
        Generator.WriteLine(vbTab & vbTab & "Dim MenuId As Integer = CType(dr(""MenuId""), Integer) ")
        Generator.WriteLine(vbTab & vbTab & "Dim IconUrl As String = dr(""Icon"").ToString ")
        Generator.WriteLine(vbTab & vbTab & "If IconUrl = """" Then ")
        Generator.WriteLine(vbTab & vbTab & " IconUrl = ""treeview\file32.gif"" ")
        Generator.WriteLine(vbTab & vbTab & "End If ")
        Generator.WriteLine(vbTab & vbTab & "tNodeRoot.ImageUrl = Settings.GetImageDirForUserControl + ""\"" + IconUrl ")
        Generator.WriteLine(vbTab & vbTab & "tNodeRoot.Text = dr(""Label"").ToString ")
        Generator.WriteLine(vbTab & vbTab & "Dim LinkURL As String = dr(""LinkURL"").ToString ")
        Generator.WriteLine(vbTab & vbTab & "If LinkURL = """" Then ")
        Generator.WriteLine(vbTab & vbTab & " LinkURL = ""Default.aspx"" ")
        Generator.WriteLine(vbTab & vbTab & "End If ")
        Generator.WriteLine(vbTab & vbTab & "If LinkURL.ToLower.StartsWith(""http"") Then ")
        Generator.WriteLine(vbTab & vbTab & " tNodeRoot.NodeData = LinkURL ")
        Generator.WriteLine(vbTab & vbTab & "Else ")
        Generator.WriteLine(vbTab & vbTab & " tNodeRoot.NodeData = Settings.RootDirectory + LinkURL ")
        Generator.WriteLine(vbTab & vbTab & "End If ")
        Generator.WriteLine(vbTab & vbTab & "AddChildNodes(MenuId, tNodeRoot) ")
        Generator.WriteLine(vbTab & vbTab & "tvwMenu.Nodes.Add(tNodeRoot)")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Builds a node the same way as AddNode but attaches it under ParentNode. AddChildNode and
        ' AddChildNodes call each other once per level, so the menu rows must form a tree: a
        ' ParentMenuId chain that loops back would keep recursing.
        Generator.WriteLine("   Private Sub AddChildNode(ByVal dr As DataRowView, ByVal ParentNode As TreeNode) ")
        Generator.WriteLine(vbTab & vbTab & "Dim tNode As TreeNode = New TreeNode ")
        Generator.WriteLine(vbTab & vbTab & "Dim MenuId As Integer = CType(dr(""MenuId""), Integer) ")
        Generator.WriteLine(vbTab & vbTab & "tNode.Text = dr(""Label"").ToString ")
        Generator.WriteLine(vbTab & vbTab & "Dim IconUrl As String = dr(""Icon"").ToString ")
        Generator.WriteLine(vbTab & vbTab & "If IconUrl = """" Then ")
        Generator.WriteLine(vbTab & vbTab & " IconUrl = ""treeview\file32.gif"" ")
        Generator.WriteLine(vbTab & vbTab & "End If ")
        Generator.WriteLine(vbTab & vbTab & "tNode.ImageUrl = Settings.GetImageDirForUserControl + ""\"" + IconUrl ")
        Generator.WriteLine(vbTab & vbTab & "Dim LinkURL As String = dr(""LinkURL"").ToString ")
        Generator.WriteLine(vbTab & vbTab & "If LinkURL = """" Then ")
        Generator.WriteLine(vbTab & vbTab & " LinkURL = ""Default.aspx"" ")
        Generator.WriteLine(vbTab & vbTab & "End If ")
        Generator.WriteLine(vbTab & vbTab & "If LinkURL.ToLower.StartsWith(""http"") Then ")
        Generator.WriteLine(vbTab & vbTab & " tNode.NodeData = LinkURL ")
        Generator.WriteLine(vbTab & vbTab & "Else ")
        Generator.WriteLine(vbTab & vbTab & " tNode.NodeData = Settings.RootDirectory + LinkURL ")
        Generator.WriteLine(vbTab & vbTab & "End If ")
        Generator.WriteLine(vbTab & vbTab & "AddChildNodes(MenuId, tNode) ")
        Generator.WriteLine(vbTab & vbTab & "ParentNode.Nodes.Add(tNode)")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' Filters the shared dsMenu to rows whose ParentMenuId equals ParentID and sorts them like
        ' the query. Each child then gets the same RequiredFields test as the top level before it
        ' is built.
        Generator.WriteLine("   Private Sub AddChildNodes(ByVal ParentID As Integer, ByVal ParentNode As TreeNode) ")
        Generator.WriteLine("     Dim RequiredFields As String() ")
        Generator.WriteLine("     Dim objStateEngine As StateEngine = Settings.SessionStateEngine ")
        Generator.WriteLine("     Dim RequiredFieldsPresent As Boolean = False ")
        Generator.WriteLine("     If Not (dsMenu Is Nothing) And Not (dsMenu.Tables.Count = 0) Then ")
        Generator.WriteLine("       If Not (dsMenu.Tables(0).Rows.Count = 0) Then ")
        Generator.WriteLine("         Dim dv As DataView = New DataView ")
        Generator.WriteLine("         dv.Table = dsMenu.Tables(0) ")
        Generator.WriteLine("         dv.RowFilter = "" ParentMenuId = "" + ParentID.ToString")
        Generator.WriteLine("         dv.Sort = "" Seq, Label"" ")
        Generator.WriteLine("         If Not (dv.Count = 0) Then ")
        Generator.WriteLine("           For Each dr As DataRowView In dv ")
        Generator.WriteLine("             If Not (dr(""RequiredFields"").ToString = """") Then ")
        Generator.WriteLine("               RequiredFields = dr(""RequiredFields"").ToString.Split("","".ToCharArray) ")
        Generator.WriteLine("               RequiredFieldsPresent = True ")
        Generator.WriteLine("               For Each RequiredField As String In RequiredFields ")
        Generator.WriteLine("                 RequiredFieldsPresent = RequiredFieldsPresent AndAlso (Not (objStateEngine(dr(""ConnectionName"").ToString + ""."" + RequiredField).ToString = """")) ")
        Generator.WriteLine("               Next ")
        Generator.WriteLine("               If RequiredFieldsPresent Then ")
        Generator.WriteLine("                 AddChildNode(dr, ParentNode) ")
        Generator.WriteLine("               End If ")
        Generator.WriteLine("             Else ")
        Generator.WriteLine("               AddChildNode(dr, ParentNode) ")
        Generator.WriteLine("             End If ")
        Generator.WriteLine("           Next ")
        Generator.WriteLine("         End If ")
        Generator.WriteLine("       End If ")
        Generator.WriteLine("     End If ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' InitializeComponent runs first so the handlers are attached. Persister.LoadState runs
        ' after the base OnInit, so whatever it restores is in place when Page_Load reads SNI.
        Generator.WriteLine("   Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs) ")
        Generator.WriteLine("     InitializeComponent ")
        Generator.WriteLine("     MyBase.OnInit(e) ")
        Generator.WriteLine("     Persister.LoadState(Me) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        Generator.WriteLine("   Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) ")
        Generator.WriteLine("     Persister.SaveState(Me) ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine("")
        ' The emitted Page_Load and Page_Unload are private and have no Handles clause, so these
        ' AddHandler calls are what make them run.
        Generator.WriteLine("   Private Sub InitializeComponent() ")
        Generator.WriteLine("     AddHandler Me.Load, AddressOf Me.Page_Load ")
        Generator.WriteLine("     AddHandler Me.Unload, AddressOf Me.Page_Unload ")
        Generator.WriteLine("   End Sub ")
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace")
    End Sub

End Class
