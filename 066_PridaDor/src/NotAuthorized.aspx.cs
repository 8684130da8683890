/*
 * Emits the markup of an ASP.NET page telling the user they are not authorized, writing it piece
 * by piece through a SchemaGenerator. Literal markup is interleaved with values read from the
 * generator's Parameters, so those values must be set before GenerateCode is called. The Template
 * holds no state; all output goes to the passed generator in call order.
 */
namespace PridaDor
{
    public class Template
    {
        #region Generate Code

        /// <summary>
        /// Write continues the current output line and WriteLine ends it, so each directive comes
        /// out on its own line.
        /// </summary>
        public void GenerateCode(ref PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator Generator)
        {
#line 2 "NotAuthorized.aspx.cs"
            // For example, with PageSuffix "cs", PageLanguage "C#" and NameSpace "App", this
            // directive reads CodeFile="NotAuthorized.aspx.cs" ... Language="C#" ...
            // Inherits="App.NotAuthorized".
            Generator.Write("<%@ Page CodeFile=\"NotAuthorized.aspx.");
#line default
#line hidden
#line 2 "NotAuthorized.aspx.cs"
            Generator.Write(Generator.Parameters("PageSuffix"));
#line default
#line hidden
#line 2 "NotAuthorized.aspx.cs"
            Generator.Write("\" MasterPageFile=\"~/MasterPage.master\" Language=\"");
#line default
#line hidden
#line 2 "NotAuthorized.aspx.cs"
            Generator.Write(Generator.Parameters("PageLanguage"));
#line default
#line hidden
#line 2 "NotAuthorized.aspx.cs"
            Generator.Write("\" AutoEventWireup=\"false\" Inherits=\"");
#line default
#line hidden
#line 2 "NotAuthorized.aspx.cs"
            Generator.Write(Generator.Parameters("NameSpace"));
#line default
#line hidden
#line 2 "NotAuthorized.aspx.cs"
            Generator.WriteLine(".NotAuthorized\" %>");
#line default
#line hidden
#line 3 "NotAuthorized.aspx.cs"
            Generator.Write("<%@ MasterType TypeName=\"");
#line default
#line hidden
#line 3 "NotAuthorized.aspx.cs"
            Generator.Write(Generator.Parameters("Namespace"));
#line default
#line hidden
#line 3 "NotAuthorized.aspx.cs"
            Generator.WriteLine(".CATBaseMaster\" %>");
#line default
#line hidden
#line 4 "NotAuthorized.aspx.cs"
            // The PageGroupTabs tag written inside the content block relies on this registration
            // of the Include prefix.
            Generator.WriteLine("<%@ Register TagPrefix=\"Include\" TagName=\"PageGroupTabs\" Src=\"~/_uc/PageGroupTabs.ascx" +
                    "\" %>");
#line default
#line hidden
#line 5 "NotAuthorized.aspx.cs"
            Generator.Write("<%@ Import Namespace=\"");
#line default
#line hidden
#line 5 "NotAuthorized.aspx.cs"
            Generator.Write(Generator.Parameters("NameSpace"));
#line default
#line hidden
#line 5 "NotAuthorized.aspx.cs"
            Generator.WriteLine("\" %>");
#line default
#line hidden
#line 6 "NotAuthorized.aspx.cs"
            // The page body fills the master page's PageContent placeholder.
            Generator.WriteLine("<asp:Content id=\"Content1\" ContentPlaceHolderid=\"PageContent\" Runat=\"Server\">");
#line default
#line hidden
#line 7 "NotAuthorized.aspx.cs"
            Generator.WriteLine("<Include:PageGroupTabs id=\"PageGroupTabs1\" runat=\"server\"></Include:PageGroupTabs>" +
                    "");
#line default
#line hidden
#line 8 "NotAuthorized.aspx.cs"
            Generator.WriteLine("    You are not authorized to go to this screen.");
#line default
#line hidden
#line 9 "NotAuthorized.aspx.cs"
            Generator.WriteLine("</asp:Content>");
#line default
#line hidden
        }

        #endregion

        public Template()
        {

        }
    }
}
