' Writes a fixed CSS stylesheet one line at a time through the SchemaGenerator it is given,
' styling body text, the H1 and H2 headings, and the FieldName, FieldDescription and ReqField
' classes; every line written is a constant.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

Public Class Template

    ''' <summary>
    ''' The method never reassigns Generator, so passing it ByRef has no visible effect here.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        Generator.WriteLine("body")
        Generator.WriteLine("{")
        ' Each declaration is prefixed with a tab character so that it appears indented inside its
        ' rule.
        Generator.WriteLine("" & vbTab & "margin: 2 2 2 5;")
        Generator.WriteLine("" & vbTab & "font-family: Arial;")
        Generator.WriteLine("" & vbTab & "font-size: 10pt;")
        Generator.WriteLine("}")
        Generator.WriteLine("H1")
        Generator.WriteLine("{")
        Generator.WriteLine("" & vbTab & "font-size: 14pt;")
        Generator.WriteLine("" & vbTab & "font-family: Arial;")
        Generator.WriteLine("" & vbTab & "color: Blue;")
        Generator.WriteLine("}")
        Generator.WriteLine("H2")
        Generator.WriteLine("{")
        Generator.WriteLine("" & vbTab & "font-size: 12pt;")
        Generator.WriteLine("" & vbTab & "font-family: Arial;")
        Generator.WriteLine("" & vbTab & "color: blue;")
        Generator.WriteLine("}")
        Generator.WriteLine(".FieldName")
        Generator.WriteLine("{")
        Generator.WriteLine("" & vbTab & "font-size: 10pt;")
        Generator.WriteLine("" & vbTab & "color: Black;")
        Generator.WriteLine("" & vbTab & "font-weight: bold;")
        ' Capitalize uppercases the first letter of each word in the field name.
        Generator.WriteLine("" & vbTab & "text-transform:capitalize;")
        Generator.WriteLine("" & vbTab & "font-family: Arial;")
        Generator.WriteLine("}")
        Generator.WriteLine(".FieldDescription")
        Generator.WriteLine("{")
        Generator.WriteLine("" & vbTab & "font-size: 10pt;")
        Generator.WriteLine("" & vbTab & "color: blue;")
        Generator.WriteLine("" & vbTab & "font-family: Arial;")
        Generator.WriteLine("}")
        ' Only the colour and size are set here, so other properties, such as the font family, are
        ' inherited from the enclosing element.
        Generator.WriteLine(".ReqField")
        Generator.WriteLine("{")
        Generator.WriteLine("" & vbTab & "color: Red;")
        Generator.WriteLine("" & vbTab & "font-size: 10pt;")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        Generator.WriteLine("")

    End Sub

End Class
