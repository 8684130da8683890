Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Template emits the C# source of a System.Web.Services web service class for one table.
''' GenerateCode writes the text in order through Generator.Write and WriteLine. ConvertToFunction
''' picks the conversion helper used in every per-column copy. StandardCatchBlock builds the catch
''' clauses pasted after each generated try. The class keeps no state, so all output comes from
''' Generator's parameters and table metadata.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Empty constructor. The template has no fields, so one instance produces the same output for
    ''' a given generator however often it is used.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the whole output file in one pass, so the order of the Write calls is the order of
    ''' the generated text. It first works out the strings it reuses: database prefix, catch block,
    ''' entity type names and padded user name. It then emits the header, using directives and class
    ''' shell. After that come the Load, LoadAll, AddNew, Update and Delete methods, each guarded by
    ''' its own boolean parameter.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        Dim dbPrefix, entityType As String
        Dim frameworkException, isLinqToSql As Boolean
        Dim separator, catchBlock As String
        ' The description goes into the C# string literal of each WebMethod Description attribute,
        ' so it passes through EscapedCS first. The raw TableName is written unescaped into the
        ' XML doc comments instead. When no "Description" custom parameter is set, the table name
        ' is the fallback.
        Dim description As String = Generator.EscapedCS(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
        ' Shortens the ADO.NET client name to the prefix tested later: "SqlClient" becomes "Sql"
        ' and "SqlServerCe" becomes "SqlCe". Any other value passes through unchanged. Only
        ' "SqlCe" changes the output, selecting the SqlCeException catch block and the
        ' System.Data.SqlServerCe using directive.
        dbPrefix = Generator.Parameters("ADONETDatabaseClient")
        If dbPrefix = "SqlClient" Then
            dbPrefix = "Sql"
        End If
        If dbPrefix = "SqlServerCe" Then
            dbPrefix = "SqlCe"
        End If
        ' When true, the generated catch blocks may swallow an exception. Generated methods that
        ' return a value then need a fallback return after the catch, and the later If
        ' frameworkException checks emit those returns.
        frameworkException = Generator.ParametersBooleanWithDefault("FrameworkException", False)
        ' Built once and written verbatim after every generated try block, so all web methods
        ' share identical exception handling.
        catchBlock = StandardCatchBlock(Generator.Parameters("Namespace"), dbPrefix, Generator.ParametersBooleanWithDefault("FrameworkException", False))
        ' Appends 20 spaces and keeps the first 20 characters, giving a fixed-width "By" column in
        ' the change-log header. For example, "jdoe" becomes "jdoe" plus 16 spaces, while a
        ' 25-character name is cut to its first 20. Substring cannot run past the end because the
        ' padded string is always at least 20 characters long.
        Dim userName As String = Generator.Parameters("UserName") & "                    "
        userName = userName.Substring(0, 20)
        ' LINQ To SQL entities carry the bare table name, while other architectures add an
        ' "Entity" suffix. isLinqToSql is read again only in the add, update and delete copies,
        ' where uniqueidentifier columns switch to a Guid conversion.
        entityType = Generator.Table.PascalCaseName & "Entity"
        isLinqToSql = False
        If Generator.ParametersWithDefault("LayerArchitecture", "") = "LINQ To SQL" Then
            entityType = Generator.Table.PascalCaseName
            isLinqToSql = True
        End If
        Dim wsEntityType As String
        ' entityType is the data-layer class the business layer works with; wsEntityType is the
        ' class the web methods expose. With PascalCaseName "Order", Namespace "MyApp" and
        ' DLNamespace "Data", entityType ends as "MyApp.Data.OrderEntity" ("MyApp.Data.Order"
        ' under LINQ To SQL). wsEntityType is then "OrderWSEntity".
        entityType = Generator.Parameters("NameSpace") & "." & Generator.Parameters("DLNamespace") & "." & entityType
        wsEntityType = Generator.Table.PascalCaseName & "WSEntity"

        ' Header block of the generated file. It holds the class file name, the project
        ' description, the table name, and a single change-log row with today's date and the
        ' padded user name.
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebService.cs")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.Write("// Description:  Web Service Class to Access the  ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' The "MMM" month abbreviation follows the current culture of the process running the
        ' generator, so the header text depends on that machine's locale.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(userName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("")
        ' Fixed using directives come first. The two project-specific directives are built from
        ' Namespace plus BLNamespace and DLNamespace, which lets the generated code name business
        ' classes such as OrderBusiness without qualification.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using System.Diagnostics;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.Services;")
        Generator.WriteLine("using System.Xml;")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(";")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNamespace"))
        Generator.WriteLine(";")
        ' The exception-handling namespace is imported only when FrameworkException is set. That
        ' matches the ExceptionPolicy calls StandardCatchBlock emits in the same case.
        If Generator.ParametersBoolean("FrameworkException") Then
            Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.ExceptionHandling;")
        End If
        ' SqlCeException, caught by the SqlCe variant of the catch block, is declared in this
        ' namespace, so the directive is written only for the "SqlCe" prefix.
        If dbPrefix = "SqlCe" Then
            Generator.WriteLine("using System.Data.SqlServerCe;")
        End If
        Generator.WriteLine("")
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.Write(vbTab & "/// This web service has the ability to insert, update, delete and retrieve records in the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "[WebService(Namespace=""http://tempuri.org/webservices/"")] ")
        ' The generated class is partial, so further members can be added in another C# file of
        ' the same namespace without editing this output.
        Generator.Write(vbTab & "public partial class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebService : System.Web.Services.WebService")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Public contructor")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.Write(vbTab & vbTab & "public ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebService()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Load Methods")

        ' GetMethodAvailable defaults to true, so Load is emitted unless the parameter turns it
        ' off. The same default holds for LoadAll and AddNew, whereas Update and Delete default to
        ' false.
        If Generator.ParametersBooleanWithDefault("GetMethodAvailable", True) Then
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.Write(vbTab & vbTab & "/// Loads a single record from the ")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine(" table.")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "/// <remarks>")
            Generator.Write(vbTab & vbTab & "/// Loads a single record from the ")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine(" table based on the given key values.")
            Generator.WriteLine(vbTab & vbTab & "/// </remarks>")
            ' One <param> doc line per primary-key column, in the same order as the parameters
            ' written below.
            For Each keyColumn As ADOColumn In Generator.Table.PKColumns
                Generator.Write(vbTab & vbTab & "/// <param name=""")
                Generator.Write(keyColumn.PascalCaseName)
                Generator.Write(""">")
                Generator.Write(keyColumn.ColumnName)
                Generator.WriteLine(" Parameter</param>")
            Next
            Generator.WriteLine(vbTab & vbTab & "/// <param name=""withChildren"">true if child records should be loaded, false otherwise</param>")
            Generator.WriteLine(vbTab & vbTab & "/// <returns>The Entity object retrieved</returns>")
            Generator.Write(vbTab & vbTab & "[WebMethod(Description=""Loads a single record from the ")
            Generator.Write(description)
            Generator.WriteLine(" table based on the given key values"")]")
            Generator.Write(vbTab & vbTab & "public ")
            Generator.Write(wsEntityType)
            Generator.WriteLine(" Load(")
            ' The first key parameter is written bare and every later one starts its line with ",
            ' ". The trailing withChildren uses the current separator as well. With key columns Id
            ' and Code the lines are "string Id", ", string Code", ", bool withChildren"; with no
            ' key columns only "bool withChildren" remains. Every key is typed string in the web
            ' signature, whatever the column type.
            separator = ""
            For Each keyColumn As ADOColumn In Generator.Table.PKColumns
                Generator.Write(vbTab & vbTab & vbTab)
                Generator.Write(separator)
                Generator.Write("string ")
                Generator.Write(keyColumn.PascalCaseName)
                Generator.WriteLine("")
                separator = ", "
            Next
            Generator.Write(vbTab & vbTab & vbTab)
            Generator.Write(separator)
            Generator.WriteLine("bool withChildren")
            Generator.WriteLine(vbTab & vbTab & ")")
            Generator.WriteLine(vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(entityType)
            Generator.Write(" objDB = ")
            Generator.Write(Generator.Table.PascalCaseName)
            ' The emitted call passes the literal text "ConnectionString" first, then the key
            ' parameters in primary-key order, then withChildren. For example:
            ' OrderBusiness.Load("ConnectionString", Id, Code, withChildren).
            Generator.Write("Business.Load(""ConnectionString""")
            For Each keyColumn As ADOColumn In Generator.Table.PKColumns
                Generator.Write(", ")
                Generator.Write(keyColumn.PascalCaseName)
            Next
            Generator.WriteLine(", withChildren);")
            ' A record that is not found reaches the web client as null rather than as an
            ' exception.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (objDB == null)")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return null;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(wsEntityType)
            Generator.Write(" obj = new ")
            Generator.Write(wsEntityType)
            Generator.WriteLine("();")
            ' Copies the data-layer entity into the web-service entity column by column. Each
            ' value is wrapped in the TypeConversion helper that ConvertToFunction picks for the
            ' column's nullable CLR type. An "int?" column named Qty becomes "obj.Qty =
            ' TypeConversion.ConvertToNullableInt(objDB.Qty);". Columns whose type contains "[]",
            ' such as byte arrays, are left out of the copy.
            For Each column As ADOColumn In Generator.Table.Columns
                Dim columnType As String = column.CLRNullableVariableType
                Dim convertFunction As String = ConvertToFunction(columnType)
                If columnType.IndexOf("[]") = -1 Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "obj.")
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" = ")
                    Generator.Write(convertFunction)
                    Generator.Write("(objDB.")
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(");")
                End If
            Next
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return obj;")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            ' Written with Write, not WriteLine, because the catch text stops right after its
            ' closing brace. The WriteLine("") that follows finishes that line.
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            ' The fallback return is emitted only when a catch can swallow the exception. Without
            ' FrameworkException every catch ends in throw, so control never reaches the end of
            ' the method.
            If frameworkException Then
                Generator.WriteLine(vbTab & vbTab & vbTab & "return null;")
            End If
            Generator.WriteLine(vbTab & vbTab & "}")
        End If

        ' LoadAll hands the caller's WhereClause string unchanged to the business layer's LoadAll,
        ' along with the literal "ConnectionString".
        If Generator.ParametersBooleanWithDefault("GetFromSQLMethodAvailable", True) Then
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.Write(vbTab & vbTab & "/// Loads all the records in the ")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine(" table filtered by the where clause.")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "/// <remarks>")
            Generator.Write(vbTab & vbTab & "/// Loads all the records in the ")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine(" table based on the given SQL Where Clause.")
            Generator.WriteLine(vbTab & vbTab & "/// </remarks>")
            Generator.WriteLine(vbTab & vbTab & "/// <param name=""WhereClause"">SQL where clause</param>")
            Generator.WriteLine(vbTab & vbTab & "/// <returns>An array of the Entity objects retreived</returns>")
            Generator.Write(vbTab & vbTab & "[WebMethod(Description=""Loads all the records in the ")
            Generator.Write(description)
            Generator.WriteLine(" table based on the given SQL Where Clause"")]")
            Generator.WriteLine(vbTab & vbTab & "public ArrayList LoadAll(string WhereClause)")
            Generator.WriteLine(vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & "ArrayList ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Array = ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.LoadAll(""ConnectionString"", WhereClause);")
            ' Both a null result and an empty list make the generated method return null, so
            ' clients never receive an empty ArrayList.
            Generator.Write(vbTab & vbTab & vbTab & vbTab & "if (")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Array == null || ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Array.Count == 0)")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return null;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            ' The foreach casts each business-layer item to the data-layer entity type. Each item
            ' is then turned into a new web-service entity with the same per-column copy as Load,
            ' reading from "<Table>Item." instead of "objDB.".
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "ArrayList ReturnArray = new ArrayList();")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & "foreach (")
            Generator.Write(entityType)
            Generator.Write(" ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Item in ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Array)")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab)
            Generator.Write(wsEntityType)
            Generator.Write(" obj = new ")
            Generator.Write(wsEntityType)
            Generator.WriteLine("();")
            For Each column As ADOColumn In Generator.Table.Columns
                Dim columnType As String = column.CLRNullableVariableType
                Dim convertFunction As String = ConvertToFunction(columnType)
                If columnType.IndexOf("[]") = -1 Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "obj.")
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" = ")
                    Generator.Write(convertFunction)
                    Generator.Write("(")
                    Generator.Write(Generator.Table.PascalCaseName)
                    Generator.Write("Item.")
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(");")
                End If
            Next
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "ReturnArray.Add(obj);")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return ReturnArray;")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            If frameworkException Then
                Generator.WriteLine(vbTab & vbTab & vbTab & "return null;")
            End If
            Generator.WriteLine(vbTab & vbTab & "}")
        End If
        Generator.WriteLine(vbTab & vbTab & "#endregion Load Methods")

        ' AddNew returns the new key as a string when the table has an identity column and is void
        ' otherwise. The <returns> doc line, the signature and the String.Empty fallback all use
        ' the same HasIdentityColumn test, so they stay in step.
        If Generator.ParametersBooleanWithDefault("AddMethodAvailable", True) Then
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "#region Add New Methods")
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.Write(vbTab & vbTab & "/// Adds a new record to the ")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine(" table")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "/// <param name=""obj"">The Entity object to add</param>")
            If Generator.Table.HasIdentityColumn Then
                Generator.WriteLine(vbTab & vbTab & "/// <returns>The identity of the record created</returns>")
            End If
            Generator.Write(vbTab & vbTab & "[WebMethod(Description=""Adds a new record to the ")
            Generator.Write(description)
            Generator.WriteLine(" table"")]")
            If Generator.Table.HasIdentityColumn Then
                Generator.Write(vbTab & vbTab & "public string AddNew(")
                Generator.Write(wsEntityType)
                Generator.WriteLine(" obj)")
            Else
                Generator.Write(vbTab & vbTab & "public void AddNew(")
                Generator.Write(wsEntityType)
                Generator.WriteLine(" obj)")
            End If
            Generator.WriteLine(vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Add a new record through the Business Layer class:")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(entityType)
            Generator.Write(" objDB = new ")
            Generator.Write(entityType)
            Generator.WriteLine("();")
            ' The Load copy in reverse: web-service entity values are converted into a fresh
            ' data-layer entity before the business call.
            For Each column As ADOColumn In Generator.Table.Columns
                Dim columnType As String = column.CLRNullableVariableType
                Dim convertFunction As String = ConvertToFunction(columnType)
                ' Under LINQ To SQL a uniqueidentifier column gets TypeConversion.ConvertToGuid.
                ' Otherwise it gets whatever ConvertToFunction returned, and since that function
                ' has no Guid case, that would be the string conversion from Case Else.
                If column.DataType = "uniqueidentifier" And isLinqToSql Then
                    convertFunction = "TypeConversion.ConvertToGuid"
                End If
                If columnType.IndexOf("[]") = -1 Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "objDB.")
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" = ")
                    Generator.Write(convertFunction)
                    Generator.Write("(obj.")
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(");")
                End If
            Next
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.AddNew(""ConnectionString"", objDB);")
            ' After the business AddNew, the generated code returns the auto-increment column's
            ' value read back from objDB as a string. One return line is written for each column
            ' flagged IsAutoIncrement, and none when no column is flagged.
            For Each column As ADOColumn In Generator.Table.Columns
                If column.IsAutoIncrement Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "return objDB.")
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(".ToString();")
                End If
            Next
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            ' Fallback return for the identity case; it is written whether or not
            ' FrameworkException is set.
            If Generator.Table.HasIdentityColumn Then
                Generator.WriteLine(vbTab & vbTab & vbTab & "return String.Empty;")
            End If
            Generator.WriteLine(vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & "#endregion Add New Methods")
        End If

        ' Update is generated only when UpdateMethodAvailable is set, since its default is false.
        If Generator.ParametersBooleanWithDefault("UpdateMethodAvailable", False) Then
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "#region Update Methods")
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.Write(vbTab & vbTab & "/// Updates an existing record in the '")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine("' table")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "/// <param name=""obj"">The Entity object to update</param>")
            Generator.WriteLine(vbTab & vbTab & "/// <returns>true if the update was successful, false otherwise</returns>")
            Generator.Write(vbTab & vbTab & "[WebMethod(Description=""Update an existing record in the '")
            Generator.Write(description)
            Generator.WriteLine("' table"")]")
            Generator.Write(vbTab & vbTab & "public bool Update(")
            Generator.Write(wsEntityType)
            Generator.WriteLine(" obj)")
            Generator.WriteLine(vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// Update the existing record through the Business Layer class:")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(entityType)
            Generator.Write(" objDB = new ")
            Generator.Write(entityType)
            Generator.WriteLine("();")
            For Each column As ADOColumn In Generator.Table.Columns
                Dim columnType As String = column.CLRNullableVariableType
                Dim convertFunction As String = ConvertToFunction(columnType)
                If column.DataType = "uniqueidentifier" And isLinqToSql Then
                    convertFunction = "TypeConversion.ConvertToGuid"
                End If
                If columnType.IndexOf("[]") = -1 Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "objDB.")
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" = ")
                    Generator.Write(convertFunction)
                    Generator.Write("(obj.")
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(");")
                End If
            Next
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.Update(""ConnectionString"", objDB);")
            ' The generated Update reports true whenever the business call returns without
            ' throwing. False is reachable only through a swallowed exception when
            ' FrameworkException is on.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return true;")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            If frameworkException Then
                Generator.WriteLine(vbTab & vbTab & vbTab & "return false;")
            End If
            Generator.WriteLine(vbTab & vbTab & "}")
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "#endregion Update Methods")
        End If

        ' Delete is also off by default. The generated method takes a whole web-service entity and
        ' copies every non-array column, not only the keys, into the data-layer entity passed to
        ' the business Delete.
        If Generator.ParametersBooleanWithDefault("DeleteMethodAvailable", False) Then
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "#region Delete Methods")
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "/// <summary>")
            Generator.Write(vbTab & vbTab & "/// Deletes the record with the provided key values from the '")
            Generator.Write(Generator.Table.TableName)
            Generator.WriteLine("' table")
            Generator.WriteLine(vbTab & vbTab & "/// </summary>")
            Generator.WriteLine(vbTab & vbTab & "/// <param name=""obj"">The Entity object to delete</param>")
            Generator.Write(vbTab & vbTab & "[WebMethod(Description=""Delete a single record from the '")
            Generator.Write(description)
            Generator.WriteLine("' table by entering a valid primary key"")]")
            Generator.Write(vbTab & vbTab & "public void Delete(")
            Generator.Write(wsEntityType)
            Generator.WriteLine(" obj)")
            Generator.WriteLine(vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(entityType)
            Generator.Write(" objDB = new ")
            Generator.Write(entityType)
            Generator.WriteLine("();")
            For Each column As ADOColumn In Generator.Table.Columns
                Dim columnType As String = column.CLRNullableVariableType
                Dim convertFunction As String = ConvertToFunction(columnType)
                If column.DataType = "uniqueidentifier" And isLinqToSql Then
                    convertFunction = "TypeConversion.ConvertToGuid"
                End If
                If columnType.IndexOf("[]") = -1 Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "objDB.")
                    Generator.Write(column.PascalCaseName)
                    Generator.Write(" = ")
                    Generator.Write(convertFunction)
                    Generator.Write("(obj.")
                    Generator.Write(column.PascalCaseName)
                    Generator.WriteLine(");")
                End If
            Next
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.Delete(""ConnectionString"", objDB);")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            ' Delete returns void, so unlike the other methods no fallback return follows its
            ' catch block.
            Generator.WriteLine(vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & "#endregion Delete Methods")
        End If
        ' Closes the class and then the namespace opened earlier in the generated file.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Maps a C# type name, as given by a column's CLRNullableVariableType, to the TypeConversion
    ''' helper name the generated code calls. Matching is exact and case-sensitive: "int?" gives
    ''' ConvertToNullableInt, while "Guid", "char" or any array type falls to Case Else and gets
    ''' ConvertToString.
    ''' </summary>
    Public Function ConvertToFunction(ByVal CLRNullableVariableType As String) As String
        Dim result As String = ""
        ' Each value type has a plain case and a "?" case; "string" has only one. The Case Else
        ' default means no input, unrecognised or empty, ever yields an empty helper name.
        Select Case CLRNullableVariableType
            Case "bool"
                result = "TypeConversion.ConvertToBoolean"
            Case "bool?"
                result = "TypeConversion.ConvertToNullableBoolean"
            Case "int"
                result = "TypeConversion.ConvertToInt"
            Case "int?"
                result = "TypeConversion.ConvertToNullableInt"
            Case "long"
                result = "TypeConversion.ConvertToLong"
            Case "long?"
                result = "TypeConversion.ConvertToNullableLong"
            Case "short"
                result = "TypeConversion.ConvertToShort"
            Case "short?"
                result = "TypeConversion.ConvertToNullableShort"
            Case "float"
                result = "TypeConversion.ConvertToFloat"
            Case "float?"
                result = "TypeConversion.ConvertToNullableFloat"
            Case "double"
                result = "TypeConversion.ConvertToDouble"
            Case "double?"
                result = "TypeConversion.ConvertToNullableDouble"
            Case "DateTime"
                result = "TypeConversion.ConvertToDateTime"
            Case "DateTime?"
                result = "TypeConversion.ConvertToNullableDateTime"
            Case "Decimal"
                result = "TypeConversion.ConvertToDecimal"
            Case "Decimal?"
                result = "TypeConversion.ConvertToNullableDecimal"
            Case "Byte"
                result = "TypeConversion.ConvertToByte"
            Case "Byte?"
                result = "TypeConversion.ConvertToNullableByte"
            Case "string"
                result = "TypeConversion.ConvertToString"
            Case Else
                result = "TypeConversion.ConvertToString"
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Returns the text of the catch clauses that follow a generated try block, indented three tabs
    ''' and with no newline after the last brace. The more specific exception type is caught first
    ''' in both branches, as C# rejects a catch of a derived type placed after catch (Exception).
    ''' </summary>
    Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String
        Dim builder As New System.Text.StringBuilder()
        ' The SqlCe branch ignores ProjectNamespace and FrameworkException. Both of its clauses
        ' publish through ExceptionPublisher.PublishEx and always rethrow.
        If DbPrefix = "SqlCe" Then
            builder.Append(vbTab & vbTab & vbTab & "catch (SqlCeException ex)" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "{" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & vbTab & "ExceptionPublisher.PublishEx(ex, true);" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & vbTab & "throw;" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "}" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "catch (Exception ex)" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "{" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & vbTab & "ExceptionPublisher.PublishEx(ex, true);" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & vbTab & "throw;" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "}")
        Else
            builder.Append(vbTab & vbTab & vbTab & "catch (ArgumentException ex)" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "{" & Environment.NewLine)
            ' The project namespace is joined without a dot, so "MyApp" produces
            ' "MyAppExceptionProcessor.ProcessException(ex);".
            builder.Append(vbTab & vbTab & vbTab & vbTab & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & Environment.NewLine)
            ' With FrameworkException, the exception is rethrown only when the "Global Policy"
            ' handler returns true. Otherwise the catch falls through, which is why GenerateCode
            ' writes a fallback return after value-returning methods.
            If FrameworkException Then
                builder.Append(vbTab & vbTab & vbTab & vbTab & "bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & "if (rethrow)" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "throw;" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine)
            Else
                ' Without FrameworkException the clause ends in a bare throw;, which rethrows the
                ' caught exception with its original stack trace.
                builder.Append(vbTab & vbTab & vbTab & vbTab & "throw;" & Environment.NewLine)
            End If
            builder.Append(vbTab & vbTab & vbTab & "}" & Environment.NewLine)
            ' The general Exception clause repeats the same processing for everything not already
            ' caught as ArgumentException, so both paths behave alike.
            builder.Append(vbTab & vbTab & vbTab & "catch (Exception ex)" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & "{" & Environment.NewLine)
            builder.Append(vbTab & vbTab & vbTab & vbTab & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & Environment.NewLine)
            If FrameworkException Then
                builder.Append(vbTab & vbTab & vbTab & vbTab & "bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & "if (rethrow)" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & "{" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & vbTab & "throw;" & Environment.NewLine)
                builder.Append(vbTab & vbTab & vbTab & vbTab & "}" & Environment.NewLine)
            Else
                builder.Append(vbTab & vbTab & vbTab & vbTab & "throw;" & Environment.NewLine)
            End If
            builder.Append(vbTab & vbTab & vbTab & "}")
        End If
        Return builder.ToString()
    End Function

End Class
