' Writes, through the generator it is given, the text of an ASP.NET page that shows one image at
' full size with a Close button. The single method emits the page directives, head, inline styles
' and scripts, and then the form body, in document order. The output follows the call order
' exactly. Only three generator parameters are substituted here: Namespace, PageLanguage and
' PageSuffix. Every <%= %> block is written literally and is evaluated later, when the generated
' page runs.
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

  ''' <summary>
  ''' Write continues the current output line and WriteLine ends it, so a directive built from
  ''' several Write calls comes out as one line.
  ''' </summary>
  Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
    ' A doubled quote inside a VB string literal produces one quote character. For example,
    ' Namespace "MyApp.Web" yields <%@ Import Namespace="MyApp.Web" %>.
    Generator.Write("<%@ Import Namespace=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(""" %>")
    ' CodeFile is "ShowImage.aspx." followed by PageSuffix, so PageSuffix "vb" gives
    ' ShowImage.aspx.vb. Inherits is Namespace plus ".ShowImage", so the code-behind class must be
    ' named ShowImage inside that same namespace.
    Generator.Write("<%@ Page language=""")
    Generator.Write(Generator.Parameters("PageLanguage"))
    Generator.Write(""" CodeFile=""ShowImage.aspx.")
    Generator.Write(Generator.Parameters("PageSuffix"))
    Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(".ShowImage"" %>")
    Generator.WriteLine("<!doctype HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
    Generator.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
    Generator.WriteLine("  <head>")
    Generator.WriteLine(vbTab & vbTab & "<title>Full Size Image Viewer</title>")
    Generator.WriteLine(vbTab & vbTab & "<meta content=""Microsoft Visual Studio .NET 7.1"" name=""GENERATOR"" />")
    Generator.WriteLine(vbTab & vbTab & "<meta content=""C#"" name=""CODE_LANGUAGE"" />")
    Generator.WriteLine(vbTab & vbTab & "<meta content=""JavaScript"" name=""vs_defaultClientScript"" />")
    Generator.WriteLine(vbTab & vbTab & "<meta content=""http://schemas.microsoft.com/intellisense/ie5"" name=""vs_targetSchema"" />")
    Generator.WriteLine(vbTab & vbTab & "<base target=""_self"" />")
    ' Settings is not touched by this generator. The expression text is copied verbatim and
    ' resolved by the generated page at run time.
    Generator.WriteLine(vbTab & vbTab & "<link href=""<%=Settings.RootDirectory()%>_css/Default.css"" type=""text/css"" rel=""stylesheet"" />")
    Generator.WriteLine(vbTab & vbTab & "<style type=""text/css"" media=screen>")
    ' Button backgrounds come from image files named from TabStyle and TabColorScheme. The long
    ' variant adds "-long" to the file name and turns off repeating.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".ButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>.gif""); margin-top:0px; background-position: top left; <%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".LongButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>-long.gif""); margin-top:0px; background-repeat: no-repeat;  background-position: top left;<%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
    Generator.WriteLine(vbTab & vbTab & vbTab & "BODY { }")
    Generator.WriteLine(vbTab & vbTab & "  </style>")
    Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"" src=""<%=Settings.RootDirectory()%>_js/common.js""></script>")
    Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"">")
    Generator.WriteLine("    <!--")
    ' The selected-row colour is copied from Settings into a script variable when the page is
    ' served.
    Generator.WriteLine("    " & vbTab & "var rowSelectedColor = ""<%=Settings.SelectedRowColor %>"";")
    ' These Image objects preload the tab pictures. The file names follow
    ' Tab{TabStyle}-{scheme}_Left, _Mid and _Right.gif, where rollover tabs use
    ' RolloverTabColorScheme and selected tabs use SelectedTabColorScheme.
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
    Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton.src = '<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-gray.gif'")
    Generator.WriteLine("")
    ' The Close button calls this handler. It sets window.returnValue to an empty string and then
    ' closes the window.
    Generator.WriteLine("      function cmdClose_onclick() {")
    Generator.WriteLine(vbTab & "      window.returnValue = """";")
    Generator.WriteLine(vbTab & "      window.close();")
    Generator.WriteLine("      }   ")
    Generator.WriteLine(vbTab & vbTab & "</script>")
    Generator.WriteLine("</head>")
    ' The body colour comes from Settings at run time. Every key press on the body calls
    ' HandleEscapeKey.
    Generator.WriteLine(vbTab & "<body bgColor=""<%=Settings.BodyColor %>"" Margin=""0"" MS_POSITIONING=""GridLayout"" onkeypress=""HandleEscapeKey();"">")
    Generator.WriteLine("    <form id=""Form1"" method=""post"" runat=""server"">" & vbTab & vbTab & vbTab)
    ' The image runs at the server and has no src in the markup, so its source has to be assigned
    ' through the id imgPhoto.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<img runat=""server"" id=""imgPhoto"" style=""POSITION:absolute;TOP: 28px;LEFT: 8px; border: 1px solid silver;"">" & vbTab & vbTab & vbTab)
    Generator.WriteLine(vbTab & vbTab & vbTab & "<div style=""Z-INDEX: 102; right: 5px; POSITION: absolute; top: 5px"">")
    ' The button is marked runat=server but also has a client onclick, so closing the window
    ' happens in the browser.
    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<input type=""button"" id=""cmdClose"" onclick=""cmdClose_onclick();"" runat=""server"" value=""Close"" class=""ButtonStyle"" name=""cmdClose"">")
    Generator.WriteLine(vbTab & vbTab & vbTab & "</div>")
    ' The error label and the caption are both absolutely positioned 8px from the left, at 24px
    ' and 8px from the top, and are reached through the ids lblError and lblCaption.
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Label id=""lblError"" style=""Z-INDEX: 103; LEFT: 8px; POSITION: absolute; TOP: 24px"" runat=""server"" CssClass=""ErrorMessage"" Width=""384px""></asp:Label>")
    Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:Label id=""lblCaption"" style=""Z-INDEX: 105; LEFT: 8px; POSITION: absolute; TOP: 8px"" runat=""server"" Width=""384px"">Full size image.</asp:Label>" & vbTab & vbTab & vbTab)
    Generator.WriteLine("     </form>" & vbTab)
    Generator.WriteLine("  </body>")
    Generator.WriteLine("</html>")
  End Sub
End Class
