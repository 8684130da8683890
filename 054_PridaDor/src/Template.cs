/*
 * Emits the markup of an ASP.NET user control, a page-size selector for a grid, through the
 * supplied generator, writing the text in the order it must appear in the output file. Only the
 * Namespace, PageLanguage and PageSuffix parameters are substituted at generation time; everything
 * else is fixed text.
 */
using PelnoBex.BaseServices.Generator;
using PelnoBex.SchemaHandler.SchemaHandlerADO;

namespace PridaDor
{
	public class Template
	{
	
		/// <summary>
		/// Write continues the current output line and WriteLine ends it, so each directive line is
		/// assembled from several pieces.
		/// </summary>
		public void GenerateCode(ref SchemaGenerator Generator) 
		{
			Generator.Write("<%@ Import Namespace=\"");
			Generator.Write(Generator.Parameters("Namespace"));
			Generator.WriteLine("\"%>");
			Generator.Write("<%@ Control Language=\"");
			Generator.Write(Generator.Parameters("PageLanguage"));
			// For example, with PageSuffix "cs" the directive names the code file
			// GridPageSizer.ascx.cs, and Inherits joins Namespace with ".GridPageSizer", so both
			// must match the code-behind class.
			Generator.Write("\" AutoEventWireup=\"false\" CodeFile=\"GridPageSizer.ascx.");
			Generator.Write(Generator.Parameters("PageSuffix"));
			Generator.Write("\" Inherits=\"");
			Generator.Write(Generator.Parameters("Namespace"));
			Generator.WriteLine(".GridPageSizer\" TargetSchema=\"http://schemas.microsoft.com/intellisense/ie5\"%>");
			Generator.WriteLine("<div style=\"WIDTH:100%\">	");          
			Generator.WriteLine("	<table width=\"100%\" border=0 cellpadding=0 cellspacing=0>");
			Generator.WriteLine("  <tr>");
			// The <%= %> expressions are written verbatim and evaluated only when the generated
			// control runs, choosing the left, middle and right header images from Settings.
			Generator.WriteLine("		<td width=\"523\" valign=\"middle\" background=\"<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.HeaderStyle %>-<%= Settings.HeaderColorScheme %>-left.gif\">");
			Generator.WriteLine("			<table id=\"Table3\">");
			Generator.WriteLine("				<tr>");
			Generator.WriteLine("					<td>						");
			Generator.WriteLine("						<div runat=\"server\" id=\"Options\">");
			Generator.WriteLine("							<span class=\"GridPageSizerOptions\">&nbsp;Number of records to display</span>");
			// The four radio buttons share one GroupName, so only one can be selected at a time,
			// and AutoPostBack posts the page back on each change; the fourth starts hidden.
			Generator.WriteLine("							<asp:radiobutton CssClass=\"GridPageSizerOptions\" AutoPostBack=\"True\" id=\"opt1\" GroupName=\"PageSizeOptions\" runat=\"server\" />");
			Generator.WriteLine("							<asp:radiobutton CssClass=\"GridPageSizerOptions\" AutoPostBack=\"True\" id=\"opt2\" GroupName=\"PageSizeOptions\" runat=\"server\" />");
			Generator.WriteLine("							<asp:radiobutton CssClass=\"GridPageSizerOptions\" AutoPostBack=\"True\" id=\"opt3\" GroupName=\"PageSizeOptions\" runat=\"server\" />");
			Generator.WriteLine("							<asp:radiobutton CssClass=\"GridPageSizerOptions\" AutoPostBack=\"True\" id=\"opt4\" visible=\"False\" GroupName=\"PageSizeOptions\" runat=\"server\" />");
			Generator.WriteLine("						</div>");
			Generator.WriteLine("					</td>");
			Generator.WriteLine("				</tr>");
			Generator.WriteLine("			</table>");
			Generator.WriteLine("		</td>");
			Generator.WriteLine("		<td background=\"<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.HeaderStyle %>-<%= Settings.HeaderColorScheme %>-middle.gif\">&nbsp;</td>");
			Generator.WriteLine("		<td width=\"100\" background=\"<%=Settings.GetImageDirForUserControl()%>/header<%= Settings.HeaderStyle %>-<%= Settings.HeaderColorScheme %>-right.gif\" align=center valign=\"middle\"></td></tr>		");
			Generator.WriteLine("	</table>");
			Generator.WriteLine("</div>");
		}
	}
}
