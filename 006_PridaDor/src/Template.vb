' Writes the markup for an ASP.NET user control named TreePopupBox: hidden fields, a description
' textbox, two image buttons and a disabled required-field validator, all inside a span. The
' namespace, page language and code-file suffix are read from the generator's Parameters, so those
' three keys must be set before GenerateCode runs.
Imports System
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        With Generator

            .Write("<%@ Import Namespace=""")
            .Write(.Parameters("Namespace"))
            .WriteLine(""" %>")
            .Write("<%@ Control Language=""")
            .Write(.Parameters("PageLanguage"))
            ' The CodeFile name is built from the suffix parameter; for example, a suffix of vb
            ' gives TreePopupBox.ascx.vb.
            .Write(""" AutoEventWireup=""false"" CodeFile=""TreePopupBox.ascx.")
            .Write(.Parameters("PageSuffix"))
            .Write(""" Inherits=""")
            ' The Inherits value is the Namespace parameter followed by .TreePopupBox, so the
            ' code-behind class has to be declared in that namespace.
            .Write(.Parameters("Namespace"))
            .WriteLine(".TreePopupBox"" TargetSchema=""http://schemas.microsoft.com/intellisense/ie5"" %>")
            .WriteLine("<span>")
            .WriteLine("<input type=""hidden"" name=""txtAction"" runat=""server"" id=""txtAction"" />")
            .WriteLine("<input type=""hidden"" name=""txtOriginalValueIDField"" id=""txtOriginalValueIDField"" runat=""server"" />")
            .WriteLine("<input type=""hidden"" name=""CurrentlySelectedSub"" id=""CurrentlySelectedSub"" value=""0"" runat=""server"" />")
            .WriteLine("<input type=""hidden"" id=""txtIDField"" runat=""server"" name=""txtIDField"" />")
            .WriteLine("<asp:textbox id=""txtDescField"" style=""width:150px;"" tooltip=""Use Popup button to populate this field"" Runat=""server"" cssclass=""LookupTextBoxStyle"" />")
            .WriteLine("<img id=""imgPopup"" onmouseover=""this.style.cursor='hand';"" runat=""server"" alt=""Display Popup Search Screen"" src="""" />")
            .WriteLine("<img id=""imgClearPopup"" onmouseover=""this.style.cursor='hand';"" runat=""server"" alt=""Clear Popup"" src="""" />")
            ' The validator is written with Enabled set to False, so it checks txtDescField only
            ' if Enabled is changed after the markup is written.
            .WriteLine("<asp:requiredfieldvalidator SetFocusOnError=""true"" id=""rfvDescField"" ControlToValidate=""txtDescField"" Enabled=""False"" runat=""server"" Display=""Dynamic"" />")
            .WriteLine("</span>")

        End With

    End Sub


End Class
