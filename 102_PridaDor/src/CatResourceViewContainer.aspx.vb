''' <summary>
''' Generates the markup of an ASP.NET resource-view page by writing text in order through the
''' supplied generator. Only the page directive depends on generator parameters: PageLanguage,
''' PageSuffix and NameSpace. Everything inside `&lt;%= %&gt;`, such as Settings values and
''' strIframeHTML, is written literally and is evaluated later by the generated page. The emitted
''' page preloads tab images, prints its parent's first frame, and lays out a button column beside a
''' cell of iframe markup.
''' </summary>
Public Class Template

	''' <summary>
	''' Output order is exactly call order, so moving a Write or WriteLine call moves that text in
	''' the generated file.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		' Write adds no line break, so the calls through the WriteLine below build a single
		' directive line. For example, PageLanguage "C#" and PageSuffix "cs" give `Language="C#"`
		' and `CodeFile="CatResourceViewContainer.aspx.cs"`, because each doubled quote in a VB
		' literal emits one quote character.
		Generator.Write("<%@ Page Language=""")
		Generator.Write(Generator.Parameters("PageLanguage"))
		Generator.Write(""" AutoEventWireup=""true"" CodeFile=""CatResourceViewContainer.aspx.")
		Generator.Write(Generator.Parameters("PageSuffix"))
		Generator.Write(""" Inherits=""")
		Generator.Write(Generator.Parameters("NameSpace"))
		Generator.WriteLine(".CatResourceViewContainer"" %>")
		' Imports the same namespace that holds the page class, so the page's inline expressions
		' can name that namespace's types unqualified.
		Generator.Write("<%@ Import Namespace=""")
		Generator.Write(Generator.Parameters("NameSpace"))
		Generator.WriteLine(""" %>")
		Generator.WriteLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
		Generator.WriteLine(vbTab & "<head runat=""server"">")
		Generator.WriteLine(vbTab & vbTab & "<title>Resource View</title>")
		Generator.WriteLine(vbTab & vbTab & "<meta name=""CODE_LANGUAGE"" content=""c#"" />")
		Generator.WriteLine(vbTab & vbTab & "<base target=""_self"" />")
		Generator.WriteLine(vbTab & vbTab & "<link media=""screen"" href=""../_css/Default.css"" type=""text/css"" rel=""stylesheet"" />")
		Generator.WriteLine(vbTab & vbTab & "<link media=""print"" href=""../_css/PrintStyle.css"" type=""text/css"" rel=""stylesheet"" />")
		Generator.WriteLine(vbTab & vbTab & "<script type=""text/javascript"">")
		' Assigning src to each new Image makes the browser fetch the rollover and selected-tab
		' images before they are shown.
		Generator.WriteLine(vbTab & "    RollOverTabLeft = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabLeft.src = 'images/Tab2-gray_Left.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTab = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTab.src = 'images/Tab2-gray_Mid.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabRight = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverTabRight.src = 'images/Tab2-gray_Right.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabLeft = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabLeft.src = 'images/Tab2-red_Left.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTab = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTab.src = 'images/Tab2-red_Mid.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabRight = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "SelectedTabRight.src = 'images/Tab2-red_Right.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton = new Image()")
		Generator.WriteLine(vbTab & vbTab & vbTab & "RollOverButton.src = 'images/buttons/2-gray.gif'")
		Generator.WriteLine(vbTab & vbTab & vbTab)
		' Prints the first frame of the parent window rather than this page, and focuses it first
		' so the print applies to that frame.
		Generator.WriteLine(vbTab & vbTab & vbTab & "function DoPrint() {  ")
		Generator.WriteLine(vbTab & vbTab & vbTab & "  parent.frames[0].focus();")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "parent.frames[0].print();" & vbTab & vbTab & vbTab & vbTab)
		Generator.WriteLine("      }")
		Generator.WriteLine(vbTab & vbTab & vbTab & "</script>")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<style type=""text/css"" media=""screen""> ")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<!-- ")
		' The image URL is assembled when the generated page renders. For instance, TabStyle "2"
		' and TabColorScheme "gray" yield `.../buttons/2-gray.gif`.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".ButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>.gif""); margin-top:0px; background-position: top left; <%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
		' Same as ButtonStyle, but it points at the "-long" image and turns off repeating so the
		' wider image draws once.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & ".LongButtonStyle { background-image: url(""<%=Settings.GetImageDirForUserControl()%>/buttons/<%=Settings.TabStyle%>-<%=Settings.TabColorScheme%>-long.gif""); margin-top:0px; background-repeat: no-repeat;  background-position: top left;<%=Settings.TabFontStyle%>; color: <%=Settings.TabFontColor%>;} ")
		Generator.WriteLine(vbTab & vbTab & vbTab & "-->")
		Generator.WriteLine(vbTab & vbTab & vbTab & "</style>")
		Generator.WriteLine(vbTab & "</head>")
		Generator.WriteLine(vbTab & "<body style=""margin:0; background-color:<%=Settings.BodyColor%>;""" & vbTab & "class=""DefaultText"">")
		Generator.WriteLine(vbTab & vbTab & "<form runat=""server"" id=""frmServer"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<input type=""hidden"" id=""hControls2Hide"" name=""hControls2Hide"" runat=""server"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & "<table id=""Table1"" style=""height:100%; width:100%; border-width: 0px;"" cellspacing=""0"" cellpadding=""0"">")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "<tbody>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td valign=""top"" style=""width:40px; background-color: Silver;"">")
		' With server-side visible set to False, ASP.NET does not render this textbox, but its
		' value remains available to the page's code.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:textbox id=""_txtReturnTo"" runat=""server"" visible=""False"" CssClass=""TextBoxStyle""></asp:textbox>")
		' Print is a plain client-side button that runs DoPrint without a postback. Close, below
		' it, is a server button that posts back.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input class=""ButtonStyle"" id=""cmdPrint"" runat=""server"" onclick=""DoPrint();"" type=""button"" value=""Print"" />")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<asp:button id=""cmdClose"" runat=""server"" Text=""Close"" CssClass=""ButtonStyle""></asp:button>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
		' The page class writes this field's contents as raw markup into the right-hand cell at
		' render time.
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<%=strIframeHTML%>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>")
		Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "</tbody>")
		Generator.WriteLine(vbTab & vbTab & vbTab & "</table>")
		Generator.WriteLine(vbTab & vbTab & "</form>")
		Generator.WriteLine(vbTab & "</body>")
		Generator.WriteLine("</html>")
	End Sub

End Class
