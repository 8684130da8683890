' Writes an ASP.NET content page for the current table by calling Generator.Write once per line,
' in page order. The page uses a master page, registers a tab user control and shows the table's
' web service in an iframe. The page language, code-behind suffix and namespace all come from
' Generator.Parameters.
Imports PelnoBex.BaseServices.Support.StringHelper
Imports PelnoBex.BaseServices.Support.TypeConversion
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


Public Class Template

    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' For a table whose PascalCaseName is Order, CodeFile becomes
        ' OrderWebServiceFrame.aspx.<PageSuffix> and Inherits becomes
        ' <Namespace>.OrderWebServiceFrame.
        Generator.Write("<%@ Page Language=""" & Generator.Parameters("PageLanguage") & """ MasterPageFile=""~/MasterPage.master"" AutoEventWireup=""false"" CodeFile=""" & Generator.Table.PascalCaseName & "WebServiceFrame.aspx." & Generator.Parameters("PageSuffix") & """ Inherits=""" & Generator.Parameters("Namespace") & "." & Generator.Table.PascalCaseName & "WebServiceFrame"" %>" & vbCrLf)
        Generator.Write("<%@ MasterType TypeName=""" & Generator.Parameters("Namespace") & ".CATBaseMaster"" %>" & vbCrLf)
        Generator.Write ("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>" & vbCrLf)    
        Generator.Write("<%@ Import Namespace=""" & Generator.Parameters("Namespace") & """ %>" & vbCrLf)
        ' The content fills the master's PageContent placeholder and stays open until the closing
        ' tag written at the end.
        Generator.Write("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">" & vbCrLf)
        Generator.Write ("		<include:pagegrouptabs id=""PageGroupTabs1"" runat=""server""></include:pagegrouptabs>			" & vbCrLf)
            ' Because of runat=server, the code-behind can reach this field as a server control.
            Generator.Write ("		<input type=""hidden"" name=""hNavTo"" id=""hNavTo"" runat=""server"" />" & vbCrLf)            
            ' The relative src resolves next to this page, for example OrderWebService.asmx; the
            ' iframe tag is finished by the next Write.
            Generator.Write ("		<iframe style=""border:0px;"" frameborder=""0"" src=""" & Generator.Table.PascalCaseName & "WebService.asmx""" & vbCRLF)
            Generator.Write ("			width=""100%"" height=""100%"" scrolling=""yes""></iframe>" & vbCRLF)
        Generator.Write("</asp:Content>" & vbCRLf)
    End Sub
End Class
