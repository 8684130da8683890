/*
 * Writes the markup of an ASP.NET Web Forms admin landing page, text piece by text piece, through
 * the generator passed in. The page directive's code-behind suffix, language and inherited class
 * come from the generator's parameters, so those must be set before the call. Everything after the
 * directives is fixed markup: a content block for the master page holding a tab user control, a
 * logo, a welcome line and a bulleted list of admin features. Output is appended in call order, so
 * the order of the calls is the order of the page.
 */
namespace PridaDor
{
    using PelnoBex.BaseServices;
    using PelnoBex.BaseServices.Generator;
	
	public class Template 
	{


		public Template()
		{
		}

		/// <summary>
		/// Generator is passed by ref but never reassigned. Parameter values are inserted as they
		/// are, without escaping, so a value containing a double quote would end its attribute
		/// early.
		/// </summary>
		public void GenerateCode(ref PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator Generator)
		{

// Write continues the current line and WriteLine ends it, so these calls build one directive line.
// For example, PageSuffix "cs", PageLanguage "C#" and NameSpace "MyApp" give
// CodeFile="AdminDefault.aspx.cs", Language="C#" and Inherits="MyApp.AdminDefault".
Generator.Write("<%@ Page CodeFile=\"AdminDefault.aspx.");
Generator.Write(Generator.Parameters("PageSuffix"));
Generator.Write("\" MasterPageFile=\"~/MasterPage.master\" Language=\"");
Generator.Write(Generator.Parameters("PageLanguage"));
Generator.Write("\" AutoEventWireup=\"false\" Inherits=\"");
Generator.Write(Generator.Parameters("NameSpace"));
Generator.WriteLine(".AdminDefault\" %>");
// MasterType gives the page typed access to its master page's members; the namespace part is read
// from the "Namespace" parameter key.
Generator.Write("<%@ MasterType TypeName=\"");
Generator.Write(Generator.Parameters("Namespace"));
Generator.WriteLine(".CATBaseMaster\" %>");
// The Register directive maps the Include prefix to the user control, which lets the
// Include:PageGroupTabs tag below resolve.
Generator.WriteLine("<%@ Register TagPrefix=\"Include\" TagName=\"PageGroupTabs\" Src=\"~/_uc/PageGroupTabs.ascx\" %>");
// Importing the namespace lets the page's inline expressions use its types without qualification.
Generator.Write("<%@ Import Namespace=\"");
Generator.Write(Generator.Parameters("NameSpace"));
Generator.WriteLine("\" %>");
// ContentPlaceHolderid has to match a placeholder named PageContent in the master page; all markup
// up to the closing tag is placed there.
Generator.WriteLine("<asp:Content id=\"Content1\" ContentPlaceHolderid=\"PageContent\" Runat=\"Server\">");
Generator.WriteLine("<Include:PageGroupTabs id=\"PageGroupTabs1\" runat=\"server\"></Include:PageGroupTabs>");
Generator.WriteLine("<table border=\"0\" width=\"100%\">");
Generator.WriteLine("  <tr>");
Generator.WriteLine("    <td>");
Generator.WriteLine("      <br/>");
// The <%= %> expressions are written out as literal text, so they are evaluated when the generated
// page is served, not while it is generated.
Generator.WriteLine("                <img src=\"<%=Settings.GetImageDirForUserControl()%>/CATLogo.gif\" alt=\"CAT Logo\" />");
Generator.WriteLine("                <br />");
Generator.WriteLine("                <br />");
Generator.WriteLine("                Welcome to the <%=Settings.HeaderTitle%> Web Application Admin Page<br />");
Generator.WriteLine("                <br />");
Generator.WriteLine("                This page has been created using CAT (Fenbevio's Automation Technology).<br />");
Generator.WriteLine("                <br />");
Generator.WriteLine("                This Admin page - admindefault.aspx - is a simple aspx page that you can modify to meet your needs.<br />");
Generator.WriteLine("                <br />");
// From here to the end of the list, the text is static and uses no generator parameters.
Generator.WriteLine("                The Admin page provides a host of facilities to help you configure the application.  Any changes you make through the Admin section will also be picked up in CAT should you choose to re-run the CAT Automation Framework wizard through Visual Studio.  To do this you need to right click on the solution name in the solution explorer and choose Add New Item and then select CAT Item to re-run the wizard.<br />");
Generator.WriteLine("                <br />");
Generator.WriteLine("                The Admin menu gives you access to a range of features which mirrors many of those available when using CAT from Visual Studio - however, in this case they are limited to those that can be changed without requiring additional code to be generated.  This includes:<br />");
Generator.WriteLine("                <ul>");
Generator.WriteLine("                    <li>Maintain Menu - this will allow you to quickly add new menu groups/items or hide");
Generator.WriteLine("                        groups/items</li>");
Generator.WriteLine("                    <li>Maintain Meta Data - this section will allow you to quickly turn off or on fields");
Generator.WriteLine("                        and generally change the way the application works</li>");
Generator.WriteLine("                    <li>Maintain Tabs - if you have chosen to display related data using tabs then you will");
Generator.WriteLine("                        be able to show/hide or rename tabs</li>");
Generator.WriteLine("                    <li>Maintain Resources - if you have chosen the Content Management sub component then");
Generator.WriteLine("                        you will allow you to create and modify resources</li>");
Generator.WriteLine("                    <li>Maintain Settings - will allow you to quickly change various aspects of the look");
Generator.WriteLine("                        and feel of the application</li>");
Generator.WriteLine("                    <li>Maintain Users - will allow you to add or remove users and allocate them to new");
Generator.WriteLine("                        roles</li>");
Generator.WriteLine("                    <li>Change Password - will allow you to change the password of the account you are logged");
Generator.WriteLine("                        into</li>");
Generator.WriteLine("                    <li>Maintain Roles - allows you to add or change existing roles to be used through the");
Generator.WriteLine("                        application. Assignment of roles to individual pages needs to be set in CAT.</li>");
Generator.WriteLine("                </ul>");
Generator.WriteLine("    </td>");
Generator.WriteLine("  </tr>");
Generator.WriteLine("</table>");
// Closes the content block opened earlier; this is the last text written, so the page ends here.
Generator.WriteLine("</asp:Content>");
		}

	}
}
