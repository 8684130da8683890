''' <summary>
''' Emits the VB source of a code-behind page class that builds a navigation tree for help pages,
''' writing text through the SchemaGenerator passed in. A fixed header comment and Imports block
''' come first, with namespace and client names taken from generator parameters. A Page_Load body
''' follows, with one root node plus three child nodes per table in Generator.Tables. Fixed OnInit,
''' Page_Unload and InitializeComponent members finish the class. Output order is exactly write
''' order, so the emitted text is only valid VB if each Write/WriteLine pair stays balanced.
''' </summary>
Public Class Template
	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		' Padding with 20 spaces and cutting to 20 characters gives a fixed-width "By" column:
		' "jsmith" becomes "jsmith" plus 14 spaces, and a 25-character name loses its last 5
		' characters.
		Dim UserName As String = Generator.Parameters("UserName") & "                    "
		UserName = UserName.Substring(0, 20)
		Generator.WriteLine("' ===============================================================================")
		Generator.WriteLine("' Class Name:   HelpFiles")
		Generator.WriteLine("'")
		Generator.Write("' Project Name: ")
		Generator.Write(Generator.Parameters("SystemDescription"))
		Generator.WriteLine("")
		Generator.WriteLine("'")
		Generator.WriteLine("' Description:  HelpFiles code behind class")
		Generator.WriteLine("' ===============================================================================")
		Generator.WriteLine("'")
		Generator.WriteLine("' Date         Build#  By                   Modifications")
		Generator.WriteLine("' ===============================================================================")
		Generator.Write("' ")
		' The custom format uses the current culture, so the month abbreviation in the header
		' depends on the machine running the generator.
		Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
		Generator.Write("          ")
		Generator.Write(UserName)
		Generator.WriteLine(" Initial release")
		Generator.WriteLine("'")
		Generator.WriteLine("' ===============================================================================")
		Generator.WriteLine("Imports Cyralor.Framework ")
		' Each Imports line is assembled from parameters, e.g. Namespace "App" and DLNamespace
		' "Data" yield "Imports App.Data".
		Generator.Write("Imports ")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.Write(".")
		Generator.Write(Generator.Parameters("DLNamespace"))
		Generator.WriteLine("")
		Generator.Write("Imports ")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.Write(".")
		Generator.Write(Generator.Parameters("BLNamespace"))
		Generator.WriteLine("")
		Generator.Write("Imports System.Data.")
		Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
		Generator.WriteLine(" ")
		Generator.WriteLine("Imports Microsoft.Web.UI.WebControls ")
		Generator.WriteLine("Imports System.Web.UI.HtmlControls ")
		Generator.WriteLine("Imports System.Web.UI.WebControls ")
		Generator.WriteLine("Imports System.Web ")
		Generator.WriteLine("Imports System.Drawing ")
		Generator.WriteLine("Imports System.Data ")
		Generator.WriteLine("Imports System.Collections ")
		Generator.WriteLine("Imports System")
		Generator.Write("Namespace ")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & "Public Class HelpFiles")
		Generator.WriteLine(vbTab & vbTab & "Inherits System.Web.UI.Page")
		' The emitted Protected field must match a TreeView declared in the page markup, because
		' Page_Load dereferences it directly.
		Generator.WriteLine(vbTab & vbTab & "Protected tvwMenu As Microsoft.Web.UI.WebControls.TreeView")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.SelectedStyle.Add(""background-color"", Settings.NavBodyColor)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.HoverStyle.Add(""background-color"", Settings.NavBodyColor)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.DefaultStyle.Add(""background-color"", Settings.NavBodyColor)")
		' The tree is cleared before any node is added, so each load rebuilds the menu from an
		' empty tree.
		Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.Nodes.Clear()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "Dim tNode As TreeNode")
		Generator.WriteLine(vbTab & vbTab & vbTab & "Dim tNodeRoot As TreeNode")
		Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot = New TreeNode")
		Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Text = ""Home page""")
		' NodeData holds the target each node points to; the root always targets Default.html.
		Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.NodeData = ""Default.html""")
		Generator.WriteLine(vbTab & vbTab & vbTab)
		' Every table adds three children to the root in the order Search, Edit, View. With no
		' tables the root holds only the home page entry.
		For Each Table As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOTable In Generator.Tables
			' The label is the table's "Description" parameter, falling back to the table name,
			' and is passed through EscapedCS because it is emitted inside a quoted string
			' literal.
			Dim LabelText As String = Generator.EscapedCS(Generator.ParametersWithDefault(Table.ConnectionName, Table.Schema, Table.TableName, "Description", Table.TableName))
			Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = New TreeNode")
			Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
			Generator.Write(LabelText)
			Generator.WriteLine(" Search""")
			' The flag defaults to False when unset and is read again for every node. True gives
			' "UIBlock:NavCustomerList" for PascalCaseName "Customer", otherwise
			' "CustomerList.html". The Search label points at the List target.
			If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
				Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = ""UIBlock:Nav")
				Generator.Write(Table.PascalCaseName)
				Generator.WriteLine("List""")
			Else
				Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = """)
				Generator.Write(Table.PascalCaseName)
				Generator.WriteLine("List.html""")
			End If
			' Each child is attached to the root straight after its Text and NodeData lines, since
			' the next statement reuses tNode for a new node.
			Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Nodes.Add(tNode)")
			Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = new TreeNode")
			Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
			Generator.Write(LabelText)
			Generator.WriteLine(" Edit""")
			If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
				Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = ""UIBlock:Nav")
				Generator.Write(Table.PascalCaseName)
				Generator.WriteLine("Edit""")
			Else
				Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = """)
				Generator.Write(Table.PascalCaseName)
				Generator.WriteLine("Edit.html""")
			End If
			Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Nodes.Add(tNode)")
			' The View node is emitted with "New TreeNode()" while the other nodes omit the
			' parentheses; VB accepts both forms.
			Generator.WriteLine(vbTab & vbTab & vbTab & "tNode = new TreeNode()")
			Generator.Write(vbTab & vbTab & vbTab & "tNode.Text = """)
			Generator.Write(LabelText)
			Generator.WriteLine(" View""")
			If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
				Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = ""UIBlock:Nav")
				Generator.Write(Table.PascalCaseName)
				Generator.WriteLine("View""")
			Else
				Generator.Write(vbTab & vbTab & vbTab & "tNode.NodeData = """)
				Generator.Write(Table.PascalCaseName)
				Generator.WriteLine("View.html""")
			End If
			Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Nodes.Add(tNode)")
		Next
		' The root is expanded so the per-table links are visible without a click, and it is added
		' to the control only after all children are attached.
		Generator.WriteLine(vbTab & vbTab & vbTab & "tNodeRoot.Expanded = True")
		Generator.WriteLine(vbTab & vbTab & vbTab & "tvwMenu.Nodes.Add(tNodeRoot)")
		Generator.WriteLine(vbTab & vbTab & "End Sub")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "Protected Overloads Overrides Sub OnInit(ByVal e As EventArgs)")
		' InitializeComponent runs first so the Load and Unload handlers are registered before the
		' base initialization and before either event is raised.
		Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "MyBase.OnInit(e)")
		' Persister.LoadState runs after the base OnInit, and its counterpart SaveState is emitted
		' in Page_Unload below.
		Generator.WriteLine(vbTab & vbTab & vbTab & "Persister.LoadState(Me)")
		Generator.WriteLine(vbTab & vbTab & "End Sub")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "Persister.SaveState(Me)")
		Generator.WriteLine(vbTab & vbTab & "End Sub")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "Private Sub InitializeComponent()")
		' These AddHandler lines are the only place the emitted Page_Load and Page_Unload are
		' connected to page events; neither has a Handles clause.
		Generator.WriteLine(vbTab & vbTab & vbTab & "AddHandler Me.Load, AddressOf Me.Page_Load")
		Generator.WriteLine(vbTab & vbTab & vbTab & "AddHandler Me.Unload, AddressOf Me.Page_Unload")
		Generator.WriteLine(vbTab & vbTab & "End Sub")
		' The class and namespace are closed in reverse order of opening to match the Namespace
		' and Class lines written earlier.
		Generator.WriteLine(vbTab & "End Class")
		Generator.WriteLine("End Namespace")
	End Sub
End Class
