' Writes a fixed Visual Studio settings file as XML text through the supplied generator, one
' WriteLine call per line, declaring a single default profile and no settings.
Imports PelnoBex.BaseServices.Generator
Imports System
Imports System.xml
Imports PelnoBex.BaseServices

Public Class Template

    Public Sub GenerateCode(ByRef Generator As  _
        PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        Generator.WriteLine("<?xml version='1.0' encoding='utf-8'?>")
        ' CurrentProfile names "(Default)", the only profile declared two lines below.
        Generator.WriteLine("<SettingsFile xmlns=""http://schemas.microsoft.com/VisualStudio/2004/01/settings"" CurrentProfile=""(Default)"">")
        Generator.WriteLine("  <Profiles>")
        Generator.WriteLine("    <Profile Name=""(Default)"" />")
        Generator.WriteLine("  </Profiles>")
        Generator.WriteLine("  <Settings />")
        Generator.WriteLine("</SettingsFile>")
        ' Ends the output with an empty line after the closing root element.
        Generator.WriteLine("")
        
    End Sub
End Class
