' Writes a C# source file for one database table through the generator passed in, and the file
' holds a partial entity class meant for hand-written extensions. The generator supplies values
' from its Parameters dictionary and from the current Table. Every piece goes out through
' sequential Write and WriteLine calls, so the order of the calls here is the order of the text in
' the output. The output is a header block, using directives, a namespace, and a class whose body
' holds only a commented-out sample rule.
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler
Public Class Template

   Public Sub GenerateCode(ByRef Generator As SchemaHandlerADO.SchemaGenerator)

      Dim adonetClientName As String = Generator.Parameters("ADONETDatabaseClient")

      If (adonetClientName = "SqlClient") Then
         adonetClientName = "Sql"
      End If

      If (adonetClientName = "SqlServerCe") Then
         adonetClientName = "SqlCe"
      End If

      ' Pad the author name to 20 characters
      Dim Author As String = (Generator.Parameters("UserName") + "                    ")
      Author = Author.Substring(0, 20)

      Generator.WriteLine("// ===============================================================================")
      Generator.Write("// Class Name:   ")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.WriteLine("Entity")
      Generator.WriteLine("//")
      Generator.Write("// Project Name: ")
      Generator.Write(Generator.Parameters("SystemDescription"))
      Generator.WriteLine("")
      Generator.WriteLine("//")
      Generator.WriteLine("// Description:  Custom extension class for the Entity wrapper class for the")
      Generator.Write("//               ")
      Generator.Write(Generator.Table.TableName)
      Generator.WriteLine(" Table")
      Generator.WriteLine("// ===============================================================================")
      Generator.WriteLine("//")
      ' The column positions of this heading line up with the row written below. "By" starts at
      ' column 24 and "Modifications" at column 45.
      Generator.WriteLine("// Date         Build#  By                   Modifications")
      Generator.WriteLine("// ===============================================================================")
      Generator.Write("// ")
      ' The eleven-character date starts at column 3 and the ten spaces then reach column 24, so
      ' the author sits under "By" and the Build# column stays blank. The month abbreviation
      ' follows the current culture.
      Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
      Generator.Write("          ")
      Generator.Write(Author)
      ' The author column ends at column 43, so after the leading space "Initial" starts at column
      ' 45, under "Modifications".
      Generator.WriteLine(" Initial release")
      Generator.WriteLine("//")
      Generator.WriteLine("// ===============================================================================")
      Generator.WriteLine("")
      Generator.WriteLine("using System;")
      Generator.WriteLine("using System.Data;")
      ' The raw client parameter becomes part of the namespace. For example, SqlClient produces
      ' "using System.Data.SqlClient;".
      Generator.Write("using System.Data.")
      Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
      Generator.WriteLine(";")
      Generator.WriteLine("using System.Collections;")
      Generator.Write("using ")
      Generator.Write(Generator.Parameters("Namespace"))
      Generator.WriteLine(";")
      Generator.WriteLine("using System.Runtime.InteropServices;")
      Generator.WriteLine("")
      ' The namespace is the Namespace parameter, a dot, and then the DLNameSpace parameter, and
      ' its opening brace goes on the next line.
      Generator.Write("namespace ")
      Generator.Write(Generator.Parameters("Namespace"))
      Generator.Write(".")
      Generator.Write(Generator.Parameters("DLNameSpace"))
      Generator.WriteLine("")
      Generator.WriteLine("{")
      Generator.WriteLine(vbTab + "/// <summary>")
      Generator.Write(vbTab + "/// Custom extensions for the Entity class for the ")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.WriteLine(" objects")
      Generator.WriteLine(vbTab + "/// </summary>")
      Generator.WriteLine(vbTab + "/// <remarks>")
      Generator.Write(vbTab + "/// This class is the Entity Layer for the ")
      Generator.Write(Generator.Table.TableName)
      Generator.WriteLine(" table with custom extensions.")
      Generator.WriteLine(vbTab + "/// </remarks>")
      ' In C#, partial lets this class join any other partial declaration of the same name in the
      ' same namespace and assembly.
      Generator.Write(vbTab + "public partial class ")
      Generator.Write(Generator.Table.PascalCaseName)
      Generator.WriteLine("Entity")
      Generator.WriteLine(vbTab + "{")
      Generator.WriteLine(vbTab + vbTab + "")
      ' Every sample line starts with "//", so the sample stays a comment in the C# output and the
      ' class compiles with an empty body.
      Generator.WriteLine(vbTab + vbTab + "//Example of a business rule:")
      Generator.WriteLine(vbTab + vbTab + "// Limit ShipAddress lenth to 256 chars")
      Generator.WriteLine(vbTab + vbTab + "//public new string ShipAddress")
      Generator.WriteLine(vbTab + vbTab + "//{")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + "get")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + "{" + vbTab + vbTab + vbTab + vbTab)
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "if (base.ShipAddress.Length > 50)")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "{" + vbTab + vbTab + vbTab + vbTab)
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + vbTab + "return base.ShipAddress.Substring(0,50);")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "}")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "else")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "{" + vbTab + vbTab + vbTab + vbTab)
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + vbTab + "return base.ShipAddress;")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "}")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + "}")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + "set")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + "{")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + vbTab + "base.ShipAddress = value;")
      Generator.WriteLine(vbTab + vbTab + "//" + vbTab + "}")
      Generator.WriteLine(vbTab + vbTab + "//}")
      Generator.WriteLine(vbTab + "}")
      Generator.WriteLine("}")
   End Sub

End Class
