' Writes the markup of an ASP.NET content page by streaming literal text into a caller-supplied
' SchemaGenerator, taking the page language, code-file suffix and namespace from the generator's
' Parameters. Write calls append to the current output line and WriteLine calls end it, so the
' directives at the top are built from several pieces. The body declares server controls with
' fixed ids, mostly empty or hidden, for a code-behind class to fill at run time. Any id changed
' here must also change in that code-behind.
Option Explicit On 

Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
  ''' <summary>
  ''' Emits the whole page in one pass, top to bottom, so the order of calls is the order of the
  ''' output text. Generator is passed ByRef but is never reassigned here; only its Write, WriteLine
  ''' and Parameters members are used.
  ''' </summary>
  Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
    ' The Page directive is split over seven calls so the three parameter values can be spliced
    ' in. With PageLanguage "VB", PageSuffix "vb" and NameSpace "Acme", the line becomes <%@ Page
    ' Language="VB" MasterPageFile="~/MasterPage.master" AutoEventWireup="false"
    ' CodeFile="CatResourceView.aspx.vb" Inherits="Acme.CatResourceView" %>. Doubled quotes in the
    ' VB literals each emit one quote character.
    Generator.Write("<%@ Page Language=""")
    Generator.Write(Generator.Parameters("PageLanguage"))
    Generator.Write(""" MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""CatResourceView.aspx.")
    Generator.Write(Generator.Parameters("PageSuffix"))
    Generator.Write(""" Inherits=""")
    Generator.Write(Generator.Parameters("NameSpace"))
    Generator.WriteLine(".CatResourceView"" %>")
    ' The MasterType directive gives the generated page a strongly typed Master property of the
    ' namespace-qualified CATBaseMaster class.
    Generator.Write("<%@ MasterType TypeName=""")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(".CATBaseMaster"" %>")
    ' This Register directive is what lets the Include:PageGroupTabs tag below resolve to the user
    ' control.
    Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
    ' Everything up to the closing tag at the end of the method fills the master page's
    ' PageContent placeholder, so no markup may be emitted after that closing tag.
    Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
    Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
    ' Controls marked Visible False are not rendered to the browser, but they still exist as
    ' server controls that the code-behind can read and set.
    Generator.WriteLine("<asp:TextBox id=""txtReturnTo"" runat=""server"" visible=""False""></asp:TextBox>")
    Generator.WriteLine("<asp:TextBox id=""txtResourceTypeID"" runat=""server"" visible=""False""></asp:TextBox>")
    Generator.WriteLine("<asp:TextBox id=""txtOriginalValueResourceID"" runat=""server"" visible=""False""></asp:TextBox>")
    Generator.WriteLine("<asp:Label id=""lblResourceTypeID"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblResourceID"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblAddedBy"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblAddedDateTime"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblLastUpdatedBy"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblIsApproved"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblApprovedBy"" runat=""server"" Visible=""False""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblApprovedDataTime"" runat=""server"" Visible=""False""></asp:Label>")
    ' lblError is the only label in this group left visible, so any text set on it shows in bold
    ' red.
    Generator.WriteLine("<asp:Label id=""lblError"" runat=""server"" Font-Bold=""True"" ForeColor=""red""></asp:Label>")
    Generator.WriteLine("<asp:Label id=""lblResourceTypeName"" runat=""server"" visible=""false""></asp:Label>")
    Generator.WriteLine("<table class=""DefaultText"" width=""100%"">")
    Generator.WriteLine("  <tr valign=""top"">")
    ' Tab characters inside these literals are copied into the output as they are; they only
    ' affect indentation.
    Generator.WriteLine("    <td colspan=""2"">	")
    Generator.WriteLine("			<h2><asp:Label id=""lblResourceName"" visible=""false"" runat=""server""></asp:Label></h2>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("  <tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">	")
    Generator.WriteLine("			<asp:Label cssclass=""DefaultText"" id=""lblResourceText"" runat=""server""></asp:Label>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("	<tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">	")
    Generator.WriteLine("			<asp:Panel cssclass=""DefaultText"" id=""pnlAttributes"" Runat=""server""></asp:Panel>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("	<tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">")
    Generator.WriteLine("			<asp:Label id=""lblLabelRelatedResources"" Runat=""server""><h4>Related Resources</h4></asp:Label>")
    ' A div with runat="server" becomes a server control, so the code-behind can fill the
    ' related-resources list by its id.
    Generator.WriteLine("			<div id=""divRelated"" runat=""server""></div>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("	<tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">")
    Generator.WriteLine("			<div id=""EditLink"" runat=""server"">")
    Generator.WriteLine("				<hr />")
    Generator.WriteLine("				<asp:Hyperlink id=""lnkEdit"" cssClass=""NormalText"" runat=""server"" Text=""Edit this resource"" />")
    Generator.WriteLine("			</div>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("	<tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">")
    ' The feedback block is hidden with inline CSS rather than Visible False. It is still
    ' rendered, so changing its style is enough to show it.
    Generator.WriteLine("			<div id=""FeedBack"" runat=""server"" style=""DISPLAY:none"">")
    ' The <%= %> block is written out as literal text and is evaluated only when the generated
    ' page renders. At that point it puts lblResourceID.Text into the query string of the 520 by
    ' 570 popup window.
    Generator.WriteLine("				<input type=""button"" value=""Give Feedback on this Resource"" onclick=""window.open('ResourceFeedback.aspx?Resourceid=<%=lblResourceID.Text%>','','scrollbars=yes,width=520,height=570');"" />")
    Generator.WriteLine("				<br />")
    Generator.WriteLine("				<br />")
    Generator.WriteLine("				<table class=""DefaultText"" border=""1"" cellpadding=""5"" cellspacing=""0"">")
    Generator.WriteLine("					<tr>")
    ' runat="server" is needed on this plain img tag for ASP.NET to resolve the ~ path against the
    ' application root.
    Generator.WriteLine("						<td><img src=""~/images/voting.gif"" runat=""server"" width=""30"" alt="""" /></td>")
    Generator.WriteLine("						<td><b>Rate this resource:</b></td>")
    Generator.WriteLine("						<td>")
    ' Each ListItem has only inner text, so its Text and Value are both the digit, from 1 to 5.
    Generator.WriteLine("							<asp:RadioButtonList id=""rdoRating"" Runat=""server"" RepeatDirection=""Horizontal"" CssClass=""DefaultText"">")
    Generator.WriteLine("								<asp:ListItem>1</asp:ListItem>")
    Generator.WriteLine("								<asp:ListItem>2</asp:ListItem>")
    Generator.WriteLine("								<asp:ListItem>3</asp:ListItem>")
    Generator.WriteLine("								<asp:ListItem>4</asp:ListItem>")
    Generator.WriteLine("								<asp:ListItem>5</asp:ListItem>")
    Generator.WriteLine("							</asp:RadioButtonList>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("						<td>")
    ' With AutoEventWireup set to false in the directive above, a Click handler for this button
    ' must be wired explicitly in the code-behind.
    Generator.WriteLine("							<asp:Button id=""btnRating"" Runat=""server"" Text=""Vote""></asp:Button>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("				</table>")
    Generator.WriteLine("			</div>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    Generator.WriteLine("	<tr valign=""top"">")
    Generator.WriteLine("    <td colspan=""2"">")
    ' IndexingInfo wraps all the summary fields, so the code-behind can hide the whole block
    ' through one server control.
    Generator.WriteLine("			<div id=""IndexingInfo"" runat=""server"">")
    Generator.WriteLine("				<hr />			")
    Generator.WriteLine("				<table border=""0"" class=""SummaryInfo"" width=""80%"">")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td colspan=""2"">")
    Generator.WriteLine("							<asp:Label id=""lblLabelLastUpdatedDateTime"" cssclass=""SummaryLabelStyle"" runat=""server"">Last Updated:</asp:Label>")
    Generator.WriteLine("							<asp:Label cssclass=""SummaryValueStyle"" id=""lblLastUpdatedDateTime"" runat=""server""></asp:Label>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td>			")
    Generator.WriteLine("							<asp:Label id=""lblLabelBy"" cssclass=""SummaryLabelStyle"" runat=""server"">By:&nbsp;</asp:Label>")
    Generator.WriteLine("							<asp:Label id=""lblAuthor""  CssClass=""SummaryValueStyle"" runat=""server""></asp:Label>&nbsp;")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("						<td>")
    Generator.WriteLine("							<asp:Label id=""lblLabelOrg"" cssclass=""SummaryLabelStyle"" runat=""server"">&nbsp; &nbsp; <b>Organisation:</b>&nbsp;&nbsp;</asp:Label>")
    Generator.WriteLine("							<asp:Label id=""lblOrganisation"" CssClass=""SummaryValueStyle"" runat=""server""></asp:Label>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td colspan=""2"">")
    Generator.WriteLine("							<asp:Label id=""lblLabelEmail""  CssClass=""SummaryLabelStyle"" runat=""server"">Contact:&nbsp;</asp:Label>")
    Generator.WriteLine("							<asp:Label id=""lblEmail""  CssClass=""SummaryValueStyle"" runat=""server""></asp:Label>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td colspan=""2"">")
    ' The summary heading is hidden by default and has no value label of its own in this markup.
    Generator.WriteLine("							<asp:Label id=""lblLabelSummary"" runat=""server"" cssclass=""SummaryLabelStyle"" visible=""false"">")
    Generator.WriteLine("							<b>Summary:</b>")
    Generator.WriteLine("							</asp:Label>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td colspan=""2"">			")
    Generator.WriteLine("							<asp:Label cssclass=""SummaryLabelStyle"" id=""lblLabelResourceDate"" runat=""server"">Resource Date:</asp:Label>")
    Generator.WriteLine("							<asp:Label cssclass=""SummaryValueStyle"" id=""lblResourceDate"" runat=""server""></asp:Label>")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td>")
    Generator.WriteLine("							<asp:Label cssclass=""SummaryLabelStyle"" id=""lblLabelResourceSource"" runat=""server"">Source:</asp:Label>")
    Generator.WriteLine("							<asp:Label cssclass=""SummaryValueStyle"" id=""lblResourceSource"" runat=""server""></asp:Label>	")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>")
    Generator.WriteLine("					<tr valign=""top"">")
    Generator.WriteLine("						<td>")
    ' Both category labels are emitted empty and rely on the code-behind to supply their text.
    Generator.WriteLine("							<asp:Label cssclass=""SummaryLabelStyle"" id=""lblCategories"" runat=""server""></asp:Label>  ")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("						<td>")
    Generator.WriteLine("							<asp:Label cssclass=""SummaryLabelStyle"" id=""lblGlobalCategories"" runat=""server""></asp:Label>	  ")
    Generator.WriteLine("						</td>")
    Generator.WriteLine("					</tr>						")
    Generator.WriteLine("				</table>")
    Generator.WriteLine("			</div>")
    Generator.WriteLine("		</td>")
    Generator.WriteLine("	</tr>")
    ' The outer table closes before the Content element, matching the nesting opened above.
    Generator.WriteLine("</table>")
    Generator.WriteLine("</asp:Content>")
  End Sub
End Class
