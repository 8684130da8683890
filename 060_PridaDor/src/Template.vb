' Emits the markup of an ASP.NET help page, one line at a time, through the supplied schema
' generator. Only the page directive and the namespace import take generation-time values, from
' the generator's PageLanguage, PageSuffix and Namespace parameters. Every <%= Settings... %>
' fragment is written literally, so the generated page evaluates it per request. Lines must be
' written in this order because the output is one sequential text stream.
Imports PelnoBex.BaseServices

Public Class Template

    ''' <summary>
    ''' Generator is passed ByRef, but only its Write, WriteLine and Parameters members are used.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Write, not WriteLine, leaves the Inherits value open so the next line finishes it; with
        ' Namespace "App.Web" and PageSuffix "vb" the result is CodeFile="HelpFiles.aspx.vb" and
        ' Inherits="App.Web.HelpFiles".
        Generator.Write("<%@ Page language=""" & Generator.Parameters("PageLanguage") & """ CodeFile=""HelpFiles.aspx." & Generator.Parameters("PageSuffix") & """ AutoEventWireup=""false"" Inherits=""" & Generator.Parameters("Namespace"))
        Generator.WriteLine(".HelpFiles"" %>")
        ' Importing the same namespace lets the page's inline expressions refer to Settings
        ' without qualification.
        Generator.WriteLine("<%@ Import Namespace=""" & Generator.Parameters("Namespace") & """ %>")
        Generator.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
        Generator.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        Generator.WriteLine("  <head>")
        Generator.WriteLine("    <title>HelpInfo</title>")
        Generator.WriteLine("    <meta name=""GENERATOR"" content=""Microsoft Visual Studio .NET 7.1"" />")
        Generator.WriteLine("    <meta name=""CODE_LANGUAGE"" content=""C#"" />")
        Generator.WriteLine("    <meta name=""vs_defaultClientScript"" content=""JavaScript"" />")
        Generator.WriteLine("    <meta name=""vs_targetSchema"" content=""http://schemas.microsoft.com/intellisense/ie5"" />")
        Generator.WriteLine("    <link href=""../_css/Default.css"" type=""text/css"" rel=""stylesheet"" />")
        ' CloseMe closes the parent window; the HTML comment markers hide the script body from
        ' browsers that do not run scripts.
        Generator.WriteLine("	  <script type=""text/javascript"">")
        Generator.WriteLine("      <!--")
        Generator.WriteLine("	    function CloseMe() {")
        Generator.WriteLine("	        parent.close();")
        Generator.WriteLine("      }")
        Generator.WriteLine("      //-->")
        Generator.WriteLine("	  </script>")
        Generator.WriteLine("	  <style type=""text/css"" media=""screen""> ")
        ' Doubled quotes become single quotes in the output, and the <%= %> blocks stay
        ' unevaluated here, so button images and fonts follow Settings when the page runs.
        Generator.WriteLine("				.ButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>.gif""); margin-top:0px; background-position: top left; <%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
        Generator.WriteLine("				.LongButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>-long.gif""); margin-top:0px; background-repeat: no-repeat;  background-position: top left;<%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
        Generator.WriteLine(" 			body {        ")
        Generator.WriteLine("				scrollbar-base-color: <%=Settings.NavBarScrollFaceColor%>;")
        Generator.WriteLine("				background: <%=Settings.NavBodyColor%>;				")
        Generator.WriteLine("      }")
        Generator.WriteLine("	  </style>")
        Generator.WriteLine("  </head>")
        ' The body background is set both here inline and in the body rule above, from the same
        ' NavBodyColor setting.
        Generator.WriteLine("	<body style=""background-color:<%=Settings.NavBodyColor%>;"">")
        Generator.WriteLine("	<form id=""form1"" runat=""server"">")
        Generator.WriteLine("		<table style=""height:25px; border: 0px;"" cellpadding=""0"" cellspacing=""0"" width=""230"">")
        Generator.WriteLine("			<tr>")
        Generator.WriteLine("				<td align=""right"" valign=""middle"" style=""background: url('<%=Settings.GetImageDirForUserControl()%>/navbar<%= Settings.NavBarStyle %>-<%= Settings.NavBarColorScheme %>.gif');"">")
        Generator.WriteLine("					<table border=""0"" cellpadding=""0"" cellspacing=""0"">")
        Generator.WriteLine("					 	<tr>")
        ' HeaderTitle is HTML-encoded at runtime, while NavBarFontStyle is inserted as it stands.
        Generator.WriteLine("							<td><font style=""<%= Settings.NavBarFontStyle %>""><%=Server.HtmlEncode(Settings.HeaderTitle) %></font>")
        Generator.WriteLine("							</td>")
        Generator.WriteLine("							<td width=""20"">")
        Generator.WriteLine("							</td>")
        Generator.WriteLine("						</tr>")
        Generator.WriteLine("					</table>")
        Generator.WriteLine("				</td>")
        Generator.WriteLine("			</tr>")
        Generator.WriteLine("		</table>")
        ' With EnableViewState off, the tree's nodes are not kept across postbacks, so whatever
        ' fills tvwMenu has to do so on every request.
        Generator.WriteLine("		<asp:TreeView id=""tvwMenu"" runat=""server"" ")
        Generator.WriteLine("			NodeStyle-Font-Names=""verdana"" NodeStyle-Font-Size=""8pt"" NodeStyle-ForeColor=""blue"" ")
        Generator.WriteLine("			SelectedNodeStyle-ForeColor=""blue"" SelectedNodeStyle-Font-Bold=""true""")
        Generator.WriteLine("			EnableViewState=""False"" />")
        Generator.WriteLine("	</form>")
        Generator.WriteLine("	</body>")
        Generator.WriteLine("</html>")
    End Sub

End Class
