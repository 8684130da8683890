''' <summary>
''' Produces the text of an ASP.NET master page by appending one fragment after another through the
''' Generator's Write and WriteLine calls, so the order of the calls is exactly the order of the
''' markup in the output. Three parameters, PageLanguage, PageSuffix and Namespace, are filled in
''' when the page is generated. Every &lt;%= Settings... %&gt; expression is copied out as literal
''' text and is evaluated by ASP.NET only when the generated page runs. The single branch, driven by
''' the FrameworkSecurity flag, decides whether a login display is emitted. The emitted page wires
''' one site map data source to a horizontal menu and a tree, adds a breadcrumb, alternate
''' stylesheets with switcher links, and the PageContent placeholder that content pages fill.
''' </summary>
Public Class Template
	
#Region "CAT-Change"
	''' <summary>
	''' Generates the markup of the master page for the web site.
	''' </summary>
	''' <param name="Generator">The Generator object which acts as a kind
	''' of template processor.  It has the code to generate the output file
	''' in it and the parameters.</param>
	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

		' The flag is read once, before any output is written, and False is the default handed to
		' the call. The page therefore carries no login block unless the parameter turns it on.
		' Nothing else in the method depends on a parameter for its structure.
		Dim boolUseLoginDisplay As Boolean = Generator.ParametersBooleanWithDefault("FrameworkSecurity", False)
		' The Master directive is assembled from three parameters, with Write keeping them on one
		' output line until WriteLine ends it. For example, PageLanguage "VB", PageSuffix "vb" and
		' Namespace "MyApp" give <%@ Master Language="VB" AutoEventWireup="true"
		' CodeFile="MasterPage.master.vb" Inherits="MyApp.MasterPage" %>. Doubled quotes in the VB
		' literals become single quotes in the output.
		Generator.Write("<%@ Master Language=""")
		Generator.Write(Generator.Parameters("PageLanguage"))
		' The code-behind file name is "MasterPage.master." followed by PageSuffix. The suffix
		' must therefore match the extension of the code-behind file that the page compiles
		' against, or ASP.NET cannot find it.
		Generator.Write(""" AutoEventWireup=""true"" CodeFile=""MasterPage.master.")
		Generator.Write(Generator.Parameters("PageSuffix"))
		' Inherits is the Namespace parameter with ".MasterPage" appended. The code-behind class
		' must carry exactly that full name, because the markup refers to its handlers
		' (LoginStatus1_LoggedOut, TreeView1_PreRender) and controls.
		Generator.Write(""" Inherits=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(".MasterPage"" %>")
		' Importing the same namespace lets the inline expressions below refer to Settings without
		' a prefix, provided Settings lives in that namespace.
		Generator.Write("<%@ Import Namespace=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(""" %>")
		' This registration defines the ajaxToolkit tag prefix used by the ToolkitScriptManager in
		' the form. If it is removed or the prefix is renamed, the emitted page fails to parse.
		Generator.WriteLine("<%@ Register Assembly=""AjaxControlToolkit"" Namespace=""AjaxControlToolkit"" TagPrefix=""ajaxToolkit"" %>")
		Generator.WriteLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">")
		Generator.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"" >")
		Generator.WriteLine("<head runat=""server"">")
		' The generator does not evaluate this expression. It is written verbatim, and at run time
		' ASP.NET encodes the configured title before it goes into the title element.
		Generator.WriteLine("    <title><%=Server.HtmlEncode(Settings.HeaderTitle)%></title>")
		' Default.css is the persistent sheet. The three alternate sheets are titled full, medium
		' and narrow, and those titles are the exact strings the header links pass to
		' setActiveStyleSheet, so a rename must change both places. The ~ in these href values is
		' resolved because the head runs at the server.
		Generator.WriteLine(" " & vbTab & vbTab & "<link href=""~/_css/Default.css"" type=""text/css"" rel=""stylesheet"" />")
		Generator.WriteLine(vbTab & vbTab & "<link rel=""alternate stylesheet"" type=""text/css"" href=""~/_css/full.css"" title=""full"" />")
		Generator.WriteLine(vbTab & vbTab & "<link rel=""alternate stylesheet"" type=""text/css"" href=""~/_css/medium.css"" title=""medium"" />")
		Generator.WriteLine(vbTab & vbTab & "<link rel=""alternate stylesheet"" type=""text/css"" href=""~/_css/narrow.css"" title=""narrow"" />")
		Generator.WriteLine(vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<!--")
		' The selected-row colour is placed into a global script variable when the page runs. It
		' is declared before the external scripts are included, so it is already defined when they
		' execute.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "var rowSelectedColor = ""<%=Settings.SelectedRowColor %>"";")
		Generator.WriteLine(vbTab & vbTab & vbTab & "//-->")
		Generator.WriteLine(vbTab & vbTab & "</script>")
		' Script src attributes are not rewritten from ~ the way link hrefs in a server head are,
		' so the root directory is put in front of the path explicitly. For example, a
		' RootDirectory of "/app/" yields "/app/_js/common.js".
		Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"" src=""<%=Settings.RootDirectory()%>_js/common.js""></script>")
		Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"" src=""<%=Settings.RootDirectory()%>_js/styleswitcher.js""></script>")
		Generator.WriteLine(vbTab & vbTab & "<style type=""text/css"" media=""screen""> ")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<!-- ")
		' Button backgrounds are chosen by tab style and colour scheme. With TabStyle "1" and
		' TabColorScheme "blue", the normal button uses {image dir}/buttons/1-blue.gif and the
		' long one uses 1-blue-long.gif. TabFontStyle is inserted as a raw CSS fragment and
		' terminated with a semicolon, so it must hold valid declarations.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".ButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>.gif""); margin-top:0px; background-position: top left; <%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".LongButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>-long.gif""); margin-top:0px; background-repeat: no-repeat;  background-position: top left;<%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
		' Grid header, footer and pager share NavBarScrollFaceColor with the two navigation cells
		' further down, so one setting colours them all.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".GridHeaderStyle {background-color: <%=Settings.NavBarScrollFaceColor%> }")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".GridFooterStyle {background-color: <%=Settings.NavBarScrollFaceColor%> }")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".GridPagerStyle" & vbTab & "{background-color: <%=Settings.NavBarScrollFaceColor%> }")
		' The silver body background repeats the inline style on the body tag. The #MainBodyTable
		' rule below targets the wrapper div by its id, giving the page area its BodyColor.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "body {")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "scrollbar-base-color: <%=Settings.TabScrollFaceColor%>;  ")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "background-color: silver;")
		Generator.WriteLine("        }")
		Generator.WriteLine("        #MainBodyTable")
		Generator.WriteLine("        {")
		Generator.WriteLine("        " & vbTab & "background-color: <%=Settings.BodyColor%>;")
		Generator.WriteLine("        }")
		Generator.WriteLine("        h1, h2, h3, h4, h5, h6 { color: <%=Settings.TabFontColor%>; }")
		Generator.WriteLine(vbTab & vbTab & vbTab & "--> ")
		Generator.WriteLine(vbTab & vbTab & "</style>")
		' The rollover and selected tab images are loaded into Image objects as soon as the head
		' runs, so a hover can swap them in without waiting for a download. Each name follows
		' Tab{TabStyle}-{scheme}_{Left|Mid|Right}.gif; for example, TabStyle "1" and a rollover
		' scheme "red" give Tab1-red_Left.gif. There is no dash between "Tab" and the style here,
		' whereas the button images use a dash.
		Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabLeft = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabLeft.src = '<%=Settings.GetImageDirForUserControl()%>/Tab<%=Settings.TabStyle%>-<%=Settings.RolloverTabColorScheme%>_Left.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTab = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTab.src = '<%=Settings.GetImageDirForUserControl()%>/Tab<%=Settings.TabStyle%>-<%=Settings.RolloverTabColorScheme%>_Mid.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabRight = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabRight.src = '<%=Settings.GetImageDirForUserControl()%>/Tab<%=Settings.TabStyle%>-<%=Settings.RolloverTabColorScheme%>_Right.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabLeft = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabLeft.src = '<%=Settings.GetImageDirForUserControl()%>/Tab<%=Settings.TabStyle%>-<%=Settings.SelectedTabColorScheme%>_Left.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTab = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTab.src = '<%=Settings.GetImageDirForUserControl()%>/Tab<%=Settings.TabStyle%>-<%=Settings.SelectedTabColorScheme%>_Mid.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabRight = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabRight.src = '<%=Settings.GetImageDirForUserControl()%>/Tab<%=Settings.TabStyle%>-<%=Settings.SelectedTabColorScheme%>_Right.gif'")
		' The rollover button image always uses the fixed "gray" scheme with the current tab
		' style, for example buttons/1-gray.gif. No colour setting affects it.
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton.src = '<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-gray.gif'")
		Generator.WriteLine(vbTab & "  </script>")
		Generator.WriteLine("</head>")
		Generator.WriteLine("<body style=""margin: 0px; height: 90%; background-color: silver; padding: 0px;"">")
		Generator.WriteLine(vbTab & "<form id=""form1"" runat=""server"">")
		' The script manager must sit inside the server form and come before any toolkit control
		' that depends on it. ASP.NET allows only one script manager per page, so content pages
		' must not add another.
		Generator.WriteLine("    <ajaxToolkit:ToolkitScriptManager runat=""Server"" ID=""ScriptManager1"" />")
		' The WebPartManager has to appear before the two WebPartZones below, because web part
		' zones need a manager on the page.
		Generator.WriteLine(vbTab & vbTab & "<asp:WebPartManager id=""WebPartManager1"" runat=""server"" /> ")
		' This one data source feeds both Menu1 and TreeView1 through their DataSourceid. Because
		' ShowStartingNode is false, the site map's root node is hidden and its children become
		' the top-level items. The breadcrumb reads the site map itself and does not use this
		' source.
		Generator.WriteLine(vbTab & vbTab & "<asp:SiteMapDataSource id=""SiteMapDataSource1"" runat=""server"" ShowStartingNode=""false"" />")
		Generator.WriteLine(vbTab & vbTab & "<div id=""LoadingPage"" class=""loadingpagehidden"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<img src=""<%=Settings.GetImageDirForUserControl()%>/loadingpage.gif"" alt=""loading page graphic"" />")
		Generator.WriteLine(vbTab & vbTab & "</div>")
		Generator.WriteLine(vbTab & vbTab & "<div id=""MainBodyTable"">")
		' The layout table has three columns. The header, navigation bar and footer rows span all
		' three with colspan 3, while the body row holds the tree, a 5px spacer and the content,
		' so adding a column means changing every colspan.
		Generator.WriteLine(vbTab & vbTab & vbTab & "<table style=""height: 100%;"" cellpadding=""0"" cellspacing=""0"" border=""0"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3"">")
		' The header is split into three background images named
		' header{HeaderStyle}-{HeaderColorScheme}-left/middle/right.gif. For example, style "2"
		' and scheme "blue" give header2-blue-left.gif in the fixed 523px cell, a repeating
		' header2-blue-middle.gif, and header2-blue-right.gif in the 100px cell.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table cellpadding=""0"" cellspacing=""0"" id=""HeaderTable"" style=""width:100%;height:30px;"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""middle"" style=""width:523px; background-repeat:no-repeat; background-image: url('<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.HeaderStyle %>-<%= Settings.HeaderColorScheme %>-left.gif')"">")
		' The configured header font style is appended after a fixed 30px left margin inside the
		' same style attribute, so it can add to or override that margin. Both values are
		' HTML-encoded at run time.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<span style=""margin-left:30px;<%=Server.HtmlEncode(Settings.HeaderFontStyle)%>""><%=Server.HtmlEncode(Settings.HeaderTitle) %></span>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:auto;background-repeat:repeat-x;background-image: url('<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.HeaderStyle %>-<%= Settings.HeaderColorScheme %>-middle.gif')"">&nbsp;</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:100px;background-image: url('<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.HeaderStyle %>-<%= Settings.HeaderColorScheme %>-right.gif')"" align=""center"" valign=""middle"">")
		' Each link switches to the alternate stylesheet whose title it names, and "return false"
		' stops the browser from following the "#" href. The icons are chosen by
		' HeaderColorScheme, for example narrowwidth_blue.gif for the scheme "blue".
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<div id=""stylemenu"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ul>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<li>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""#"" onclick=""setActiveStyleSheet('narrow'); return false;""><img alt=""Set screen to use a narrow width"" src=""<%=Settings.GetImageDirForUserControl()%>/narrowwidth_<%= Settings.HeaderColorScheme %>.gif"" style=""border:0px;"" /></a>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</li>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<li>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""#"" onclick=""setActiveStyleSheet('medium'); return false;""><img alt=""Set screen to use a medium width"" src=""<%=Settings.GetImageDirForUserControl()%>/mediumwidth_<%= Settings.HeaderColorScheme %>.gif"" style=""border:0px;"" /></a>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</li>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<li>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""#"" onclick=""setActiveStyleSheet('full'); return false;""><img alt=""Set screen to maximum width"" src=""<%=Settings.GetImageDirForUserControl()%>/fullwidth_<%= Settings.HeaderColorScheme %>.gif"" style=""border:0px;"" /></a>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</li> ")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ul>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</div>")
		' The help link is emitted with no text or NavigateUrl, so whatever it shows must be set
		' by server code on the HelpLink control.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:hyperlink id=""HelpLink"" Runat=""server"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
		' The second row holds an inner table whose first row has two cells, the breadcrumb on the
		' left and, on the right, the optional login display and the error label.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3"" style=""background-color:<%=Settings.NavBarScrollFaceColor%>;"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table width=""100%;"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr style=""font-family: Verdana; font-weight: bold; color: White; border-bottom: inset 1px white; vertical-align:top;"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbTab)
		' Across these two output lines the attribute is PathSeparator=">": the first > is the
		' separator text and the second closes the SiteMapPath start tag.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:SiteMapPath id=""SiteMapPath1"" runat=""server"" Font-Names=""Verdana"" ")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "PathSeparator="">"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PathSeparatorStyle Font-Bold=""True"" ForeColor=""white"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<CurrentNodeStyle ForeColor=""Yellow"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<NodeStyle Font-Bold=""True"" ForeColor=""AntiqueWhite"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<RootNodeStyle Font-Bold=""True"" ForeColor=""AliceBlue"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:SiteMapPath>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right"">")
		' The login block is emitted only when FrameworkSecurity is true. Both templates contain a
		' LoginStatus with the same id, which is allowed because each template is its own naming
		' container and only one is instantiated per request. Whenever the block is emitted, the
		' code-behind must define LoginStatus1_LoggedOut, or the page will not compile.
		If boolUseLoginDisplay Then
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:LoginView id=""LoginView1"" runat=""server"">")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<LoggedInTemplate>")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "You are logged in as")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:LoginName id=""LoginName1"" runat=""server"" />")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:LoginStatus id=""LoginStatus1"" runat=""server"" OnLoggedOut=""LoginStatus1_LoggedOut"" />")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</LoggedInTemplate>")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<AnonymousTemplate>")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "You are not logged in")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:LoginStatus id=""LoginStatus1"" runat=""server"" OnLoggedOut=""LoginStatus1_LoggedOut"" />")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</AnonymousTemplate>")
			Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:LoginView>")
		End If
		' The error label is written whether or not the login block was, so server code can always
		' reach lblSystemError.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblSystemError"" runat=""server"" forecolor=""red"" cssclass=""ErrorMessage""></asp:Label>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
		' The colspan of 2 makes this cell span both cells of the row above, so the horizontal
		' menu spans the full width of the inner table.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""2"">" & vbTab & vbTab & vbTab & vbTab & vbTab)
		' This zone hosts the horizontal site-map menu as a web part with title-only chrome and no
		' layout changes. Its styles belong to the zone's chrome and verbs, not to the menu items.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:WebPartZone id=""WebPartFlatMenu"" runat=""server"" AllowLayoutChange=""False"" PartChromeType=""TitleOnly"" MinimizeVerb-ImageUrl=""images/minimize.gif""")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "BorderStyle=""None"" Padding=""0"" ShowTitleIcons=""False"" Width=""100%"" BackColor=""#E0E0E0""")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "BorderColor=""#E0E0E0"" BorderWidth=""0px"" Font-Names=""Verdana"" Height=""100%"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ZoneTemplate>")
		' The menu binds to the same SiteMapDataSource1 as the tree. MaximumDynamicDisplayLevels
		' of 7 allows up to seven levels of fly-out menus below the static level, and deeper nodes
		' are not shown.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:Menu id=""Menu1"" runat=""server"" BackColor=""Gray"" DataSourceid=""SiteMapDataSource1""")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DynamicHorizontalOffset=""2"" Font-Names=""Verdana"" ForeColor=""White""")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Orientation=""Horizontal"" StaticSubMenuIndent=""10px"" MaximumDynamicDisplayLevels=""7"" title=""Nav"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<StaticMenuItemStyle HorizontalPadding=""5px"" VerticalPadding=""2px"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<DynamicHoverStyle BackColor=""Silver"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<DynamicMenuStyle BackColor=""Navy"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<StaticSelectedStyle BackColor=""Navy""  Font-Underline=""True"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<DynamicSelectedStyle BackColor=""Navy"" Font-Underline=""True"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<DynamicMenuItemStyle HorizontalPadding=""5px"" VerticalPadding=""2px"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<StaticHoverStyle BackColor=""Silver"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:Menu>" & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ZoneTemplate>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<HeaderStyle ForeColor=""White"" Font-Size=""0.7em"" HorizontalAlign=""Center"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PartChromeStyle BackColor=""Navy"" BorderColor=""Navy"" Font-Names=""Verdana"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuLabelHoverStyle ForeColor=""#E2DED6"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<EmptyZoneTextStyle Font-Size=""0.8em"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuLabelStyle ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuVerbHoverStyle BackColor=""#F7F6F3"" BorderColor=""#CCCCCC"" BorderStyle=""Solid"" BorderWidth=""1px"" ForeColor=""#333333"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuVerbStyle BorderColor=""#5D7B9D"" BorderStyle=""Solid"" BorderWidth=""1px"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PartStyle Font-Size=""0.8em"" ForeColor=""#333333"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TitleBarVerbStyle Font-Size=""0.6em"" Font-Underline=""true"" ForeColor=""White""/>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuPopupStyle BackColor=""#E0E0E0"" BorderColor=""#CCCCCC"" BorderWidth=""1px"" Font-Names=""Verdana"" Font-Size=""0.6em"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PartTitleStyle BackColor=""Navy"" Font-Bold=""True"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:WebPartZone>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"" style=""height: 80%;"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""background-color:<%=Settings.NavBarScrollFaceColor%>;"">")
		' In the tree zone, Connect and Close are disabled and hidden, while Minimize and Restore
		' are enabled with their own images. A user can collapse the navigation tree but cannot
		' remove it or connect it to other parts.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:WebPartZone id=""WebPartTreeMenu"" runat=""server"" WebPartVerbRenderMode=""TitleBar""")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "BorderStyle=""None"" Padding=""0"" BorderWidth=""0px"" Font-Names=""Verdana"" PartChromeType=""TitleAndBorder"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ZoneTemplate>")
		' With ExpandDepth 0 the tree starts fully collapsed. PopulateOnDemand asks for child
		' nodes only when a node is expanded, and the binding maps each site map node's Title,
		' Description and URL to the node's text, tooltip and link. The OnPreRender handler is
		' emitted unconditionally, so TreeView1_PreRender must always exist in the code-behind.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TreeView id=""TreeView1"" runat=""server"" BackColor=""#E0E0E0"" title=""Nav """)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DataSourceid=""SiteMapDataSource1"" LineImagesFolder=""~/Images/Treeview"" ShowLines=""True"" ExpandDepth=""0"" ImageSet=""Msdn"" NodeIndent=""10"" OnPreRender=""TreeView1_PreRender"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<DataBindings>  ")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:TreeNodeBinding PopulateOnDemand=""True"" ToolTipField=""Description"" TextField=""Title"" NavigateUrlField=""URL"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</DataBindings>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ParentNodeStyle Font-Bold=""False"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<HoverNodeStyle BackColor=""Silver"" Font-Underline=""True"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<SelectedNodeStyle Font-Underline=""True"" HorizontalPadding=""0px"" VerticalPadding=""0px"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<NodeStyle Font-Names=""Arial"" Font-Size=""10pt"" ForeColor=""Black"" HorizontalPadding=""5px""")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "NodeSpacing=""0px"" VerticalPadding=""0px"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:TreeView>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</ZoneTemplate>" & vbTab & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<HeaderStyle ForeColor=""#CCCCCC"" Font-Size=""0.7em"" HorizontalAlign=""Center"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PartChromeStyle Font-Names=""Verdana"" Font-Size=""Medium"" ForeColor=""White"" BackColor=""#E0E0E0"" BorderColor=""#E0E0E0"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuLabelHoverStyle ForeColor=""#E2DED6"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<EmptyZoneTextStyle Font-Size=""0.8em"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuLabelStyle ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuVerbHoverStyle BackColor=""#F7F6F3"" BorderColor=""#CCCCCC"" BorderStyle=""Solid"" BorderWidth=""1px"" ForeColor=""#333333"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuVerbStyle BorderColor=""#5D7B9D"" BorderStyle=""Solid"" BorderWidth=""1px"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PartStyle Font-Size=""0.8em"" ForeColor=""#333333"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TitleBarVerbStyle Font-Size=""0.6em"" Font-Underline=""False"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MenuPopupStyle BackColor=""#5D7B9D"" BorderColor=""#CCCCCC"" BorderWidth=""1px"" Font-Names=""Verdana"" Font-Size=""0.6em"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<PartTitleStyle BackColor=""Navy"" Font-Bold=""True"" Font-Size=""0.8em"" ForeColor=""White"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<ConnectVerb Enabled=""False"" Visible=""False"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<MinimizeVerb Enabled=""true"" ImageUrl=""~/images/minimize.gif"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<RestoreVerb Enabled=""true"" ImageUrl=""~/images/restore.gif"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<CloseVerb Enabled=""False"" Visible=""False"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:WebPartZone>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		' The 5px spacer and the 100% content cell complete the three columns of the body row. The
		' 80% row height above gives this row most of the table's height.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width:5px; background-color: White;"">&nbsp;</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td style=""width: 100%; background-color: White;"">")
		' PageContent is the id that content pages name in their ContentPlaceHolderID. Renaming it
		' breaks every page built on this master.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:contentplaceholder id=""PageContent"" runat=""server"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</asp:contentplaceholder>    " & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>" & vbTab & vbTab)
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tr valign=""top"">")
		' The footer reuses the header image naming with its own settings. For example,
		' FooterStyle "2" and FooterColorScheme "green" give header2-green-middle.gif, repeated
		' horizontally across the full row.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""middle"" colspan=""3"" height=""30"" style=""height: 30px; background-repeat:repeat-x; background-image: url('<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.FooterStyle %>-<%= Settings.FooterColorScheme %>-middle.gif');"">")
		' The spacer image is used as a load hook. When it finishes loading, SetupCriteriaDiv and
		' SetupStyleSheetAndPanel run, and because the image sits at the foot of the page, the
		' elements above it already exist. Both functions must be defined by one of the scripts
		' included in the head.
		Generator.WriteLine(vbTab & vbTab & vbTab & "            <img alt="""" src=""<%=Settings.GetImageDirForUserControl()%>/spacer.gif"" id=""imgCriteriaLoad"" onload=""SetupCriteriaDiv();SetupStyleSheetAndPanel();"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & "            <span style=""margin-left:30px;<%=Server.HtmlEncode(Settings.FooterFontStyle)%>"">Developed by <%=Settings.CompanyName%></span>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & "</table>")
		Generator.WriteLine(vbTab & vbTab & "</div>" & vbTab & vbTab)
		' These closing tags match the form, body and html elements opened earlier. Since the
		' output is purely sequential, any new block must be written before them to stay inside
		' the form.
		Generator.WriteLine("  </form>")
		Generator.WriteLine("</body>")
		Generator.WriteLine("</html>")
	End Sub
#End Region

End Class
