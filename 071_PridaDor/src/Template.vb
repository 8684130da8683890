' Generates the markup of an ASP.NET user control for editing one content field, writing it piece
' by piece through the generator passed in. Only the control directive depends on input: it is
' built from the generator's CompanyName and RootName parameters. Everything after it is fixed
' text: tag registrations, a table with a label, text editor and required-field validator, then
' the command links and an audit control.
Option Strict On
Option Explicit On

Imports PelnoBex.SchemaHandler
Imports PelnoBex.BaseServices

Public Class Template

    Public Sub GenerateCode(ByRef Generator As SchemaHandlerADO.SchemaGenerator)

        ' Write adds no line break, so these pieces form one directive that the WriteLine below
        ' ends; with CompanyName "X" and RootName "Notes", Inherits becomes
        ' "X.Modules.Notes.EditNotes" and CodeFile becomes "EditNotes.ascx.vb".
        Generator.Write("<%@ Control language=""vb"" Inherits=""")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.Write(".Modules.")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write(".Edit")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write(""" CodeFile=""Edit")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx.vb"" AutoEventWireup=""false"" Explicit=""True"" %>")
        ' These registrations define the dnn label, texteditor and audit tags used below; dropping
        ' one leaves that tag unresolved in the emitted page.
        Generator.WriteLine("<%@ Register TagPrefix=""dnn"" TagName=""Label"" Src=""~/controls/LabelControl.ascx"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""dnn"" TagName=""TextEditor"" Src=""~/controls/TextEditor.ascx""%>")
        Generator.WriteLine("<%@ Register TagPrefix=""dnn"" TagName=""Audit"" Src=""~/controls/ModuleAuditControl.ascx"" %>")
        Generator.WriteLine("<table width=""650"" cellspacing=""0"" cellpadding=""0"" border=""0"" summary=""Edit Table"">")
        Generator.WriteLine(vbTab & "<tr valign=""top"">")
        Generator.WriteLine(vbTab & vbTab & "<td class=""SubHead"" width=""125""><dnn:label id=""lblContent"" runat=""server"" controlname=""lblContent"" suffix="":""></dnn:label></td>")
        Generator.WriteLine(vbTab & vbTab & "<td>")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<dnn:texteditor id=""txtContent"" runat=""server"" height=""200"" width=""500"" />")
        Generator.WriteLine(vbTab & vbTab & vbTab & "<asp:RequiredFieldValidator ID=""valContent"" resourcekey=""valContent.ErrorMessage"" ControlToValidate=""txtContent""")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "CssClass=""NormalRed"" Display=""Dynamic"" ErrorMessage=""<br>Content is required"" Runat=""server"" />")
        Generator.WriteLine(vbTab & vbTab & "</td>")
        Generator.WriteLine(vbTab & "</tr>")
        Generator.WriteLine("</table>")
        Generator.WriteLine("<p>")
        Generator.WriteLine("    <asp:linkbutton cssclass=""CommandButton"" id=""cmdUpdate"" resourcekey=""cmdUpdate"" runat=""server"" borderstyle=""none"" text=""Update""></asp:linkbutton>&nbsp;")
        ' Cancel and Delete set causesvalidation to False, so they still post back when the
        ' content is empty; Update does not, so the validator blocks it.
        Generator.WriteLine("    <asp:linkbutton cssclass=""CommandButton"" id=""cmdCancel"" resourcekey=""cmdCancel"" runat=""server"" borderstyle=""none"" text=""Cancel"" causesvalidation=""False""></asp:linkbutton>&nbsp;")
        Generator.WriteLine("    <asp:linkbutton cssclass=""CommandButton"" id=""cmdDelete"" resourcekey=""cmdDelete"" runat=""server"" borderstyle=""none"" text=""Delete"" causesvalidation=""False""></asp:linkbutton>&nbsp;")
        Generator.WriteLine("</p>")
        Generator.WriteLine("<dnn:audit id=""ctlAudit"" runat=""server"" />")

    End Sub
End Class
