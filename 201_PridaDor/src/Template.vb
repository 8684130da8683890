Public Class Template

    ''' <summary>
    ''' Output order follows call order: imports first, then the attribute lines, each preceded by
    ''' its explanatory comment block. Moving a block moves it in the generated file.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' These imports bring in the namespaces for the emitted attributes: Reflection for the
        ' Assembly attributes, InteropServices for ComVisible, Security.Permissions for
        ' PermissionSetAttribute and SecurityAction, and System for CLSCompliant.
        Generator.WriteLine("Imports System")
        Generator.WriteLine("Imports System.Reflection")
        Generator.WriteLine("Imports System.Runtime.CompilerServices")
        Generator.WriteLine("Imports System.Runtime.InteropServices")
        Generator.WriteLine("Imports System.Security.Permissions")
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' General Information about an assembly is controlled through the following ")
        Generator.WriteLine("' set of attributes. Change these attribute values to modify the information")
        Generator.WriteLine("' associated with an assembly.")
        Generator.WriteLine("'")
        ' The title, description, company, product and copyright take their values from the
        ' generator parameters and the current year, each line built from several calls like
        ' the key file line below.
        Generator.Write("<assembly: AssemblyTitle(""")
        ' The parameter text goes between the quotes as it is, with no escaping. A value
        ' containing a double quote would end the generated string literal early, so the three
        ' parameters must be free of quotes.
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine(""")>")
        Generator.Write("<assembly: AssemblyDescription(""")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine(""")>")
        Generator.WriteLine("<assembly: AssemblyConfiguration("""")>")
        Generator.Write("<assembly: AssemblyCompany(""")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.WriteLine(""")>")
        Generator.Write("<assembly: AssemblyProduct(""")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine(""")>")
        Generator.Write("<assembly: AssemblyCopyright(""Copyright (C) " & System.DateTime.Now.Year.ToString() & " ")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.WriteLine(""")>")
        Generator.WriteLine("<assembly: AssemblyTrademark("""")>")
        Generator.WriteLine("<assembly: AssemblyCulture("""")>" & vbTab & vbTab)
        Generator.WriteLine("<assembly: ComVisible(false)>")
        Generator.WriteLine("<assembly: PermissionSetAttribute(SecurityAction.RequestMinimum, Name=""Nothing"")>")
        Generator.WriteLine("<assembly: CLSCompliant(true)>")
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Version information for an assembly consists of the following four values:")
        Generator.WriteLine("'")
        Generator.WriteLine("'      Major Version")
        Generator.WriteLine("'      Minor Version ")
        Generator.WriteLine("'      Build Number")
        Generator.WriteLine("'      Revision")
        Generator.WriteLine("'")
        Generator.WriteLine("' You can specify all the values or you can default the Revision and Build Numbers ")
        Generator.WriteLine("' by Imports the '*' as shown below:")
        Generator.WriteLine("")
        ' Only major and minor are fixed at 1.0; the asterisk lets the compiler fill in the build
        ' and revision numbers on each build.
        Generator.WriteLine("<assembly: AssemblyVersion(""1.0.*"")>")
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' In order to sign your assembly you must specify a key to use. Refer to the ")
        Generator.WriteLine("' Microsoft .NET Framework documentation for more information on assembly signing.")
        Generator.WriteLine("'")
        Generator.WriteLine("' Use the attributes below to control which key is used for signing. ")
        Generator.WriteLine("'")
        Generator.WriteLine("' Notes: ")
        Generator.WriteLine("'   (*) If no key is specified, the assembly is not signed.")
        Generator.WriteLine("'   (*) KeyName refers to a key that has been installed in the Crypto Service")
        Generator.WriteLine("'       Provider (CSP) on your machine. KeyFile refers to a file which contains")
        Generator.WriteLine("'       a key.")
        Generator.WriteLine("'   (*) If the KeyFile and the KeyName values are both specified, the ")
        Generator.WriteLine("'       following processing occurs:")
        Generator.WriteLine("'       (1) If the KeyName can be found in the CSP, that key is used.")
        Generator.WriteLine("'       (2) If the KeyName does not exist and the KeyFile does exist, the key ")
        Generator.WriteLine("'           in the KeyFile is installed into the CSP and used.")
        Generator.WriteLine("'   (*) In order to create a KeyFile, you can use the sn.exe (Strong Name) utility.")
        Generator.WriteLine("'       When specifying the KeyFile, the location of the KeyFile should be")
        Generator.WriteLine("'       relative to the project output directory which is")
        Generator.WriteLine("'       %Project Directory%\obj\<configuration>. For example, if your KeyFile is")
        Generator.WriteLine("'       located in the project directory, you would specify the AssemblyKeyFile ")
        Generator.WriteLine("'       attribute as <assembly: AssemblyKeyFile(""..\\..\\mykey.snk"")>")
        Generator.WriteLine("'   (*) Delay Signing is an advanced option - see the Microsoft .NET Framework")
        Generator.WriteLine("'       documentation for more information on this.")
        Generator.WriteLine("'")
        ' Delay signing is off, so the compiler must find the full key pair in the key file named
        ' next when it builds the generated assembly.
        Generator.WriteLine("<assembly: AssemblyDelaySign(false)>")
        ' The key file name is built from the Namespace parameter plus .snk under a path two
        ' levels up. For example, Namespace Sales.Core gives AssemblyKeyFile with
        ' ..\\..\\Sales.Core.snk between the quotes.
        Generator.Write("<assembly: AssemblyKeyFile(""..\\..\\")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".snk"")>")
        Generator.WriteLine("<assembly: AssemblyKeyName("""")>")
    End Sub

End Class
