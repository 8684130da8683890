''' <summary>
''' Writes the C# source of a LINQ to SQL DataContext subclass through the generator, so the order
''' of the Write and WriteLine calls is the order of the output. The namespace joins the Namespace
''' and DLNameSpace parameters with a dot. The class name is Namespace with "DataContext" appended.
''' The base call of the parameterless constructor depends on DATA_CONTEXT_CONECTION_STRING_TYPE.
''' </summary>
Public Class Template
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		Generator.Write("namespace ")
		' For example, Namespace "Shop" and DLNameSpace "Data" give "namespace Shop.Data" and a
		' class named ShopDataContext.
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.Write(".")
		Generator.Write(Generator.Parameters("DLNameSpace"))
		Generator.WriteLine("")
		Generator.WriteLine("{")
        Generator.WriteLine("	using System.Data.Linq;")
        Generator.WriteLine("	using System.Data.Linq.Mapping;")
        Generator.WriteLine("	using System.Data;")
        Generator.WriteLine("	using System.Collections.Generic;")
        Generator.WriteLine("	using System.Reflection;")
        Generator.WriteLine("	using System.Linq;")
        Generator.WriteLine("	using System.Linq.Expressions;")
        Generator.WriteLine("	using System.ComponentModel;")
        Generator.WriteLine("	using System;")
        Generator.WriteLine("	")
        Generator.Write("	public partial class ")
		Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("DataContext : System.Data.Linq.DataContext")
        Generator.WriteLine("	{")
        Generator.Write("		public ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("DataContext() : ")
        ' UCase on both sides makes the match case-insensitive, so "code_based" still selects the
        ' CODE_BASED branch.
        If UCase(Generator.Parameters("DATA_CONTEXT_CONECTION_STRING_TYPE")) = UCase("LINQ_TO_SQL_CONNECTION_STRING_NAME") Then
            If Generator.Parameters("LINQ_TO_SQL_CONNECTION_STRING_NAME") <> "" Then
                Generator.WriteLine("			base(global::System.Configuration.ConfigurationManager.ConnectionStrings[""" & Generator.Parameters("LINQ_TO_SQL_CONNECTION_STRING_NAME") & """].ConnectionString, mappingSource)")
            End If
        ElseIf UCase(Generator.Parameters("DATA_CONTEXT_CONECTION_STRING_TYPE")) = UCase("AppSettings_CONNECTION_STRING_NAME") Then
            If Generator.Parameters("AppSettings_CONNECTION_STRING_NAME") <> "" Then
                ' This has the same shape as the LINQ_TO_SQL branch, but the name is looked up
                ' through WebConfigurationManager.
                Generator.WriteLine("			base(global::System.Web.Configuration.WebConfigurationManager.ConnectionStrings[""" & Generator.Parameters("AppSettings_CONNECTION_STRING_NAME") & """].ConnectionString, mappingSource)")
            End If
        ElseIf UCase(Generator.Parameters("DATA_CONTEXT_CONECTION_STRING_TYPE")) = UCase("CODE_BASED") Then
            ' The string goes into a C# verbatim literal, where a quote must be doubled, so a"b
            ' becomes @"a""b".
            Generator.WriteLine("			base(@""" & Replace(Generator.Parameters("CODE_BASED_CONECTION_STRING"), """", """""") & """, mappingSource)")
        End If
		Generator.WriteLine("		{")
        Generator.WriteLine("			OnCreated();")
        Generator.WriteLine("		}")
        ' Closes the class, then the namespace, mirroring the braces opened above.
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
    End Sub
End Class
