' Writes a fixed XML dynamic-discovery document through the supplied generator, one WriteLine call
' per output line, without reading any schema data.
Option Strict On
Option Explicit On 

Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
  Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
    '$$ Write your template commands below to generate code

    Generator.WriteLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")
    Generator.WriteLine("<dynamicDiscovery xmlns=""urn:schemas-dynamicdiscovery:disco.2000-03-17"">")
    ' Each exclude element names a path for discovery to skip. They are written in the order
    ' listed.
    Generator.WriteLine("<exclude path=""_vti_cnf"" />")
    Generator.WriteLine("<exclude path=""_vti_pvt"" />")
    Generator.WriteLine("<exclude path=""_vti_log"" />")
    Generator.WriteLine("<exclude path=""_vti_script"" />")
    Generator.WriteLine("<exclude path=""_vti_txt"" />")
    Generator.WriteLine("<exclude path=""Web References"" />")
    Generator.WriteLine("</dynamicDiscovery>")
    ' Ends the output with an empty line after the closing root tag.
    Generator.WriteLine("")
  End Sub
End Class
