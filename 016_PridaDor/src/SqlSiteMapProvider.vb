' Emits, through the generator's WriteLine and Write calls, the C# source of an ASP.NET site map
' provider that builds a navigation tree from rows of a CatMenu table. GenerateCode runs top to
' bottom once and writes the using directives, fields and each provider method as fixed text. Only
' two values come from the generator: the database name of the first connection item and the
' FrameworkException flag. At run time the emitted BuildSiteMap calls one LoadMenuItems overload
' for the root and a recursive one for its descendants. It then caches the root behind a SQL cache
' dependency on CatMenu, so a table change forces a rebuild on the next call.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Holds the single generation entry point and keeps no state between calls, so each GenerateCode
''' call writes a complete, independent provider class.
''' </summary>
Public Class Template

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the whole provider in one pass and in output order, so moving a WriteLine moves the
    ''' emitted C# text with it; Write is used where databaseName has to be spliced into the middle
    ''' of an emitted line.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Stays Nothing when the generator has no connection items, and is then passed unchanged
        ' to the three Write calls that place it inside string literals of the emitted cache code.
        Dim databaseName As String = Nothing
        ' When true, the emitted SetupSiteMapCache gets extra catch clauses that try to enable SQL
        ' notifications for the database and the CatMenu table; when false, which is the default
        ' if the parameter is absent, only a bare catch follows the try.
        Dim frameworkException As Boolean = Generator.ParametersBooleanWithDefault("FrameworkException", False)
        If Generator.ConnectionItems.Count > 0 Then
            ' Only the first connection item is read; any further items have no effect on the
            ' output.
            Dim connection As ConnectionItem = Generator.ConnectionItems(0)
            databaseName = connection.DatabaseName
        End If
        ' The emitted code needs System.Web for StaticSiteMapProvider, HttpContext and
        ' SqlCacheDependency, and the Enterprise Library Data namespaces for DatabaseFactory and
        ' Database.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.Data;")
        Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.Data.Sql;")
        Generator.WriteLine("using System.Data.Common;")
        Generator.WriteLine("using System.Collections.Specialized;")
        Generator.WriteLine("using System.Configuration;")
        Generator.WriteLine("using System.Collections.Generic;")
        Generator.WriteLine("using System.Runtime.CompilerServices;")
        Generator.WriteLine("using System.Web.Caching;")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("")
        Generator.WriteLine("/// <summary>SqlSiteMapProvider</summary>")
        ' Deriving from StaticSiteMapProvider supplies AddNode, Clear and the in-memory node store
        ' that the emitted BuildSiteMap fills.
        Generator.WriteLine("public class SqlSiteMapProvider : StaticSiteMapProvider")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "private static readonly string _errmsg1 = ""Missing connectionStringName attribute"";")
        Generator.WriteLine(vbTab & "private static readonly string _errmsg2 = ""Duplicate node ID"";")
        ' dsMenu is filled once per build by the parameterless LoadMenuItems and afterwards only
        ' read by the recursive overload, so the whole tree is built from one query result.
        Generator.WriteLine(vbTab & "private DataSet dsMenu;")
        ' _root outlives a single build and is returned directly by BuildSiteMap while the cache
        ' entry is present.
        Generator.WriteLine(vbTab & "private SiteMapNode _root = null;")
        Generator.WriteLine(vbTab & "private string _connect;")
        ' Maps each MenuId to its SiteMapNode so a child row can find its parent node, attach to
        ' it and take over its roles.
        Generator.WriteLine(vbTab & "private Dictionary<int, SiteMapNode> nodes;")
        ' Both settings are read when the provider instance is constructed, and ToString is called
        ' on the looked-up value, so the ProjectName and ConnectionName keys must exist in
        ' appSettings. Their values are spliced into the emitted queries.
        Generator.WriteLine(vbTab & "private string ProjectName = ConfigurationManager.AppSettings[""ProjectName""].ToString();")
        Generator.WriteLine(vbTab & "private string ConnectionName = ConfigurationManager.AppSettings[""ConnectionName""].ToString();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Initializes the <see cref=""T:System.Web.SiteMapProvider""></see> implementation, including any resources that are needed to load site map data from persistent storage.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "/// <param name=""name"">The <see cref=""P:System.Configuration.Provider.ProviderBase.Name""></see> of the provider to initialize.</param>")
        Generator.WriteLine(vbTab & "/// <param name=""attributes"">A <see cref=""T:System.Collections.Specialized.NameValueCollection""></see> that can contain additional attributes to help initialize the provider. These attributes are read from the site map provider configuration in the Web.config file.</param>")
        ' Requires a non-empty connectionStringName attribute in the provider's configuration and
        ' stores it in _connect; a null attribute collection and a missing or empty name both
        ' raise the same configuration error.
        Generator.WriteLine(vbTab & "public override void Initialize (string name, NameValueCollection attributes)")
        Generator.WriteLine(vbTab & "{")
        ' base.Initialize runs first so the provider name and standard attributes are applied
        ' before the custom check.
        Generator.WriteLine(vbTab & vbTab & "base.Initialize (name, attributes);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "if (attributes == null)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException (_errmsg1);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "_connect = attributes[""connectionStringName""];")
        Generator.WriteLine(vbTab & vbTab & "if (String.IsNullOrEmpty (_connect))")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException(_errmsg1);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// When overridden in a derived class, loads the site map information from persistent storage and builds it in memory.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "/// <returns>")
        Generator.WriteLine(vbTab & "/// The root <see cref=""T:System.Web.SiteMapNode""></see> of the site map navigation structure.")
        Generator.WriteLine(vbTab & "/// </returns>")
        ' Synchronized locks the instance for the whole method, so concurrent requests cannot
        ' interleave Clear, AddNode and the cache setup of two builds.
        Generator.WriteLine(vbTab & "[MethodImpl(MethodImplOptions.Synchronized)]")
        Generator.WriteLine(vbTab & "public override SiteMapNode BuildSiteMap()")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "// Return immediately if this method has been called before")
        ' Needs a current HTTP context; this check and the insert in SetupSiteMapCache share the
        ' cache key SiteMapCache. The early return needs both the entry and a built root, so once
        ' a CatMenu change evicts the entry, the next call falls through and rebuilds.
        Generator.WriteLine(vbTab & vbTab & "System.Web.HttpContext _context = HttpContext.Current;")
        Generator.WriteLine(vbTab & vbTab & "if (_context.Cache[""SiteMapCache""] != null)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (_root != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return _root;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Resetting _root and clearing the provider before reloading drops every node of the
        ' earlier build, so AddNode does not find the same keys already registered.
        Generator.WriteLine(vbTab & vbTab & "_root = null;")
        Generator.WriteLine(vbTab & vbTab & "this.Clear();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "// Create a dictionary for temporary node storage and lookup")
        Generator.WriteLine(vbTab & vbTab & "//Dictionary<int, SiteMapNode> nodes = new Dictionary<int, SiteMapNode> (16);")
        ' A fresh dictionary per build means parent lookups and role inheritance see only nodes of
        ' this load; 16 is only the starting capacity.
        Generator.WriteLine(vbTab & vbTab & "nodes = new Dictionary<int, SiteMapNode>(16);")
        Generator.WriteLine("")
        ' LoadMenuItems sets _root only when the data has a parentless row; with none, _root stays
        ' null, nothing is cached and BuildSiteMap returns null.
        Generator.WriteLine(vbTab & vbTab & "LoadMenuItems();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "// Return the root SiteMapNode")
        ' The cache is set up after loading because its finally block inserts _root only when
        ' _root is non-null.
        Generator.WriteLine(vbTab & vbTab & "SetupSiteMapCache();")
        Generator.WriteLine(vbTab & vbTab & "return _root;")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Retrieves a Boolean value indicating whether the specified <see cref=""T:System.Web.SiteMapNode""></see> object can be viewed by the user in the specified context.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "/// <param name=""context"">The <see cref=""T:System.Web.HttpContext""></see> that contains user information.</param>")
        Generator.WriteLine(vbTab & "/// <param name=""node"">The <see cref=""T:System.Web.SiteMapNode""></see> that is requested by the user.</param>")
        Generator.WriteLine(vbTab & "/// <returns>")
        Generator.WriteLine(vbTab & "/// true if security trimming is enabled and node can be viewed by the user or security trimming is not enabled; otherwise, false.")
        Generator.WriteLine(vbTab & "/// </returns>")
        Generator.WriteLine(vbTab & "/// <exception cref=""T:System.ArgumentNullException"">context is null.- or -node is null.</exception>")
        ' Replaces the base check: access is granted as soon as a listed role is "*" or the user
        ' is in that role, and a node with null or empty Roles is denied. For example Roles
        ' {"Admin","Users"} admits a user who is only in Users. context.User is dereferenced for
        ' every role met before a "*". The root defaults to "*" and children without roles take
        ' their parent's list, so nodes added by this provider normally carry roles.
        Generator.WriteLine(vbTab & "public override bool IsAccessibleToUser(HttpContext context, SiteMapNode node)")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "//return base.IsAccessibleToUser(context, node);")
        Generator.WriteLine(vbTab & vbTab & "if (node.Roles != null && node.Roles.Count != 0)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "foreach (string RoleName in node.Roles)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (RoleName == ""*"")")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (context.User.IsInRole(RoleName))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "return false;")
        Generator.WriteLine(vbTab & "} ")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Loads the menu items.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' Runs one query for all displayed rows of type Menu for this project and connection,
        ' ordered by Seq, and keeps the result in dsMenu for the recursive overload; the database
        ' is opened through the fixed configuration name SQLClientConnectionString.
        Generator.WriteLine(vbTab & "private void LoadMenuItems()")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "string MenuSQLString = ""SELECT * FROM CatMenu WHERE Display=1 AND Type='Menu' AND ProjectName='"" + ProjectName + ""' AND ConnectionName = '"" + ConnectionName + ""' ORDER BY Seq"";")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "Database db = DatabaseFactory.CreateDatabase(""SQLClientConnectionString"");")
        Generator.WriteLine(vbTab & vbTab & "dsMenu = db.ExecuteDataSet(CommandType.Text, MenuSQLString);")
        Generator.WriteLine(vbTab & vbTab & "if (dsMenu != null & dsMenu.Tables.Count != 0)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// filter dataset")
        Generator.WriteLine(vbTab & vbTab & vbTab & "DataView dv = new DataView();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dv.Table = dsMenu.Tables[0];")
        ' Only the first parentless row in Seq order becomes the root; any other row with a null
        ' ParentMenuId, and everything beneath it, stays out of the tree because the recursion
        ' starts from this root alone.
        Generator.WriteLine(vbTab & vbTab & vbTab & "dv.RowFilter = "" ParentMenuId IS NULL"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dv.Sort = "" Seq"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (dv.Count != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "DataRowView dr = dv[0];")
        ' MenuId must parse as an int; the same number becomes the node key and the dictionary
        ' key.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "int id = int.Parse(dr.Row[""MenuId""].ToString());")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string url = dr.Row[""LinkUrl""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string title = dr.Row[""Label""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string desc = dr.Row[""Description""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string roles = dr.Row[""Roles""].ToString();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Create the root SiteMapNode")
        ' The root URL is used as stored, without the SNI parameter that descendant URLs receive.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "_root = new SiteMapNode(this, id.ToString(), url, title, desc);")
        Generator.WriteLine("")
        ' A null Roles column converts to an empty string and, like a value of only spaces, leaves
        ' Roles unset so the default below applies.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (!String.IsNullOrEmpty(roles))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string rolenames = roles.Trim();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (!String.IsNullOrEmpty(rolenames))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        ' Each name is trimmed after the split, so "Admin; Users" gives "Admin" and "Users",
        ' and IsInRole compares that text. The
        ' count caps the list at 512 entries, and the last entry holds the remainder.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string[] rolelist = rolenames.Split(new char[] { ',', ';' }, 512);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "for (int i = 0; i < rolelist.Length; i++) { rolelist[i] = rolelist[i].Trim(); }")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "_root.Roles = rolelist;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "//  Add ""*"" to the roles list if no roles are specified")
        ' A root without roles gets "*", which IsAccessibleToUser treats as open to everyone and
        ' which children without roles then take over.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (_root.Roles == null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "_root.Roles = new string[] { ""*"" };")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Record the root node in the dictionary")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (!nodes.ContainsKey(id))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "nodes.Add(id, _root);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Add the node to the site map")
        ' The root is added with no parent node; GetRootNodeCore later returns this same _root
        ' object.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "AddNode(_root, null);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Build a tree of SiteMapNodes underneath the root node")
        ' Starts the recursion with the root's MenuId as the parent filter and "0" as the position
        ' prefix, so the root's children get positions 0.0, 0.1 and so on.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "LoadMenuItems(_root, id.ToString(), ""0"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Loads the menu items.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "/// <param name=""n"">The n.</param>")
        Generator.WriteLine(vbTab & "/// <param name=""ParentID"">The parent ID.</param>")
        Generator.WriteLine(vbTab & "/// <param name=""ParentNodeID"">The parent node ID.</param>")
        ' Adds every row whose ParentMenuId equals ParentID, in Seq order, and recurses into each
        ' child that HasChildren reports. ParentNodeID carries the dotted position path built so
        ' far, one segment per level.
        Generator.WriteLine(vbTab & "private void LoadMenuItems(SiteMapNode n, string ParentID, string ParentNodeID)")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "if (dsMenu != null & dsMenu.Tables.Count != 0)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// filter dataset")
        Generator.WriteLine(vbTab & vbTab & vbTab & "DataView dv = new DataView();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dv.Table = dsMenu.Tables[0];")
        ' ParentID is concatenated into the RowFilter expression as a numeric literal, so it must
        ' be the text of an int; both callers pass id.ToString().
        Generator.WriteLine(vbTab & vbTab & vbTab & "dv.RowFilter = "" ParentMenuId = "" + ParentID;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dv.Sort = "" Seq"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (dv.Count != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Counts the siblings under this parent from zero in Seq order; the count is local to this
        ' call, so each parent restarts at zero.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "int NodeNumber = 0;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "foreach (DataRowView dr in dv)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "int id = int.Parse(dr.Row[""MenuId""].ToString());")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string url = dr.Row[""LinkUrl""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string title = dr.Row[""Label""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string desc = dr.Row[""Description""].ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string roles = dr.Row[""Roles""].ToString();")
        ' These rows matched a numeric ParentMenuId filter, so the value is never null here and
        ' the parse sees digits.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "int parentMenuId = int.Parse(dr.Row[""ParentMenuId""].ToString());")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// Append the node ID to the URL")
        ' For example, under the root ParentNodeID is "0", so the second child gets NodeString
        ' "0.1" and ShortNodeString "1"; that child's third child gets "0.1.2" and "1.2". The full
        ' NodeString is passed down, so every deeper level keeps the leading "0." to strip.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string NodeString = ParentNodeID + ""."" + NodeNumber.ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "NodeNumber++;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string ShortNodeString = NodeString;")
        ' The length test guards Substring(2); since ParentNodeID is at least "0", NodeString is
        ' at least three characters here, as in "0.0".
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (NodeString.Length > 2 && NodeString.IndexOf(""0."") == 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ShortNodeString = NodeString.Substring(2);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        ' The position goes into query parameter SNI with & or ? depending on whether the URL
        ' already has a query, so "Orders.aspx" becomes "Orders.aspx?SNI=1" and "Orders.aspx?id=5"
        ' becomes "Orders.aspx?id=5&SNI=1". Distinct positions also keep URLs distinct when two
        ' rows link to the same page, which StaticSiteMapProvider would reject as duplicate URLs.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (url.IndexOf(""?"") != -1)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "url += ""&SNI="" + ShortNodeString;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "url += ""?SNI="" + ShortNodeString;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "SiteMapNode node = new SiteMapNode(this, id.ToString(), url, title, desc);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (!String.IsNullOrEmpty(roles))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string rolenames = roles.Trim ();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (!String.IsNullOrEmpty(rolenames))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string[] rolelist = rolenames.Split(new char[] { ',', ';' }, 512);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "for (int i = 0; i < rolelist.Length; i++) { rolelist[i] = rolelist[i].Trim(); }")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "node.Roles = rolelist;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// If the node lacks roles information, ""inherit"" that")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// information from its parent")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// check to see that node's parent node is in sitemap")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// will not be the case if it has been made invisible")
        ' A child whose parent id is not recorded is skipped, and its own children fail this same
        ' test later because it was never recorded either, so the whole branch drops out.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (nodes.ContainsKey(parentMenuId))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SiteMapNode parentnode = nodes[parentMenuId];")
        ' A child with its own roles keeps them, whether they are narrower or wider than the
        ' parent's; only a child without roles takes the parent's Roles value.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (node.Roles == null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "node.Roles = parentnode.Roles;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Record the node in the dictionary")
        ' The guard keeps the first node recorded for a MenuId if the same id were met again.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (!nodes.ContainsKey(id))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "nodes.Add(id, node);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Add the node to the site map")
        ' parentnode comes from the dictionary, so the child is attached to the node object built
        ' earlier in this same load.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AddNode(node, parentnode);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "throw ex;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        ' HasChildren runs a separate database query per node instead of reading dsMenu, and it
        ' filters only on ParentMenuId and ProjectName, so it can return true for rows the main
        ' query excluded; the recursive call then matches nothing in dsMenu and adds nothing.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (HasChildren(id.ToString()))")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "LoadMenuItems(node, id.ToString(), NodeString);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Determines whether the specified parent ID has children.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "/// <param name=""ParentID"">The parent ID.</param>")
        Generator.WriteLine(vbTab & "/// <returns>")
        Generator.WriteLine(vbTab & "/// " & vbTab & "<c>true</c> if the specified parent ID has children; otherwise, <c>false</c>.")
        Generator.WriteLine(vbTab & "/// </returns>")
        ' Counts CatMenu rows of this project that name ParentID as their parent; any failure,
        ' including the database call or the int cast of the scalar, is rethrown as a
        ' ConfigurationErrorsException carrying only the original message.
        Generator.WriteLine(vbTab & "private bool HasChildren(string ParentID)")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "string SQLString = ""SELECT count(*) FROM CatMenu WHERE (ParentMenuId = "" + ParentID + "" AND ProjectName='"" + ProjectName + ""')"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "Database db = DatabaseFactory.CreateDatabase(""SQLClientConnectionString"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & "int CountRecords = (int)db.ExecuteScalar(CommandType.Text, SQLString);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "return (CountRecords > 0);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException(ex.Message.ToString());")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// When overidden in a derived class, retrieves the root node of all the nodes that are currently managed by the current provider.")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "/// <returns>")
        Generator.WriteLine(vbTab & "/// A <see cref=""T:System.Web.SiteMapNode""></see> that represents the root node of the set of nodes that the current provider manages.")
        Generator.WriteLine(vbTab & "/// </returns>")
        ' Delegates to BuildSiteMap, which returns the existing _root while the cache entry lives,
        ' so repeated root requests do not query the database again.
        Generator.WriteLine(vbTab & "protected override SiteMapNode GetRootNodeCore()")
        Generator.WriteLine(vbTab & "{" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "BuildSiteMap();" & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "return _root;")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Setups the site map cache.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' Acts only when no SiteMapCache entry exists: it builds a SqlCacheDependency on the
        ' CatMenu table and, in the finally block, stores _root under that key so the entry is
        ' evicted when the table changes.
        Generator.WriteLine(vbTab & "private void SetupSiteMapCache()")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "SqlCacheDependency SqlDep = null;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "// Check the Cache for the SqlSource key. If it isn't there, create it with a dependency")
        Generator.WriteLine(vbTab & vbTab & "// on a SQL Server table using the SqlCacheDependency class.")
        Generator.WriteLine(vbTab & vbTab & "System.Web.HttpContext _context = HttpContext.Current;")
        Generator.WriteLine(vbTab & vbTab & "if (_context.Cache[""SiteMapCache""] == null)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// Because of possible exceptions thrown when this code runs, use Try...Catch...Finally syntax.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Instantiate SqlDep using the SqlCacheDependency constructor.")
        ' databaseName lands between the quotes of the emitted literal; SqlCacheDependency takes
        ' the name of a database entry from the sqlCacheDependency configuration, so the
        ' connection item's DatabaseName has to match such an entry.
        Generator.Write(vbTab & vbTab & vbTab & vbTab & "SqlDep = new SqlCacheDependency(""")
        Generator.Write(databaseName)
        Generator.WriteLine(""", ""CatMenu"");")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Handle the DatabaseNotEnabledForNotificationException with")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// a call to the SqlCacheDependencyAdmin.EnableNotifications method.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        ' The emitted handlers enable notifications on the database or on CatMenu when the
        ' dependency constructor reports them off. SqlDep stays null on those paths, so nothing is
        ' cached on that call and the next BuildSiteMap rebuilds and tries the dependency again;
        ' failures of the enable calls propagate out of BuildSiteMap.
        If frameworkException Then
            Generator.WriteLine(vbTab & vbTab & vbTab & "catch (DatabaseNotEnabledForNotificationException)")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "SqlCacheDependencyAdmin.EnableNotifications(""")
            Generator.Write(databaseName)
            Generator.WriteLine(""");")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// If the database does not have permissions set for creating tables,")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// the UnauthorizedAccessException is thrown. ")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw ex;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & "// Handle the TableNotEnabledForNotificationException with")
            Generator.WriteLine(vbTab & vbTab & vbTab & "// a call to the SqlCacheDependencyAdmin.EnableTableForNotifications method.")
            Generator.WriteLine(vbTab & vbTab & vbTab & "catch (TableNotEnabledForNotificationException)")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "SqlCacheDependencyAdmin.EnableTableForNotifications(""")
            Generator.Write(databaseName)
            Generator.WriteLine(""", ""CatMenu"");")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "catch (Exception exc)")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw exc;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// If all the other code is successful, add SiteMapCache to the Cache")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// with a dependency on SqlDep. If the CatMenu table changes,")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// SiteMapCache will be removed from the Cache. ")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        End If
        ' The bare catch is written after the optional typed handlers because C# requires a
        ' general catch clause to come last; it absorbs any other exception from the dependency
        ' constructor, leaving SqlDep null.
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "finally")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Both values are needed to cache: without a dependency nothing is stored, so every
        ' BuildSiteMap call rebuilds until a dependency can be created.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (SqlDep != null && _root != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "_context.Cache.Insert(""SiteMapCache"", _root, SqlDep);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
