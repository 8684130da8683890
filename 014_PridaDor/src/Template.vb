' Writes an NUnit project XML file through the given generator, with one Default configuration
' that points at a test assembly named after the Namespace parameter.
Option Strict On
Option Explicit On

Public Class Template
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Generator.WriteLine("<NUnitProject>")
        Generator.WriteLine("  <Settings activeconfig=""Default"" />")
        Generator.WriteLine("  <Config name=""Default"" configfile=""web.config"" binpathtype=""Auto"">")
        ' The assembly path is built over three calls, so Namespace "MyApp" gives
        ' bin\Debug\MyApp.NUnit.dll.
        Generator.Write("    <assembly path=""bin\Debug\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".NUnit.dll"" />")
        Generator.WriteLine("  </Config>")
        Generator.WriteLine("</NUnitProject>")
    End Sub
End Class
