' Emits the markup of an ASP.NET lookup page into a schema generator, one line of text per call.
' It fills in only three generator parameters: the page language, the code-behind suffix and the
' namespace. Every `<%= %>` block is written as literal text, so those expressions are evaluated
' by ASP.NET when the generated page is served. The page consists of a head with styles and
' preloaded images, and a body whose server form hosts a single Lookup user control.
Option Strict Off
Option Explicit On

Public Class Template

    ''' <summary>
    ''' Output is purely sequential. `Write` continues the current line and `WriteLine` ends it, so
    ''' the order of calls fixes the page text exactly.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' The Page directive is built from several `Write` calls. For example, PageLanguage "VB",
        ' PageSuffix "vb" and Namespace "MyApp" give `language="VB" CodeFile="LookupPage.aspx.vb"
        ' AutoEventWireup="false" Inherits="MyApp.LookupPage"`.
        Generator.Write("<%@ Page language=""")
        Generator.Write(Generator.Parameters("PageLanguage"))
        Generator.Write(""" CodeFile=""LookupPage.aspx.")
        Generator.Write(Generator.Parameters("PageSuffix"))
        Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".LookupPage"" %>")
        ' The Include prefix and Lookup tag name registered here must match the `Include:Lookup`
        ' element written into the form further down, or the page will not compile.
        Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""Lookup"" Src=""Lookup.ascx"" %>")
        ' Importing the same namespace that the page class inherits from lets the page's inline
        ' expressions use its names without qualification.
        Generator.Write("<%@ Import Namespace=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(""" %>")
        Generator.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
        Generator.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        Generator.WriteLine(vbTab & "<head>")
        Generator.WriteLine(vbTab & vbTab & "<title>Lookup Page</title>")
        Generator.WriteLine(vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"" />")
        Generator.WriteLine(vbTab & vbTab & "<meta content=""C#"" name=""CODE_LANGUAGE"" />")
        Generator.WriteLine(vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript"" />")
        Generator.WriteLine(vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"" />")
        Generator.WriteLine(vbTab & vbTab & "<base target=""_self"" />")
        ' `Settings` calls inside `<%= %>` stay unevaluated in the generated file. Paths and
        ' colours therefore follow the settings in effect at request time, not at generation time.
        Generator.WriteLine(vbTab & vbTab & "<link href=""<%=Settings.RootDirectory()%>_css/Default.css"" type=""text/css"" rel=""stylesheet"" />")
        Generator.WriteLine(vbTab & vbTab & "<style type=""text/css"" media=""screen""> ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<!-- ")
        ' The short and long button classes differ only in the "-long" image suffix and in
        ' `no-repeat` on the long one. Both take font style and colour from the tab settings.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".ButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>.gif""); margin-top:0px; background-position: top left; <%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".LongButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>-long.gif""); margin-top:0px; background-repeat: no-repeat;  background-position: top left;<%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
        ' The grid header, footer and pager classes all share the nav-bar scroll face colour.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".GridHeaderStyle {background-color: <%=Settings.NavBarScrollFaceColor%> }")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".GridFooterStyle {background-color: <%=Settings.NavBarScrollFaceColor%> }")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".GridPagerStyle" & vbTab & "{background-color: <%=Settings.NavBarScrollFaceColor%> }")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "body {")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "scrollbar-base-color: <%=Settings.TabScrollFaceColor%>;  ")
        Generator.WriteLine("        }")
        Generator.WriteLine(vbTab & vbTab & vbTab & "--> ")
        Generator.WriteLine(vbTab & vbTab & "</style>")
        Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"" src=""<%=Settings.RootDirectory()%>_js/common.js""></script>")
        Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"">")
        Generator.WriteLine("    <!--")
        ' Passes the selected-row colour setting to client script as a JavaScript string literal.
        Generator.WriteLine("    " & vbTab & "var rowSelectedColor = ""<%=Settings.SelectedRowColor %>"";")
        ' Each `Image` object gets its `src` assigned immediately, so the browser fetches the
        ' rollover, selected-tab and gray button images in advance. The variables are declared
        ' without `var` and so become globals.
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
        Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton = new Image()")
        Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton.src = '<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-gray.gif'" & vbTab)
        Generator.WriteLine("      //-->")
        Generator.WriteLine(vbTab & vbTab & "</script>")
        Generator.WriteLine("  </head>")
        ' `HandleEscapeKey` is not defined anywhere in the markup written here, so it has to come
        ' from the included common.js script.
        Generator.WriteLine(vbTab & "<body style=""background-color:<%=Settings.BodyColor %>; margin:0px;"" onkeypress=""HandleEscapeKey();"">")
        ' The form needs `runat="server"` because it hosts the server-side user control.
        Generator.WriteLine(vbTab & vbTab & "<form id=""frmLookup"" method=""post"" runat=""server"">")
        ' Lookup1 is the server ID for the single control instance, which is the page's only
        ' content.
        Generator.WriteLine(vbTab & vbTab & vbTab & "<Include:Lookup id=""Lookup1"" runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & "</form>")
        Generator.WriteLine(vbTab & "</body>")
        Generator.WriteLine("</html>")
    End Sub
End Class
