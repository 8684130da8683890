' Emits the markup of a user control: a directive inheriting a view class named from the
' CompanyName and RootName parameters, an audit control registration, and a data list whose items
' show an edit link and a content label.
Imports PelnoBex.BaseServices

Public Class Template


    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        ' The directive is built from several Write calls and ends its line only at the WriteLine
        ' below.
        Generator.Write("<%@ Control language=""vb"" Inherits=""")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.Write(".Modules.")
        ' Parameters are spliced in verbatim, so RootName "Foo" yields class
        ' ".Modules.Foo.ViewFoo" and code file "ViewFoo.ascx.vb".
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write(".View")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write(""" CodeFile=""View")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx.vb"" AutoEventWireup=""false"" Explicit=""True"" %>")
        Generator.WriteLine("<%@ Register TagPrefix=""dnn"" TagName=""Audit"" Src=""~/controls/ModuleAuditControl.ascx"" %>")
        Generator.WriteLine("<asp:datalist id=""lstContent"" datakeyfield=""ItemID"" runat=""server"" cellpadding=""4"">")
        Generator.WriteLine("  <itemtemplate>")
        Generator.WriteLine("    <table cellpadding=""4"" width=""100%"">")
        Generator.WriteLine("      <tr>")
        Generator.WriteLine("        <td valign=""top"" width=""100%"" align=""left"">")
        ' Each item's ItemID feeds EditURL, and the link and image render only when IsEditable is
        ' true.
        Generator.WriteLine("          <asp:HyperLink ID=""HyperLink1"" NavigateUrl='<%# EditURL(""ItemID"",DataBinder.Eval(Container.DataItem,""ItemID"")) %>' Visible=""<%# IsEditable %>"" runat=""server""><asp:Image ID=""Image1"" Runat=server ImageUrl=""~/images/edit.gif"" AlternateText=""Edit"" Visible=""<%#IsEditable%>"" resourcekey=""Edit""/></asp:hyperlink>")
        Generator.WriteLine("          <asp:Label ID=""lblContent"" runat=""server"" CssClass=""Normal""/>")
        Generator.WriteLine("        </td>")
        Generator.WriteLine("      </tr>")
        Generator.WriteLine("    </table>")
        Generator.WriteLine("  </itemtemplate>")
        Generator.WriteLine("</asp:datalist>")

    End Sub

End Class
