' Emits the C# source of a small configuration data class as text through the given
' SchemaGenerator. Generator.Parameters("Namespace") supplies the namespace name, and the same
' value prefixes the class name, its summary text and its constructor name. The output is a fixed
' header comment and using directives, then a parameterless constructor, three properties over
' private backing fields, and a ToString override. Output order is exactly the order of the Write
' and WriteLine calls.
Imports SCG = PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
'=============================================================================
Sub GenerateCode(ByRef Generator As SCG.SchemaGenerator)

        ' The header block is written as fixed text, one WriteLine per output line, with no
        ' parameter substituted anywhere in it.
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Microsoft Configuration Management Application Block for .NET")
        Generator.WriteLine("// http://msdn.microsoft.com/library/en-us/dnbda/html/cmab.asp")
        Generator.WriteLine("//")
        Generator.WriteLine("// CustomConfigurationData.cs")
        Generator.WriteLine("//")
        Generator.WriteLine("// The class that contains the configuration for the sample application")
        Generator.WriteLine("//")
        Generator.WriteLine("// For more information see the Configuration Management Application Block Implementation Overview. ")
        Generator.WriteLine("// ")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Copyright (C) 2000-2001 Microsoft Corporation")
        Generator.WriteLine("// All rights reserved.")
        ' Doubled quotes inside the VB literal come out as single quote characters, so the output
        ' reads "AS IS" in quotes.
        Generator.WriteLine("// THIS CODE AND INFORMATION IS PROVIDED ""AS IS"" WITHOUT WARRANTY")
        Generator.WriteLine("// OF ANY KIND, EITHER EXPRESSED OR IMPLIED, INCLUDING BUT NOT")
        Generator.WriteLine("// LIMITED TO THE IMPLIED WARRANTIES OF MERCHANTABILITY AND/OR")
        Generator.WriteLine("// FITNESS FOR A PARTICULAR PURPOSE.")
        Generator.WriteLine("// ==============================================================================")
        Generator.WriteLine("")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Drawing;")
        Generator.WriteLine("using System.Xml;")
        Generator.WriteLine("")

        ' Write puts pieces on the current output line and WriteLine("") ends it, so a Namespace
        ' of Billing produces the single line "namespace Billing".
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{                ")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.Write(vbTab & "/// The ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("CustomConfigurationData class provides access to ")
        Generator.WriteLine(vbTab & "/// parameters that will be stored in configuration data. This is a simple example of the implementation")
        Generator.WriteLine(vbTab & "/// of this class and requires modification to suit your needs.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' The class name is the Namespace parameter plus a fixed suffix, so Billing yields
        ' BillingCustomConfigurationData.
        Generator.Write(vbTab & "public class ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("CustomConfigurationData")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Initialize the Class")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' C# requires a constructor's name to equal its class name, so this concatenation must
        ' stay identical to the one that names the class, or the generated file will not compile.
        Generator.Write(vbTab & vbTab & "public ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("CustomConfigurationData() {}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Parameter for the TestConfigValue1 field")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' Each property follows the same shape: get and set over a private field that is declared
        ' after the property's closing brace on the same output line, which C# accepts.
        Generator.WriteLine(vbTab & vbTab & "public string TestConfigValue1")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get{ return _testConfigValue1; }")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set{ _testConfigValue1 = value; }")
        Generator.WriteLine(vbTab & vbTab & "} string _testConfigValue1;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Parameter for the TestConfigValue2 field")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public string TestConfigValue2")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get{ return _testConfigValue2; }")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set{ _testConfigValue2 = value; }")
        Generator.WriteLine(vbTab & vbTab & "} string _testConfigValue2;")
        ' This writes two tab characters rather than an empty string, so the output gets a
        ' whitespace-only line instead of a truly blank one.
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Parameter for the TestConfigValue3 field")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public int TestConfigValue3")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get{ return _testConfigValue3; }")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set{ _testConfigValue3 = value; }")
        Generator.WriteLine(vbTab & vbTab & "} int _testConfigValue3;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Override for the ToString() method for displaying configuration information")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public override string ToString()")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The generated ToString joins TestConfigValue1 with TestConfigValue3 under the label
        ' FontSize, formatting the int with the current UI culture; values "a" and 12 give
        ' "TestConfigValue1 = a; FontSize = 12".
        Generator.WriteLine(vbTab & vbTab & vbTab & "return ""TestConfigValue1 = "" + _testConfigValue1 + ""; FontSize = "" + _testConfigValue3.ToString( System.Globalization.CultureInfo.CurrentUICulture ); ")
        Generator.WriteLine(vbTab & vbTab & "}")
        ' The class brace closes first, then the namespace brace, matching the order in which they
        ' were opened.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")


End Sub
 '=============================================================================
End Class
