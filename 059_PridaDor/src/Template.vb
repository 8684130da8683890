''' <summary>
''' Emits C# source text for a custom partial data-layer class covering one database table.
''' GenerateCode reads settings from Generator.Parameters and names from Generator.Table, then
''' writes, in call order, a banner comment, using directives, a namespace, and a class body holding
''' only a commented-out example. Write appends text to the current line and WriteLine ends it, so
''' reordering calls reorders the output.
''' </summary>
Public Class Template
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Dim strADO As String = Generator.Parameters("ADONETDatabaseClient")
        If strADO = "SqlClient" Then
            strADO = "Sql"
        End If
        If strADO = "SqlServerCe" Then
            strADO = "SqlCe"
        End If
        
        ' Appending twenty spaces and then taking the first twenty characters gives a fixed-width
        ' "By" column. For example, "ann" becomes "ann" followed by 17 spaces, and a 25-character
        ' name is cut to 20. A missing value (Nothing) concatenates as empty and gives 20 spaces.
        Dim strUserName As String
        strUserName = Generator.Parameters("UserName") & "                    "
        strUserName = strUserName.Substring(0, 20)

        ' The banner's class name is PascalCaseName plus "Data", which matches the class declared
        ' further down.
        Generator.WriteLine("// ===============================================================================")
        Generator.Write ("// Class Name:   ")
        Generator.Write (Generator.Table.PascalCaseName)
        Generator.WriteLine ("Data")
        Generator.WriteLine ("//")
        Generator.Write ("// Project Name: ")
        Generator.Write (Generator.Parameters("SystemDescription"))
        Generator.WriteLine ("")
        Generator.WriteLine ("//")
        Generator.WriteLine ("// Description:  Custom extension class for the Data Layer class for the")
        Generator.Write ("//               ")
        Generator.Write (Generator.Table.TableName)
        Generator.WriteLine (" Table")
        Generator.WriteLine ("// ===============================================================================")
        Generator.WriteLine ("//")
        Generator.WriteLine ("// Date         Build#  By                   Modifications")
        Generator.WriteLine ("// ===============================================================================")
        Generator.Write ("// ")
        ' The date is formatted as day, abbreviated month, and four-digit year. The month
        ' abbreviation follows the current culture.
        Generator.Write (Date.Today.ToString("dd-MMM-yyyy"))
        Generator.Write ("          ")
        Generator.Write (strUserName)
        Generator.WriteLine (" Initial release")
        Generator.WriteLine ("//")
        Generator.WriteLine ("// ===============================================================================")
        Generator.WriteLine ("")
        Generator.WriteLine ("using System;")
        Generator.WriteLine ("using System.Data;")
        Generator.Write ("using System.Data.")
        ' The raw parameter is used here, so a value of "SqlClient" produces "using
        ' System.Data.SqlClient;".
        Generator.Write (Generator.Parameters("ADONETDatabaseClient"))
        Generator.WriteLine(";")
        Generator.WriteLine("using System.Collections;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(";")
        Generator.WriteLine("using System.Runtime.InteropServices;")
        Generator.WriteLine("")
        ' The namespace joins the Namespace and DLNameSpace parameters with a dot. The brace
        ' written below opens it.
        Generator.Write ("namespace ")
        Generator.Write (Generator.Parameters("Namespace"))
        Generator.Write (".")
        Generator.Write (Generator.Parameters("DLNameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine("	/// <summary>")
        Generator.Write ("	/// Data class for the ")
        Generator.Write (Generator.Table.TableName)
        Generator.WriteLine (" table")
        Generator.WriteLine("	/// </summary>")
        Generator.WriteLine("	/// <remarks>")
        Generator.Write ("	/// This class is the Custom Data Layer for the ")
        Generator.Write (Generator.Table.TableName)
        Generator.WriteLine(" table. All data access to this table should go through")
        Generator.WriteLine("	/// this class.")
        Generator.WriteLine("	/// </remarks>")
        ' Declaring the class partial lets it merge with another part of the same-named class in
        ' the same namespace.
        Generator.Write("	public partial class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Data")
        Generator.WriteLine("	{")
        Generator.WriteLine("		")
        ' The sample rule is written entirely as comments, so the generated class compiles with an
        ' empty body.
        Generator.WriteLine("		// Example of a business rule:")
        Generator.WriteLine("		// Limit result list to 50 items to reduce bandwidth usage")
        Generator.WriteLine("		//public new static ArrayList LoadAll()")
        Generator.WriteLine("		//{")
        Generator.Write ("		//	ArrayList arr = ")
        Generator.Write (Generator.Table.PascalCaseName)
        Generator.WriteLine("Data.LoadAll();")
        Generator.WriteLine("		//")
        Generator.WriteLine("		//	if (arr.Count > 50)")
        Generator.WriteLine("		//	{")
        Generator.WriteLine("		//		arr.RemoveRange(50,arr.Count - 50);")
        Generator.WriteLine("		//	}")
        Generator.WriteLine("		//	return arr;")
        Generator.WriteLine("		//}")
        ' These two braces close the class and the namespace opened above, in that order.
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
    End Sub

End Class
