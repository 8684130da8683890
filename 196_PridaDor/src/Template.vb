''' <summary>
''' Emits an ASP.NET user control for a lookup screen by writing text through the supplied
''' generator, filling in the code-behind suffix, page language and namespace from the generator's
''' parameters. The output pairs server controls (keyword search, a paging grid, OK/Add/Cancel
''' buttons) with client script. Pressing OK or double-clicking a row copies the selected row's
''' first cell as the ID and its following cells as a description into the dialog's arguments
''' object, then closes the window. Write builds one output line piece by piece and WriteLine ends
''' it. Doubled quotes in the literals come out as single quote characters.
''' </summary>
Public Class Template 


''' <summary>
''' The directive lines depend on the PageSuffix, PageLanguage and Namespace entries of
''' Generator.Parameters.
''' </summary>
Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
'================================================================
'TEMPLATE DESCRIPTION
'----------------------------------------------------------------
'<Description>LookupScreen</Description>
'<RequiredTable TableType="LOOKUP" />
'================================================================

Generator.Write("<%@ Control CodeFile=""Lookup.ascx.")
' Worked example: with PageSuffix "vb" and Namespace "App", these calls produce
' CodeFile="Lookup.ascx.vb" and Inherits="App.Lookup" on one directive line, so the code-behind
' class must be Lookup in that namespace.
Generator.Write(Generator.Parameters("PageSuffix"))
Generator.Write(""" Language=""")
Generator.Write(Generator.Parameters("PageLanguage"))
Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(".Lookup"" %>")
Generator.Write("<%@ Import Namespace=""")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(""" %>")
Generator.WriteLine("		<script type=""text/javascript"">")
Generator.WriteLine("    <!--")
Generator.WriteLine("      function cmdOK_onclick()")
Generator.WriteLine("      {")
Generator.WriteLine("				if (!curSelectedRow)")
Generator.WriteLine("				{")
Generator.WriteLine("					alert(""You haven't selected an item yet!"");")
Generator.WriteLine("				}")
Generator.WriteLine("	      else")
Generator.WriteLine("	      {	    ")
Generator.WriteLine(" 		      // get column list from DisplayFieldColumn hidden field")
' The field is found by its server UniqueID, expanded when the control renders, and its value is
' expected to be a comma-separated list of display columns.
Generator.WriteLine(" 		      var ColumnList = document.getElementById('<% =DisplayFieldColumn.UniqueID %>');")
Generator.WriteLine(" 		      var Description = """";")
Generator.WriteLine(" 		      if (ColumnList != null)")
Generator.WriteLine(" 		      {")
Generator.WriteLine("		        if (ColumnList.value.length != 0)")
Generator.WriteLine("		        {")
' Only the number of names in the list is used; for "Name,Code" the loop runs twice and reads
' cells 1 and 2.
Generator.WriteLine("		          var DisplayFields = ColumnList.value.split("","");		        ")
Generator.WriteLine("		          for (var i=0; i<DisplayFields.length;i++)")
Generator.WriteLine("		          {")
Generator.WriteLine("		            // use 1 based index")
' Cell 0 holds the ID, so display fields start at cell 1, and each text gets a trailing space,
' e.g. "Widget " then "W1 ".
Generator.WriteLine("		            Description += curSelectedRow.cells(i+1).innerText + ' ';")
Generator.WriteLine("		          }		        ")
Generator.WriteLine("		        }      		")
Generator.WriteLine("		      }")
' The ID and description are written onto the object the opener passed to the modal dialog, and
' returnValue "OK" tells the opener a selection was made.
Generator.WriteLine("          var eObject = window.dialogArguments;")
Generator.WriteLine("		      eObject.ID = curSelectedRow.cells(0).innerText;")
' Dropping the last character removes the trailing space, giving "Widget W1"; with no display
' columns Description is empty and substring(0,-1) yields an empty string.
Generator.WriteLine("		      eObject.Desc = Description.substring(0,Description.length-1);")
Generator.WriteLine("")
Generator.WriteLine("		      window.returnValue = ""OK"";      		")
Generator.WriteLine("		      window.close();")
Generator.WriteLine("	      }")
Generator.WriteLine("      }")
Generator.WriteLine("      ")
' Double-click marks the row via SelectedRow first, then takes the same OK path, so both routes
' return identical values.
Generator.WriteLine("			function DblClickHandler(row)")
Generator.WriteLine("			{				")
Generator.WriteLine("				SelectedRow(row);")
Generator.WriteLine("				cmdOK_onclick();")
Generator.WriteLine("			}")
Generator.WriteLine("      //-->")
Generator.WriteLine("		</script>")
' Because it runs at server, the server side can set this field's value and the script above can
' reach it through DisplayFieldColumn.UniqueID.
Generator.WriteLine("		<input type=""hidden"" runat=""server"" id=""DisplayFieldColumn"" />")
Generator.WriteLine("		<div style=""padding: 4px; width: 95%"">")
Generator.WriteLine("		  <div>")
Generator.WriteLine("        <asp:label id=""lblSystemError"" runat=""server"" forecolor=""red"" cssclass=""ErrorMessage""></asp:label>")
Generator.WriteLine("      </div>")
Generator.WriteLine("			<div>")
Generator.WriteLine("				<asp:label id=""lblCaption"" runat=""server"" Font-Bold=""True"" Height=""21px"">Select a lookup:</asp:label>				")
Generator.WriteLine("			</div>")
Generator.WriteLine("			<div>")
Generator.WriteLine("			  <asp:label id=""lblLabelSearch"" runat=""server"" cssclass=""LabelStyle"">Keyword search:</asp:label>")
Generator.WriteLine("			  &nbsp;<asp:textbox id=""txtKeywords"" cssclass=""TextBoxStyle"" tooltip=""Enter one or more words to search on"" runat=""server"" />")
Generator.WriteLine("			  &nbsp;<asp:button id=""cmdSearch"" runat=""server"" text=""Search"" CssClass=""ButtonStyle"" />")
Generator.WriteLine("			</div>")
Generator.WriteLine("			<div>")
' Columns are generated from the bound data, so its column order decides which column the script
' treats as the ID (first) and which as the description.
Generator.WriteLine("		    <asp:datagrid width=""100%"" id=""DataGrid1"" runat=""server"" BorderColor=""White"" BorderStyle=""none"" ")
Generator.WriteLine("			      CellSpacing=""1""	BorderWidth=""2px"" BackColor=""White"" AutoGenerateColumns=""true"" CellPadding=""2"" GridLines=""None"" ")
Generator.WriteLine("			      AllowSorting=""True"" AllowPaging=""True"" PagerStyle-Mode=""NumericPages"" Font-Names=""Arial"" Font-Size=""7pt"" pagesize=""10"">")
Generator.WriteLine("            <footerstyle forecolor=""Black"" backcolor=""#C6C3C6"" />")
Generator.WriteLine("            <selecteditemstyle font-bold=""True"" wrap=""False"" forecolor=""White"" backcolor=""#9471DE"" />")
Generator.WriteLine("            <edititemstyle wrap=""False"" />")
Generator.WriteLine("            <alternatingitemstyle wrap=""False"" verticalalign=""Top"" />")
Generator.WriteLine("            <itemstyle wrap=""False"" forecolor=""Black"" verticalalign=""Top"" backcolor=""#DEDFDE"" />")
Generator.WriteLine("            <headerstyle font-bold=""True"" forecolor=""#E7E7FF"" backcolor=""#4A3C8C"" />")
Generator.WriteLine("            <pagerstyle cssclass=""GridPagerStyle"" mode=""NumericPages"" />")
Generator.WriteLine("				  </asp:datagrid>")
Generator.WriteLine("			  	<asp:Label id=""lblNoneFound"" runat=""server"" Font-Size=""11pt"" Font-Names=""Arial"" Width=""264px""")
Generator.WriteLine("				  	Height=""56px"" Visible=""False"">No entries found.</asp:Label>")
Generator.WriteLine("			</div>			")
Generator.WriteLine("      <div style=""padding-top: 10px;"">")
' OK is a plain client button whose click runs only the script, with no postback.
Generator.WriteLine("			  <input id=""cmdOK"" type=""button"" value=""OK"" name=""cmdOK"" runat=""server"" class=""ButtonStyle"" onclick=""return cmdOK_onclick()"" />")
Generator.WriteLine("				<asp:button id=""cmdAdd"" Runat=""server"" CssClass=""ButtonStyle"" Text=""Add"" />				")
Generator.WriteLine("				<input class=""ButtonStyle"" id=""cmdCancel"" onclick=""return CloseScreen()"" type=""button"" value=""Cancel"" name=""cmdCancel"" runat=""server"" />")
Generator.WriteLine("				<asp:literal id=""ScriptHolder"" Runat=""server"" />")
Generator.WriteLine("			</div>")
Generator.WriteLine("			</div>")
End Sub

End Class
