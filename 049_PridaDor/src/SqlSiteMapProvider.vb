''' <summary>
''' Emits, through the generator's WriteLine calls, the C# source of an ASP.NET site map provider
''' that reads menu rows from a database table and builds a navigation tree from them. In the
''' emitted class, Initialize stores a connection string name. BuildSiteMap queries the rows for the
''' ProjectName app setting, makes the first row the root and hangs each later row under its parent.
''' SetupSiteMapCache then stores the root in the ASP.NET cache with a SQL cache dependency.
''' BuildSiteMap and SetupSiteMapCache share the _root field and the "SiteMapCache" key, and that
''' cache entry decides whether a later build can skip the database. Lines are written strictly in
''' call order, so the order of the calls here is the layout of the generated file.
''' </summary>
Public Class Template
	''' <summary>
	''' Writes the whole C# class in one pass and returns nothing. Doubled quotes in the VB literals
	''' come out as single double quotes in the output, and the vbTab prefixes only set indentation.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		Generator.WriteLine("using System;")
		Generator.WriteLine("using System.Web;")
		Generator.WriteLine("using System.Data.SqlClient;")
		Generator.WriteLine("using System.Collections.Specialized;")
		Generator.WriteLine("using System.Configuration;")
		Generator.WriteLine("using System.Collections.Generic;")
		Generator.WriteLine("using System.Runtime.CompilerServices;")
		Generator.WriteLine("using System.Web.Caching;")
		Generator.WriteLine("")
		Generator.WriteLine("/// <summary>SqlSiteMapProvider</summary>")
		Generator.WriteLine("public class SqlSiteMapProvider : StaticSiteMapProvider")
		Generator.WriteLine("{")
		' One message serves both failures in Initialize: a null attribute collection and a
		' missing or empty connectionStringName.
		Generator.WriteLine(vbTab & "static readonly string _errmsg1 = ""Missing connectionStringName attribute"";")
		Generator.WriteLine(vbTab & "static readonly string _errmsg2 = ""Duplicate node ID"";")
		' Holds the built tree and is also the object placed in the cache. It stays null until a
		' build reads at least one row.
		Generator.WriteLine(vbTab & "SiteMapNode _root = null;")
		' Holds the name of a connection string entry, not the connection string itself. The name
		' is resolved through ConfigurationManager on every rebuild.
		Generator.WriteLine(vbTab & "string _connect;")
		Generator.WriteLine("")
		' The base Initialize runs first, and then the attribute checks. A provider configured
		' without the attribute fails at startup instead of at its first query.
		Generator.WriteLine(vbTab & "public override void Initialize (string name, NameValueCollection attributes)")
		Generator.WriteLine(vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & "base.Initialize (name, attributes);")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "if (attributes == null)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException (_errmsg1);")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "_connect = attributes[""connectionStringName""];")
		Generator.WriteLine(vbTab & vbTab & "if (String.IsNullOrEmpty (_connect))")
		Generator.WriteLine(vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException(_errmsg1);")
		Generator.WriteLine(vbTab & "}")
		Generator.WriteLine("")
		' Synchronized locks the provider instance, so concurrent requests build one at a time.
		' Without it, one thread's Clear could remove nodes while another thread is still adding
		' them.
		Generator.WriteLine(vbTab & "[MethodImpl(MethodImplOptions.Synchronized)]")
		Generator.WriteLine(vbTab & "public override SiteMapNode BuildSiteMap()")
		Generator.WriteLine(vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & "// Return immediately if this method has been called before")
		' A current HTTP request is a precondition, because the cache is reached through
		' HttpContext.Current.
		Generator.WriteLine(vbTab & vbTab & "System.Web.HttpContext _context = HttpContext.Current;")
		' The stored tree is reused only when both the cache entry and _root exist. If the
		' dependency has evicted the entry after a table change, the method rebuilds even though
		' _root is still set.
		Generator.WriteLine(vbTab & vbTab & "if (_context.Cache[""SiteMapCache""] != null)")
		Generator.WriteLine(vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & "if (_root != null)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return _root;")
		Generator.WriteLine(vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & "}")
		Generator.WriteLine("")
		' Resetting _root and clearing the registered nodes makes the rebuilt tree reflect only
		' the rows returned by this query.
		Generator.WriteLine(vbTab & vbTab & "_root = null;")
		Generator.WriteLine(vbTab & vbTab & "this.Clear();")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "// Create a dictionary for temporary node storage and lookup")
		' Maps each MenuId to its node so later rows can find their parent. The 16 is only an
		' initial capacity, and the dictionary grows as rows arrive.
		Generator.WriteLine(vbTab & vbTab & "Dictionary<int, SiteMapNode> nodes = new Dictionary<int, SiteMapNode> (16);")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "// Query the database for site map nodes")
		Generator.WriteLine(vbTab & vbTab & "using(SqlConnection connection = new SqlConnection (ConfigurationManager.ConnectionStrings[_connect].ConnectionString))")
		Generator.WriteLine(vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & "connection.Open ();")
		' Sorting by MenuId is what lets the single forward pass work: a parent must have a lower
		' MenuId than its children, or it will not be in the dictionary when a child looks it up.
		Generator.WriteLine(vbTab & vbTab & vbTab & "SqlCommand command = new SqlCommand(""SELECT MenuId, Label, Description, LinkURL, Roles, ParentMenuId FROM CatMenu WHERE ProjectName = @ProjectName ORDER BY MenuId"", connection);")
		' The project name is sent as a SQL parameter, so one table can hold the menus of several
		' projects and each provider reads only its own rows.
		Generator.WriteLine(vbTab & vbTab & vbTab & "command.Parameters.AddWithValue(""@ProjectName"", ConfigurationManager.AppSettings[""ProjectName""].ToString());")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SqlDataReader reader = command.ExecuteReader ();")
		' Column ordinals are looked up once here, and each row is then read by index.
		Generator.WriteLine(vbTab & vbTab & vbTab & "int id = reader.GetOrdinal(""MenuId"");")
		Generator.WriteLine(vbTab & vbTab & vbTab & "int url = reader.GetOrdinal (""LinkUrl"");")
		Generator.WriteLine(vbTab & vbTab & vbTab & "int title = reader.GetOrdinal (""Label"");")
		Generator.WriteLine(vbTab & vbTab & vbTab & "int desc = reader.GetOrdinal(""Description"");")
		Generator.WriteLine(vbTab & vbTab & vbTab & "int roles = reader.GetOrdinal (""Roles"");")
		Generator.WriteLine(vbTab & vbTab & vbTab & "int parent = reader.GetOrdinal(""ParentMenuId"");")
		Generator.WriteLine("")
		' With no matching rows this block is skipped, _root stays null, and the method returns
		' null. The cache entry is also not created, because SetupSiteMapCache requires a non-null
		' root.
		Generator.WriteLine(vbTab & vbTab & vbTab & "if (reader.Read())")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Create the root SiteMapNode")
		' The lowest MenuId becomes the root, and its ParentMenuId is never read. The node key is
		' the id as text. URL and description may be NULL and become null, but Label must be
		' non-null, because GetString fails on a NULL value.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "_root = new SiteMapNode(this, reader.GetInt32(id).ToString(), reader.IsDBNull(url) ? null : reader.GetString(url),")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "reader.GetString(title), reader.IsDBNull(desc) ? null : reader.GetString(desc));")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (!reader.IsDBNull(roles))")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "string rolenames = reader.GetString(roles).Trim ();")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (!String.IsNullOrEmpty(rolenames))")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
		' Each name is trimmed after the split. For example, "Admin, Editor;Guest" yields
		' "Admin", "Editor" and "Guest", and at most 512 entries are produced.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string[] rolelist = rolenames.Split(new char[] { ',', ';' }, 512);")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "for (int i = 0; i < rolelist.Length; i++) { rolelist[i] = rolelist[i].Trim(); }")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "_root.Roles = rolelist;")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "//  Add ""*"" to the roles list if no roles are specified")
		' The root gets "*" when its Roles column is NULL or blank. Every descendant that inherits
		' roles therefore ends up with a non-null list.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (_root.Roles == null)")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "_root.Roles = new string[] { ""*"" };")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Record the root node in the dictionary")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (nodes.ContainsKey (reader.GetInt32(id)))")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException(_errmsg2); // ConfigurationException pre-Beta 2")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "nodes.Add(reader.GetInt32(id), _root);")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Add the node to the site map")
		' Passing null as the parent registers this node as the provider's root node.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "AddNode(_root, null);")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Build a tree of SiteMapNodes underneath the root node")
		' Each remaining row becomes a child. Its parent is found by ParentMenuId among the rows
		' already read.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "while (reader.Read())")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
		' Node fields are filled the same way as the root's: nullable URL and description, and a
		' required Label.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "SiteMapNode node = new SiteMapNode(this, reader.GetInt32(id).ToString(), reader.IsDBNull(url) ? null : reader.GetString(url),")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "reader.GetString(title), reader.IsDBNull(desc) ? null : reader.GetString(desc));")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (!reader.IsDBNull(roles))")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string rolenames = reader.GetString(roles).Trim ();")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (!String.IsNullOrEmpty(rolenames))")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
		' Empty pieces are kept, so "Admin,,Guest" gives three entries, one of them an empty
		' string after trimming.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string[] rolelist = rolenames.Split(new char[] { ',', ';' }, 512);")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "for (int i = 0; i < rolelist.Length; i++) { rolelist[i] = rolelist[i].Trim(); }")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "node.Roles = rolelist;")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine("")
		' Example: row 1 is the root with NULL roles and so gets "*". Row 2, with parent 1 and
		' NULL roles, inherits "*". Row 3, with parent 2 and "Admin", keeps ["Admin"].
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// If the node lacks roles information, ""inherit"" that")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// information from its parent")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "try")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
		' A parent id that has not been read yet throws KeyNotFoundException. For example, a row
		' with MenuId 4 and ParentMenuId 9 fails here, because 9 sorts after 4.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SiteMapNode parentnode = nodes[reader.GetInt32(parent)];")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (node.Roles == null)")
		' The child shares the parent's array object rather than getting its own copy.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "node.Roles = parentnode.Roles;")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Record the node in the dictionary")
		' A MenuId seen twice aborts the build with the "Duplicate node ID" message.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (nodes.ContainsKey(reader.GetInt32(id)))")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "throw new ConfigurationErrorsException(_errmsg2);")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "nodes.Add(reader.GetInt32(id), node);")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Add the node to the site map")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AddNode(node, parentnode);")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		' Every failure inside the row handling is rethrown, so the whole build stops. In that
		' case no cache entry is written, and the next call starts over.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "throw ex;")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & "}")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "// Return the root SiteMapNode")
		' The cache entry is set up only after a complete build, so a cache hit always stands for
		' a finished tree.
		Generator.WriteLine(vbTab & vbTab & "SetupSiteMapCache();")
		Generator.WriteLine(vbTab & vbTab & "return _root;")
		Generator.WriteLine(vbTab & "}")
		Generator.WriteLine("")
		' The root node is obtained by running BuildSiteMap, which either reuses the cached tree
		' or rebuilds it, and then reading _root.
		Generator.WriteLine(vbTab & "protected override SiteMapNode GetRootNodeCore()")
		Generator.WriteLine(vbTab & "{" & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & "BuildSiteMap();" & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & "return _root;")
		Generator.WriteLine(vbTab & "}")
		Generator.WriteLine("")
		' Creates the "SiteMapCache" entry that BuildSiteMap checks, tied to changes in the
		' CatMenu table.
		Generator.WriteLine(vbTab & "private void SetupSiteMapCache()")
		Generator.WriteLine(vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & "SqlCacheDependency SqlDep = null;")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & "// Check the Cache for the SqlSource key. If it isn't there, create it with a dependency")
		Generator.WriteLine(vbTab & vbTab & "// on a SQL Server table using the SqlCacheDependency class.")
		Generator.WriteLine(vbTab & vbTab & "System.Web.HttpContext _context = HttpContext.Current;")
		' When the entry already exists, nothing is done, and the existing dependency stays in
		' place.
		Generator.WriteLine(vbTab & vbTab & "if (_context.Cache[""SiteMapCache""] == null)")
		Generator.WriteLine(vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & "// Because of possible exceptions thrown when this code runs, use Try...Catch...Finally syntax.")
		Generator.WriteLine(vbTab & vbTab & vbTab & "try")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Instantiate SqlDep using the SqlCacheDependency constructor.")
		' The first argument names a database entry in the SQL cache dependency configuration, and
		' the second names the watched table. The constructor throws when notifications are not
		' enabled for them.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SqlDep = new SqlCacheDependency(""Northwind"", ""CatMenu"");")
		Generator.WriteLine("")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Handle the DatabaseNotEnabledForNotificationException with")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// a call to the SqlCacheDependencyAdmin.EnableNotifications method.")
		Generator.WriteLine(vbTab & vbTab & vbTab & "}")
		' This branch enables notifications for the database, but SqlDep stays null for this call.
		' The entry is therefore inserted on a later rebuild, when the constructor succeeds.
		Generator.WriteLine(vbTab & vbTab & vbTab & "catch (DatabaseNotEnabledForNotificationException)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "SqlCacheDependencyAdmin.EnableNotifications(""Northwind"");")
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
		' This branch works the same way for the table: after it is enabled, SqlDep is still null,
		' and the insert waits for a later build.
		Generator.WriteLine(vbTab & vbTab & vbTab & "catch (TableNotEnabledForNotificationException)")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "SqlCacheDependencyAdmin.EnableTableForNotifications(""Northwind"", ""CatMenu"");")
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
		Generator.WriteLine(vbTab & vbTab & vbTab & "finally")
		Generator.WriteLine(vbTab & vbTab & vbTab & "{")
		' Runs even after a handled exception. The insert happens only when the dependency was
		' actually created and a tree exists.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (SqlDep != null && _root != null)")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
		' Insert replaces any entry under the same key. When the table changes, the dependency
		' removes the entry, and BuildSiteMap's check then forces a rebuild.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "_context.Cache.Insert(""SiteMapCache"", _root, SqlDep);")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & vbTab & "}")
		Generator.WriteLine(vbTab & "}")
		' The generated class ends here, followed by a blank line.
		Generator.WriteLine("}")
		Generator.WriteLine("")
	End Sub
End Class
