' Produces the C# source text of a helper class named TreeSupport by writing it line by line
' through the SchemaGenerator passed to GenerateCode. Three generator parameters fill in parts of
' the output: UserName goes into the header's history row, SystemDescription becomes the project
' name, and NameSpace wraps the class. The emitted class offers static routines that check tree
' nodes whose values appear in a list, collect the values of checked nodes, and expand the
' ancestors of matched nodes.
Option Strict On

Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Generator

Public Class Template

#Region "Sub New()"
   Public Sub New()
      MyBase.New()
   End Sub

#End Region

#Region "GenerateCode(byref Generator As SchemaGenerator)"
   Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
      ' The name is padded with twenty spaces and then cut to its first twenty characters, so the
      ' history column always has a fixed width. For example, "ann" becomes "ann" followed by 17
      ' spaces, and a 25-character name loses its last five characters.
      Dim UserName As String = Generator.Parameters("UserName") & "                    "
      UserName = UserName.Substring(0, 20)

      ' The output follows the exact order of these calls, so moving a call moves that text in the
      ' generated file.
      With Generator
         .WriteLine("// ===============================================================================")
         .WriteLine("// Class Name:   TreeSupport")
         .WriteLine("//")
         .Write("// Project Name: ")
         .Write(Generator.Parameters("SystemDescription"))
         ' An empty WriteLine ends the line that the two Write calls above it started.
         .WriteLine("")
         .WriteLine("//")
         .WriteLine("// Description:  TreeSupport Helper class")
         .WriteLine("// ===============================================================================")
         .WriteLine("//")
         .WriteLine("// Date         Build#  By                   Modifications")
         .WriteLine("// ===============================================================================")
         ' The date is taken when the code is generated, not when it runs. Because the user name
         ' has a fixed width, " Initial release" starts in the same column in every generated
         ' header.
         .Write("// ") : .Write(System.DateTime.Today.ToString("dd-MMM-yyyy")) : .Write("          ") : .Write(UserName) : .WriteLine(" Initial release")
         .WriteLine("//")
         .WriteLine("// ===============================================================================")
         .WriteLine("using System;")
         .WriteLine("using System.Collections;")
         .WriteLine("using System.Web.UI.WebControls;")
         .WriteLine("")

         .Write("namespace ") : .Write(Generator.Parameters("NameSpace")) : .WriteLine("")
         .WriteLine("{")
         .WriteLine("	/// <summary>")
         .WriteLine("	/// Summary description for TreeSupport.")
         .WriteLine("	/// </summary>")
         .WriteLine("	public class TreeSupport")
         .WriteLine("	{")
         .WriteLine("		public TreeSupport()")
         .WriteLine("		{")
         .WriteLine("			//")
         .WriteLine("			// TODO: Add constructor logic here")
         .WriteLine("			//")
         .WriteLine("")
         .WriteLine("		}")
         .WriteLine("		#region TreeView functions")
         ' The emitted overload compares each node's Value with every string in the list. On a
         ' match it checks the node and expands all of that node's ancestors. It then recurses
         ' into every node's children, matched or not.
         .WriteLine("		public static void TreeViewSetNodesChecked(TreeNodeCollection nodes, ArrayList ary)")
         .WriteLine("		{")
         .WriteLine("			foreach(TreeNode n in nodes)")
         .WriteLine("			{")
         .WriteLine("				foreach(string s in ary)")
         .WriteLine("				{")
         .WriteLine("					if(s == n.Value)")
         .WriteLine("					{")
         .WriteLine("						n.Checked = true;")
         .WriteLine("						ExpandParents(n);")
         .WriteLine("					}")
         .WriteLine("				}")
         .WriteLine("				TreeViewSetNodesChecked(n.ChildNodes, ary);")
         .WriteLine("			}")
         .WriteLine("		}")
         .WriteLine("")
         ' This emitted overload starts from a single node and only examines its descendants,
         ' never the node itself. Unlike the collection overload, it does not expand parents.
         .WriteLine("		public static void TreeViewSetNodesChecked(TreeNode node, ArrayList ary)")
         .WriteLine("		{")
         .WriteLine("			foreach(TreeNode n in node.ChildNodes)")
         .WriteLine("			{")
         .WriteLine("				foreach(string s in ary)")
         .WriteLine("				{")
         .WriteLine("					if(s == n.Value) ")
         .WriteLine("					{")
         .WriteLine("						n.Checked = true;")
         .WriteLine("					}				")
         .WriteLine("				}")
         .WriteLine("				TreeViewSetNodesChecked(n, ary);")
         .WriteLine("			}")
         .WriteLine("		}")
         .WriteLine("")
         ' The emitted routine adds a checked node's Value only if the list does not already hold
         ' it. Two checked nodes that share a value therefore add it once.
         .WriteLine("		public static void FindSelectedNodes(TreeNodeCollection nodes, ArrayList ary)")
         .WriteLine("		{")
         .WriteLine("			foreach(TreeNode n in nodes)")
         .WriteLine("			{")
         .WriteLine("				if(n.Checked)")
         .WriteLine("				{")
         .WriteLine("					bool bln = false;")
         .WriteLine("					foreach(string s in ary) if(s == n.Value) bln = true;")
         .WriteLine("					if(!bln)")
         .WriteLine("					{")
         .WriteLine("						ary.Add(n.Value);")
         .WriteLine("					}")
         .WriteLine("				}")
         .WriteLine("				if(n.ChildNodes != null && n.ChildNodes.Count > 0)")
         .WriteLine("				{")
         .WriteLine("					FindSelectedNodes(n.ChildNodes, ary);")
         .WriteLine("				}")
         .WriteLine("			}")
         .WriteLine("		}")
         .WriteLine("")
         ' The emitted routine climbs through Parent, expanding each ancestor, and stops at a node
         ' whose Parent is null.
         .WriteLine("		private static void ExpandParents(TreeNode n)")
         .WriteLine("		{")
         .WriteLine("			try")
         .WriteLine("			{")
         .WriteLine("				if(n.Parent != null)")
         .WriteLine("				{")
         .WriteLine("					TreeNode nParent = (TreeNode)n.Parent;")
         .WriteLine("					nParent.Expanded = true;")
         .WriteLine("					ExpandParents(nParent);")
         .WriteLine("				}")
         .WriteLine("			}")
         .WriteLine("			catch{}")
         .WriteLine("		}")
         .WriteLine("		#endregion")
         .WriteLine("	}")
         .WriteLine("}")
      End With
   End Sub
#End Region

End Class
