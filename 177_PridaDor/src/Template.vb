Public Class Template
    ''' <summary>
    ''' Emits ASP.NET user-control markup through the generator, filling the directive from its
    ''' PageLanguage, PageSuffix and Namespace parameters.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
Generator.Write("<%@ Control Language=""")
Generator.Write(Generator.Parameters("PageLanguage"))
' The code-behind file name is built from the suffix, so a PageSuffix of vb yields
' CodeFile="CatImageField.ascx.vb".
Generator.Write(""" AutoEventWireup=""true"" CodeFile=""CatImageField.ascx.")
Generator.Write(Generator.Parameters("PageSuffix"))
Generator.Write(""" Inherits=""")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(".CatImageField"" %>")
Generator.WriteLine("<input type=""hidden"" name=""CatTempImageId"" id=""CatTempImageId"" runat=""server"" />")
Generator.WriteLine("<asp:literal id=""litAnchorLeader"" runat=""server"" />")
Generator.WriteLine("<img alt=""Image"" src="""" runat=""server"" id=""imgImage"" style=""border:0px"" />")
Generator.WriteLine("<asp:literal id=""litAnchorTrailer"" runat=""server"" />")
Generator.WriteLine("<asp:literal id=""litSeparator"" runat=""server"" />")
' Both image buttons start hidden, and their OnClick handlers must exist in the class named by
' Inherits.
Generator.WriteLine("<asp:imagebutton id=""imgUploadImage"" runat=""server"" visible=""false"" OnClick=""imgUploadImage_Click"" />")
Generator.WriteLine("<asp:imagebutton id=""imgClearImage"" runat=""server"" visible=""false"" OnClick=""imgClearImage_Click"" />")
    End Sub
End Class
