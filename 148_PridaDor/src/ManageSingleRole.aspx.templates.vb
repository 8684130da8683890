''' <summary>
''' Generates the markup of an ASP.NET Web Forms content page for managing the members of a single
''' role. GenerateCode reads three values from the generator's Parameters (PageLanguage, PageSuffix
''' and Namespace) and writes the page text strictly in call order, so the Page directive comes
''' first and the Content element opened early is closed last. The markup declares the controls and
''' the handler names RetrieveLetter and EnabledChanged, which a code-behind class must supply. The
''' binding expressions in the markup are emitted as literal text and run only when the generated
''' page is bound.
''' </summary>
Public Class Template

	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

		' The directive is assembled from separate Write calls, and only the final WriteLine ends
		' the line. For example, PageLanguage "VB", PageSuffix "vb" and Namespace "App" give
		' CodeFile="ManageSingleRole.aspx.vb" and Inherits="App.ManageSingleRole".
		Generator.Write("<%@ Page language=""")
		Generator.Write(Generator.Parameters("PageLanguage"))
		Generator.Write(""" MasterPageFile=""~/MasterPage.master"" CodeFile=""ManageSingleRole.aspx.")
		Generator.Write(Generator.Parameters("PageSuffix"))
		Generator.Write(""" AutoEventWireup=""false"" Inherits=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(".ManageSingleRole"" %>")
		' Qualifies the master type with the same Namespace parameter, so the page's Master
		' property is typed to that class in the generated namespace.
		Generator.Write("<%@ MasterType TypeName=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(".CATBaseMaster"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
		Generator.WriteLine("<%@ Import Namespace=""Cyralor.Framework"" %>")
		' Imports the generated namespace into the page, so binding expressions such as the one
		' for the role checkbox can name its types without qualification.
		Generator.Write("<%@ Import Namespace=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(""" %>")
		' The ContentPlaceHolderid must match a placeholder in MasterPage.master. Everything
		' written up to the closing tag near the end lands inside this region.
		Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
		Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")

' HTML View Section Item 0
Generator.WriteLine("<table class=""DefaultText"">")
' Each doubled quote in these VB literals becomes one quote in the emitted markup, and tabs and
' spaces are copied exactly as written.
Generator.WriteLine("	<tr>")
Generator.WriteLine("		<td class=""TextBoxStyle"">")
Generator.WriteLine("			<asp:literal runat=""server"" text=""Use this page to manage the members in the specified role. To add a user to the role, search for the user name and then select 'User Is In Role' for that user."" />")
Generator.WriteLine("			<br/>")
Generator.WriteLine("			<br/>")
Generator.WriteLine("			<asp:literal runat=""server"" text=""Role:"" />")
Generator.WriteLine("			<asp:label id=""roleName"" runat=""server"" font-bold=""true"">")
Generator.WriteLine("			</asp:label>")
Generator.WriteLine("		</td>")
Generator.WriteLine("  </tr>")
Generator.WriteLine("  <tr>")
Generator.WriteLine("		<td>")
Generator.WriteLine("			<table>")
Generator.WriteLine("				<tr valign=""top"">")
Generator.WriteLine("					<td>")
Generator.WriteLine("						<table cellspacing=""0"" cellpadding=""5"" class=""lrbBorders"">")
Generator.WriteLine("							<tr>")
Generator.WriteLine("								<td class=""callOutStyle"">")
Generator.WriteLine("									<asp:literal runat=""server"" text=""Search For Users"" />")
Generator.WriteLine("								</td>")
Generator.WriteLine("							</tr>")
Generator.WriteLine("							<tr>")
Generator.WriteLine("								<td class=""bodyTextNoPadding"">")
Generator.WriteLine("									<asp:literal runat=""server"" text=""Search By:"" />")
Generator.WriteLine("									<asp:dropdownlist id=""dropDown1"" runat=""server"">")
' These list items carry only text, so each item's value is the same as its text.
Generator.WriteLine("									<asp:listitem text=""User name""/>")
Generator.WriteLine("									<asp:listitem text=""Email""/>")
Generator.WriteLine("									</asp:dropdownlist>")
Generator.WriteLine("									&nbsp;<asp:literal runat=""server"" text=""for:""/>")
Generator.WriteLine("									<asp:textbox runat=""server"" id=""textBox1"" width=""11em""/>")
Generator.WriteLine("									&nbsp;")
Generator.WriteLine("									<asp:Button runat=""server"" id=""cmdSearch"" cssclass=""ButtonStyle"" text=""Find User""/>")
Generator.WriteLine("									<br />")
Generator.WriteLine("									<asp:Label runat=""server"" id=""alphabetInfo"" Text=""Wildcard characters * and ? are permitted.""/><br/>")
' Each repeater item raises RetrieveLetter with command name Display and an argument equal to that
' item's bound value. The handler therefore learns which entry was clicked, but it must itself
' fill the repeater's data source.
Generator.WriteLine("									<asp:repeater runat=""server"" id=""repeater"" onitemcommand=""RetrieveLetter"">")
Generator.WriteLine("										<itemtemplate>")
' The <%# %> text goes out unchanged. ASP.NET evaluates it for each item only when the repeater is
' data-bound.
Generator.WriteLine("											<asp:linkbutton runat=""server"" id=""linkButton1"" text=""<%#Container.DataItem%>"" forecolor=""black"" commandname=""Display"" commandargument=""<%#Container.DataItem%>"" />")
Generator.WriteLine("										&nbsp;")
Generator.WriteLine("										</itemtemplate>")
Generator.WriteLine("									</asp:repeater>")
Generator.WriteLine("								</td>")
Generator.WriteLine("							</tr>")
Generator.WriteLine("						</table>")
' Marked runat="server" so the code-behind can reach the grid's container, for example to show or
' hide it.
Generator.WriteLine("						<table id=""containerTable"" runat=""server"" border=""0"" cellspacing=""0"" cellpadding=""0""  class=""itemDetailsContainer"">")
Generator.WriteLine("              <tr align=""left"" valign=""top"">")
Generator.WriteLine("								<td style=""width:62%;height:100%;"" class=""lrbBorders"">")
' Column generation is off, so only the two template columns below appear. With pagesize 7, for
' example, 20 matching users give three numeric pager pages of 7, 7 and 6 rows.
Generator.WriteLine("									<asp:gridview runat=""server"" id=""grdRoles"" allowpaging=""true"" cellspacing=""0"" cellpadding=""5"" autogeneratecolumns=""False"" pagesize=""7"" width=""100%"" UseAccessibleHeader=""true"">")
Generator.WriteLine("										<rowstyle cssclass=""gridRowStyle"" />")
Generator.WriteLine("										<alternatingrowstyle cssclass=""gridAlternatingRowStyle"" />")
Generator.WriteLine("										<headerstyle cssclass=""callOutStyle"" font-bold=""true"" height=""10""/>")
Generator.WriteLine("										<selectedrowstyle cssclass=""gridSelectedRowStyle""/>")
Generator.WriteLine("										<pagerstyle cssclass=""gridPagerStyle""/>")
Generator.WriteLine("										<pagersettings mode=""Numeric""/>")
Generator.WriteLine("										<columns>")
Generator.WriteLine("											<asp:TemplateField headertext=""Username"">")
Generator.WriteLine("	                      <itemtemplate>")
' The attribute uses single quotes so the double quotes around "UserName" need no further escaping
' in the emitted page.
Generator.WriteLine("						              <asp:label runat=""server"" id=""userNameLink"" forecolor='black' text='<%#DataBinder.Eval(Container.DataItem, ""UserName"")%>'/>")
Generator.WriteLine("										    </itemtemplate>")
Generator.WriteLine("											</asp:TemplateField>	")
Generator.WriteLine("											<asp:TemplateField headertext=""User Is In Role"" >")
Generator.WriteLine("												<headerstyle horizontalalign=""center"" />")
Generator.WriteLine("												<itemstyle horizontalalign=""center"" />")
Generator.WriteLine("												<itemtemplate>")
' Each row's box starts checked when Roles.IsUserInRole reports that user in Settings.CurrentRole.
' Autopostback makes every toggle post back immediately to EnabledChanged.
Generator.WriteLine("													<asp:checkbox runat=""server"" oncheckedchanged=""EnabledChanged"" autopostback=""true"" checked='<%#Roles.IsUserInRole(DataBinder.Eval(Container.DataItem, ""UserName"").ToString(), Convert.ToString(Settings.CurrentRole))%>' />")
Generator.WriteLine("												</itemtemplate>")
Generator.WriteLine("											</asp:TemplateField>")
Generator.WriteLine("                    </columns>")
Generator.WriteLine("                  </asp:gridview>")
Generator.WriteLine("		            </td>")
Generator.WriteLine("					    </tr>")
Generator.WriteLine("						</table>")
' With view state off and visible="false", the label starts hidden on every request, so code must
' show it again on each request where it applies.
Generator.WriteLine("						<asp:label runat=""server"" id=""notFoundUsers"" cssclass=""bodyTextNoPadding"" enableViewState=""false"" visible=""false"" text=""No users found for this search.""/>")
Generator.WriteLine("					</td>")
Generator.WriteLine("				</tr>")
Generator.WriteLine("			</table>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("	<tr valign=""top"">")
Generator.WriteLine("		<td>")
' causesvalidation="False" lets the Clear button post back even when validators on the page would
' fail.
Generator.WriteLine("			<asp:Button id=""cmdClear"" runat=""server"" ToolTip=""Clear these search criteria and start afresh"" Text=""Clear"" CssClass=""ButtonStyle"" causesvalidation=""False""></asp:Button>")
Generator.WriteLine("		</td>")
Generator.WriteLine("	</tr>")
Generator.WriteLine("</table>			")

' HTML Section End Item 0


		Generator.WriteLine("</asp:Content>")
		Generator.WriteLine("")

	End Sub

End Class
