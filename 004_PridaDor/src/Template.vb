' Emits a C# source file for a partial "Business" class that extends the business layer for one
' table, writing it piece by piece through the SchemaGenerator it receives. Names come from the
' generator's Parameters lookup and from its current Table, whose PascalCaseName and TableName
' fill the header, the class name and the example. The output is a header block, using directives,
' a namespace built from Namespace and BLNamespace, and a class body holding only a commented-out
' LoadAll example.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

Public Class Template

    ''' <summary>
    ''' Write appends text and WriteLine ends the line, so a single output line such as the class
    ''' name is built from several Write calls followed by one WriteLine.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        Dim DBClient As String
        DBClient = Generator.Parameters("ADONETDatabaseClient")
        
        ' Shortens the two recognized client names to a prefix; any other value passes through
        ' unchanged.
        If DBClient = "SqlClient" Then
            DBClient = "Sql"
        End If

        If DBClient = "SqlServerCe" Then
            DBClient = "SqlCe"
        End If

        ' Padding with 20 spaces and then cutting to 20 characters gives a fixed-width column:
        ' "admin" becomes "admin" plus 15 spaces, and a 25-character name loses its last 5
        ' characters.
        Dim Author As String = Generator.Parameters("UserName") & "                    "
        Author = Author.Substring(0, 20)

        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Custom extension class for the Business Layer class for the")
        Generator.Write("//               ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" Table")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' A three-letter month makes the date 11 characters, so "// " plus the date plus 10 spaces
        ' puts Author at the "By" column, and the 20-character Author puts " Initial release"
        ' under "Modifications".
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(Author)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Data;")
        Generator.Write("using System.Data.")
        ' Uses the raw parameter, such as SqlClient, to form the System.Data namespace.
        Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
        Generator.WriteLine(";")
        Generator.WriteLine("using System.Collections;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(";")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNameSpace"))
        Generator.WriteLine(";")
        Generator.WriteLine("using System.Runtime.InteropServices;")
        Generator.WriteLine("")


        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine("	/// <summary>")
        Generator.Write("	/// Custom Business class for ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" objects")
        Generator.WriteLine("	/// </summary>")
        Generator.WriteLine("	/// <remarks>")
        Generator.Write("	/// This class is the Custom Business Layer for the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table. All data access to this table should go through")
        Generator.WriteLine("	/// this class.")
        Generator.WriteLine("	/// </remarks>")
        ' Declared partial so this part merges with another part of the same class, whose name
        ' matches the header's "Business" suffix.
        Generator.Write("	public partial class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business")
        Generator.WriteLine("	{")
        Generator.WriteLine("		")
        ' The example is emitted fully commented out, so the generated class has no members. It
        ' shows LoadAll using "Current = 1" alone for an empty clause and appending " AND Current
        ' = 1" otherwise.
        Generator.WriteLine("		//Example of a business rule:")
        Generator.WriteLine("		//Only show records with current = true")
        Generator.WriteLine("		//public static new ArrayList LoadAll(string whereClause)")
        Generator.WriteLine("		//{		")
        Generator.WriteLine("		//	if (whereClause.Length == 0)")
        Generator.WriteLine("		//  {")
        ' Doubled quotes in the VB literal emit single quotes, giving whereClause = "Current = 1";
        ' in the C# output.
        Generator.WriteLine("		//		whereClause = ""Current = 1"";")
        Generator.WriteLine("		//  }")
        Generator.WriteLine("		//	else")
        Generator.WriteLine("		//  {")
        Generator.WriteLine("		//		whereClause = whereClause + "" AND Current = 1"";")
        Generator.WriteLine("		//  }")
        Generator.WriteLine("")
        Generator.Write("		//	return ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Data.LoadAll(whereClause);")
        Generator.WriteLine("")
        Generator.WriteLine("		//}")


        ' Closes the class brace and then the namespace brace, the reverse of the order they were
        ' opened.
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
    End Sub

End Class
