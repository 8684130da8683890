''' <summary>
''' Emits the markup for an ASP.NET user control by passing text pieces to the generator in order,
''' taking the page language, code-file suffix and namespace from the generator's Parameters.
''' </summary>
Public Class Template

	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

		Generator.Write("<%@ Control Language=""")
		Generator.Write(Generator.Parameters("PageLanguage"))
		Generator.Write(""" AutoEventWireup=""false"" CodeFile=""PageGroupTabs.ascx.")
		Generator.Write(Generator.Parameters("PageSuffix"))
		Generator.Write(""" Inherits=""")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(".PageGroupTabs"" TargetSchema=""http://schemas.microsoft.com/intellisense/ie5"" %>")
		' The hidden input starts at 0 and runs at the server, so the selected tab can be carried
		' across postbacks.
		Generator.WriteLine("<input name=""CurrentlySelectedTab"" runat=""server"" id=""CurrentlySelectedTab"" type=""hidden"" value=""0"" />")
		Generator.WriteLine("<div id=""PageGroupTabsContainer"">")
		Generator.WriteLine("<asp:literal id=""litTableContents"" runat=""server""></asp:literal>")
		Generator.WriteLine("</div>")
		Generator.WriteLine("")

	End Sub

End Class
