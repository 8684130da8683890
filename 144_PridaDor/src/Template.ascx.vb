' Writes an ASP.NET WebService directive whose CodeBehind path and class name both come from
' generator parameters and the table's Pascal-case name, then three blank lines.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
  Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
    Generator.Write("<%@ WebService Language=""")
    Generator.Write(Generator.Parameters("PageLanguage"))
    ' Doubled quotes emit literal quotes, so a table named Order yields a path ending
    ' OrderWebService plus the page suffix.
    Generator.Write(""" CodeBehind=""~/App_Code/")
    Generator.Write(Generator.Parameters("WebServicesDir"))
    Generator.Write("/")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.Write("WebService.")
    Generator.Write(Generator.Parameters("PageSuffix"))
    Generator.Write(""" Class=""")
    Generator.Write(Generator.Parameters("NameSpace"))
    Generator.Write(".")
    ' The class name uses the same table-based stem as the CodeBehind file, so the two stay
    ' matched.
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WebService"" %>")
    Generator.WriteLine("")
    Generator.WriteLine("")
    Generator.WriteLine("")
  End Sub
End Class
