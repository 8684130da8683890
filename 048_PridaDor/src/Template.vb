' Emits the markup of a settings user control by Write and WriteLine calls on the SchemaGenerator.
' The generator's CompanyName and RootName parameters fill in the Inherits class name and the
' table summary.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

	Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
		' Write adds no line break, so the Inherits value is built across the next calls;
		' CompanyName "Co" and RootName "Blog" give Co.Modules.Blog.Settings.
		Generator.Write("<%@ Control Language=""vb"" AutoEventWireup=""false"" CodeFile=""Settings.ascx.vb"" Inherits=""")
		Generator.Write(Generator.Parameters("CompanyName"))
		Generator.Write(".Modules.")
		Generator.Write(Generator.Parameters("RootName"))
		Generator.WriteLine(".Settings"" %>")
		Generator.WriteLine("<%@ Register TagPrefix=""dnn"" TagName=""Label"" Src=""~/controls/LabelControl.ascx"" %>")
		Generator.Write("<table cellspacing=""0"" cellpadding=""2"" border=""0"" summary=""")
		Generator.Write(Generator.Parameters("RootName"))
		Generator.WriteLine(" Settings Design Table"">")
		Generator.WriteLine("    <tr>")
		' The label's controlname refers to the txtTemplate textbox id, so the two must be renamed
		' together.
		Generator.WriteLine("        <td class=""SubHead"" width=""150""><dnn:label id=""lblTemplate"" runat=""server"" controlname=""txtTemplate"" suffix="":""></dnn:label></td>")
		Generator.WriteLine("        <td valign=""bottom"" >")
		Generator.WriteLine("            <asp:textbox id=""txtTemplate"" cssclass=""NormalTextBox"" width=""390"" columns=""30"" textmode=""MultiLine"" rows=""10"" maxlength=""2000"" runat=""server"" />")
		Generator.WriteLine("        </td>")
		Generator.WriteLine("    </tr>")
		Generator.WriteLine("</table>")
	End Sub

End Class
