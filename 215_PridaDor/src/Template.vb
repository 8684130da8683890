' Generates the C# source of a serializable web-service entity class for one table, writing all
' text through the SchemaGenerator passed in. GenerateCode writes a header comment block, using
' directives, the namespace and an empty constructor. It then makes two passes over the table's
' columns, first writing private backing fields and then public get/set properties over them. Both
' passes skip the same array-typed columns, and named code preservation regions are written at
' fixed points between the generated members.
Imports PelnoBex
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    ''' <summary>
    ''' Output is purely sequential: the order of Write and WriteLine calls here is the order of
    ''' text in the generated file, so moving a call moves that text.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

Dim DataType as String

' State based Parameters
Dim DBClient as String = Generator.Parameters("ADONETDatabaseClient")

' Some DataLogic Specific Parameter Mapping
If DBClient = "SqlClient" Then DBClient = "Sql"
' Any client name other than these two keeps its original value.
If DBClient = "SqlServerCe" Then DBClient = "SqlCe"

' User From Project/Standard
Dim User As String = Generator.Parameters("UserName") + "                    "
' Padding with 20 spaces and then taking the first 20 characters gives a fixed 20-character field
' under the header's By column. A three-letter name gets 17 trailing spaces, and a 25-letter name
' is cut to its first 20.
User = User.Substring(0, 20)

    Generator.WriteLine("// ===============================================================================")
    Generator.Write("// Class Name:   ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WSEntity")
    Generator.WriteLine("//")
    Generator.Write("// Project Name: ")
    Generator.Write(Generator.Parameters("SystemDescription"))
    Generator.WriteLine("")
    Generator.WriteLine("//")
    Generator.Write("// Description:  Web Service Entity wrapper class for the ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" Table")
    Generator.WriteLine("// ===============================================================================")
    Generator.WriteLine("//")
    Generator.WriteLine("// Date         Build#  By                   Modifications")
    Generator.WriteLine("// ===============================================================================")
    Generator.Write("// ")
    ' The format yields day, abbreviated month and four-digit year, and the month abbreviation
    ' follows the current culture.
    Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
    Generator.Write("          ")
Generator.Write(User)
    Generator.WriteLine(" Initial release")
    Generator.WriteLine("//")
    Generator.WriteLine("// ===============================================================================")
    Generator.WriteLine("")
    Generator.WriteLine("using System;")
    Generator.WriteLine("using System.Data;")
    Generator.Write("using System.Data.")
    ' The raw parameter is used here rather than the mapped DBClient value, so "SqlClient"
    ' produces "using System.Data.SqlClient;".
    Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
    Generator.WriteLine(";")
    Generator.WriteLine("using System.Collections;")
    Generator.WriteLine("using System.Collections.Generic;")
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
    Generator.Write(Generator.Parameters("DLNameSpace"))
    Generator.WriteLine("")
    Generator.WriteLine("{")
    Generator.WriteLine("	/// <summary>")
    Generator.Write("	/// Web Service Entity class for ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine(" objects")
    Generator.WriteLine("	/// </summary>")
    Generator.WriteLine("	/// <remarks>")
    Generator.Write("	/// This class is the Entity Layer for the ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" table.")
    Generator.WriteLine("	/// </remarks>")
    ' The generated class is partial, serializable and hidden from COM.
    Generator.WriteLine("	[Serializable()]")
    Generator.WriteLine("	[ComVisible(false)]")
    Generator.Write("	public partial class ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WSEntity")
    Generator.WriteLine("	{")
    Generator.WriteLine("		")
    Generator.WriteLine("		#region Constructors")
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.Write("		/// Initializes the ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine(" Web Service Entity Layer object.")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <remarks>")
    Generator.WriteLine("		/// Base Constructor")
    Generator.WriteLine("		/// </remarks>")
    Generator.Write("		public ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WSEntity()")
    Generator.WriteLine("		{")
    Generator.WriteLine("		}")
    Generator.WriteLine("")
    Generator.WriteLine("		#endregion Constructors")
    Generator.WriteLine("		")
    Generator.WriteLine("		#region Private Fields")
    Generator.WriteLine("		")
    Generator.WriteLine("		// Object State members")

    Dim lcColumn As ADOColumn
    ' This first pass emits one backing field per column, typed with the column's nullable CLR
    ' type.
    For Each lcColumn In Generator.Table.Columns
        DataType = lcColumn.CLRNullableVariableType
        ' A type name containing "[]", such as "byte[]", fails this test and gets no field. The
        ' property loop uses the same test, so every emitted property has a matching field.
        If DataType.IndexOf("[]") = -1 then
            Generator.Write("		private ")
            Generator.Write(lcColumn.CLRNullableVariableType)
            Generator.Write(" m")
            Generator.Write(lcColumn.PascalCaseName)
            Generator.Write(" = ")
            ' The field is "m" plus the column's PascalCaseName, so a column named OrderId gives
            ' "private <type> mOrderId = <default>;".
            Generator.Write(lcColumn.CLRNullableVariableDefaultValue)
            Generator.WriteLine(";")
        End If
    Next

    ' This region sits after all generated fields but before the Private Fields region is closed.
    Generator.Write(Generator.CodePreservationRegion("AdditionalPrivateFields"))

    Generator.WriteLine("")
    Generator.WriteLine("")
    Generator.WriteLine("		#endregion Private Fields	")
    Generator.WriteLine("")

    Generator.WriteLine("		#region Public Property Accessor Methods")

    ' This second pass repeats the array filter, so the properties match the fields written by the
    ' first loop one for one.
    For Each lcColumn In Generator.Table.Columns
        DataType = lcColumn.CLRNullableVariableType
        If DataType.IndexOf("[]") = -1 then
            Generator.WriteLine("")
            Generator.WriteLine("		/// <summary>")
            Generator.Write("		/// Stateful object property accessor for the ")
            ' The property summary uses the column's "Description" custom parameter, or the column
            ' name when that parameter is absent.
            Generator.Write(lcColumn.FindCustomParamWithDefault("Description", lcColumn.ColumnName))
            Generator.WriteLine(" column")
            Generator.WriteLine("		/// </summary>")
            Generator.Write("		public ")
            Generator.Write(lcColumn.CLRNullableVariableType)
            Generator.Write(" ")
            Generator.Write(lcColumn.PascalCaseName)
            Generator.WriteLine("")
            Generator.WriteLine("		{")
            Generator.WriteLine("			get")
            Generator.WriteLine("			{")
            ' Each column gets four regions, named from its PascalCaseName. For OrderId they are
            ' PropertyOrderIdGetBefore, PropertyOrderIdGetAfter, PropertyOrderIdSetBefore and
            ' PropertyOrderIdSetAfter.
            Generator.Write(Generator.CodePreservationRegion("Property" + lcColumn.PascalCaseName + "GetBefore"))
            Generator.WriteLine("")
            Generator.Write("				return m")
            Generator.Write(lcColumn.PascalCaseName)
            Generator.WriteLine(";")
            ' This region is written after the return statement inside the getter.
            Generator.Write(Generator.CodePreservationRegion("Property" + lcColumn.PascalCaseName + "GetAfter"))
            Generator.WriteLine("")
            Generator.WriteLine("			}")
            Generator.WriteLine("			set")
            Generator.WriteLine("			{")
            Generator.Write(Generator.CodePreservationRegion("Property" + lcColumn.PascalCaseName + "SetBefore"))
            Generator.WriteLine("")
            Generator.Write("				m")
            Generator.Write(lcColumn.PascalCaseName)
            Generator.WriteLine(" = value;")
            ' The SetAfter region follows the field assignment, so its text comes after the
            ' backing field has taken the new value.
            Generator.Write(Generator.CodePreservationRegion("Property" + lcColumn.PascalCaseName + "SetAfter"))
            Generator.WriteLine("")
            Generator.WriteLine("			}")
            Generator.WriteLine("		}")
        End If
    Next

    ' The last region comes after every generated property. The closing braces below end the class
    ' and the namespace opened near the top, so those writes must stay paired.
    Generator.Write(Generator.CodePreservationRegion("AdditionalPropertyAccessorMethods"))
    Generator.WriteLine("")
    Generator.WriteLine("")
    Generator.WriteLine("		#endregion Public Property Accessor Methods")
    Generator.WriteLine("		")
    Generator.WriteLine("	}")
    Generator.WriteLine("}")
End Sub

End Class
