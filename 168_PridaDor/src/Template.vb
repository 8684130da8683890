' Builds a fixed XML project description for a documentation tool by passing text fragments to the
' generator, one after another in document order. Only three entries from the generator's
' Parameters vary the output: "Namespace", "BLNamespace" and "DLNamespace". They are spliced into
' assembly paths and namespace names, and everything else, including all documenter settings, is
' literal text. Each Write continues the current output line and each WriteLine ends it, so the
' order of the calls shapes the markup.
Imports PelnoBex.SchemaHandler

Public Class Template

    ''' <summary>
    ''' Parameter values are written exactly as they are, with no XML escaping. A value containing a
    ''' quote or an ampersand therefore lands unchanged inside an attribute or element text.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaHandlerADO.SchemaGenerator)
        Generator.WriteLine("<project SchemaVersion=""1.3"">")
        Generator.WriteLine("    <assemblies>")
        ' Each doubled quote in a Visual Basic literal produces one quote character. This call and
        ' the four after it build one line. For example, Namespace "Shop" gives <assembly
        ' location=".\bin\Shop.dll" documentation=".\bin\Shop.xml" />.
        Generator.Write("        <assembly location="".\bin\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".dll"" documentation="".\bin\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".xml"" />")
        ' Layer assemblies join the root namespace and a layer name with a dot. Namespace "Shop"
        ' with BLNamespace "Logic" gives .\bin\Shop.Logic.dll, documented by .\bin\Shop.Logic.xml.
        Generator.Write("        <assembly location="".\bin\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.Write(".dll"" documentation="".\bin\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(".xml"" />")
        ' This follows the same pattern as the entry above but uses DLNamespace. If BLNamespace
        ' and DLNamespace hold the same value, the same assembly line appears twice.
        Generator.Write("        <assembly location="".\bin\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.Write(".dll"" documentation="".\bin\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.WriteLine(".xml"" />")
        Generator.WriteLine("   </assemblies>")
        Generator.WriteLine("    <namespaces>")
        ' Namespace names use the same dotted composition as the assembly file names. Each
        ' described namespace therefore carries the same name as one of the assemblies listed
        ' above.
        Generator.Write("        <namespace name=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(""">This namespace holds your web applications code.</namespace>")
        Generator.Write("        <namespace name=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(""">This namespace holds your web applications business logic.</namespace>")
        Generator.Write("        <namespace name=""")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.WriteLine(""">This namespace holds your web applications data access code.</namespace>")
        Generator.WriteLine("    </namespaces>")
        ' From here to the end the output is constant and does not depend on any parameter.
        Generator.WriteLine("    <documenters>")
        Generator.WriteLine("        <documenter name=""JavaDoc"">")
        Generator.WriteLine("            <property name=""OutputDirectory"" value="".\doc\"" />")
        Generator.WriteLine("        </documenter>")
        Generator.WriteLine("        <documenter name=""LaTeX"">")
        Generator.WriteLine("            <property name=""OutputDirectory"" value="".\doc\"" />")
        Generator.WriteLine("            <property name=""TextFileFullName"" value=""Documentation.tex"" />")
        Generator.WriteLine("            <property name=""TexFileBaseName"" value=""Documentation"" />")
        Generator.WriteLine("            <property name=""LatexCompiler"" value=""latex"" />")
        ' TexFileFullPath repeats the OutputDirectory and TextFileFullName values above it, so
        ' changing either one needs the matching edit here.
        Generator.WriteLine("            <property name=""TexFileFullPath"" value="".\doc\Documentation.tex"" />")
        Generator.WriteLine("        </documenter>")
        Generator.WriteLine("        <documenter name=""LinearHtml"">")
        Generator.WriteLine("            <property name=""OutputDirectory"" value="".\doc\"" />")
        Generator.WriteLine("            <property name=""Title"" value=""An NDoc Documented Class Library"" />")
        Generator.WriteLine("        </documenter>")
        Generator.WriteLine("        <documenter name=""MSDN"">")
        Generator.WriteLine("            <property name=""OutputDirectory"" value="".\doc\"" />")
        Generator.WriteLine("            <property name=""HtmlHelpName"" value=""Documentation"" />")
        Generator.WriteLine("            <property name=""Title"" value=""An NDoc Documented Class Library"" />")
        Generator.WriteLine("        </documenter>")
        Generator.WriteLine("        <documenter name=""VS.NET 2003"">")
        Generator.WriteLine("            <property name=""OutputDirectory"" value="".\doc\"" />")
        Generator.WriteLine("            <property name=""HtmlHelpName"" value=""Documentation"" />")
        Generator.WriteLine("            <property name=""Title"" value=""An NDoc documented library"" />")
        Generator.WriteLine("        </documenter>")
        ' Unlike the other documenters, this one is given a single output file rather than a
        ' directory.
        Generator.WriteLine("        <documenter name=""XML"">")
        Generator.WriteLine("            <property name=""OutputFile"" value="".\doc\doc.xml"" />")
        Generator.WriteLine("            <property name=""AssemblyVersionInfo"" value=""AssemblyVersion"" />")
        Generator.WriteLine("        </documenter>")
        Generator.WriteLine("    </documenters>")
        ' The closing tag is written with WriteLine, so the generated text ends with a line break.
        Generator.WriteLine("</project>")

    End Sub
End Class
