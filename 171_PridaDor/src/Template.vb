Imports System.Text
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports System.Runtime.InteropServices
Imports System.IO

''' <summary>
''' Emits, through a SchemaGenerator, the C# source of a static ObjectDataSource class for one
''' database table. The output has a header, using directives, a namespace, and Load, AddNew, Update
''' and Delete methods that call the table's Data and Business classes. GenerateCode reads the
''' generator parameters and the table's column lists, then writes the output strictly top to
''' bottom, so the order of the Write and WriteLine calls is the order of the generated text.
''' StandardCatchBlock builds the catch clauses once as a string, and GenerateCode pastes that
''' string after every generated try block. The output of CodePreservationRegion for a named region
''' is written at fixed points inside each generated method body.
''' </summary>
Public Class Template


    ''' <summary>
    ''' Writes one complete C# file for Generator.Table. Each method walks the column lists several
    ''' times: once for the XML param tags, once for the signature and once for the entity
    ''' assignments. Every walk applies the same filter so the three stay in step. The braces opened
    ''' for the namespace and the class are closed by the last writes in this method, so anything
    ''' inserted in between must be balanced.
    ''' </summary>
    Sub GenerateCode(ByRef Generator As SchemaGenerator)
        'Declared variables
        Dim typeNet As String
        ' Short client tag derived from ADONETDatabaseClient. It decides the extra using directive
        ' and the style of the catch block.
        Dim DbPrefix As String
        ' Separator written before each generated parameter. It is empty for the first parameter
        ' and ", " afterwards, so commas appear only between parameters.
        Dim OperatorList As String
        Dim FrameworkException As Boolean

        ' ************************************************************************************************************************************************
        ' Database Technology files connection handler
        ' ************************************************************************************************************************************************
        DbPrefix = Generator.Parameters("ADONETDatabaseClient")
        ' Only these two client names are shortened: "SqlClient" becomes "Sql" and "SqlServerCe"
        ' becomes "SqlCe". Any other value passes through unchanged. Only "SqlCe" is tested later,
        ' so every other value gets the non-CE catch block and no extra using.
        If DbPrefix = "SqlClient" Then DbPrefix = "Sql"
        If DbPrefix = "SqlServerCe" Then DbPrefix = "SqlCe"

        FrameworkException = Generator.ParametersBooleanWithDefault("FrameworkException", False)

        ' ************************************************************************************************************************************************
        ' Standard catch block
        ' ************************************************************************************************************************************************
        Dim CatchCode As String = Me.StandardCatchBlock(Generator.Parameters("Namespace"), DbPrefix, Generator.ParametersBooleanWithDefault("FrameworkException", False))

        ' ************************************************************************************************************************************************
        ' Get userName of the developer
        ' ************************************************************************************************************************************************
        Dim userName As String = Generator.Parameters("UserName") & "                    "
        ' Appending 20 spaces and then cutting to 20 characters pads or truncates the name to a
        ' fixed width. For example, "abc" becomes "abc" followed by 17 spaces, and a 25-character
        ' name loses its last five characters. The appended spaces keep Substring from failing on
        ' names shorter than 20 characters, including an empty value.
        userName = userName.Substring(0, 20)

        ' ************************************************************************************************************************************************
        ' File Header
        ' ************************************************************************************************************************************************

        Generator.WriteLine("// ===============================================================================")
        ' The class name in the header is PascalCaseName plus ObjectDataSource, the same name the
        ' class declaration further down uses.
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("ObjectDataSource")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Base class for Object Data Source for the ")
        Generator.Write("//               ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" Table")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' The date is formatted with the current culture, so the month abbreviation follows that
        ' culture. With a three-letter month the date is 11 characters. Adding "// " and the 10
        ' spaces puts the user name at offset 24, under "By". The 20-character name plus one space
        ' then puts "Initial release" at offset 45, under "Modifications".
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(userName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("")


        '*************************************************************************************************************************
        'NameSpaces using directives
        '*************************************************************************************************************************
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using System.Configuration;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.Security;")
        Generator.WriteLine("using System.Web.UI;")
        Generator.WriteLine("using System.Web.UI.WebControls;")
        Generator.WriteLine("using System.Web.UI.WebControls.WebParts;")
        Generator.WriteLine("using System.Web.UI.HtmlControls;")
        Generator.WriteLine("using System.ComponentModel;")
        ' Both the root Namespace and Namespace.DLNameSpace are imported. The generated class
        ' itself is placed in Namespace.BLNamespace, written below.
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(";")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("DLNameSpace"))
        Generator.WriteLine(";")
        Generator.WriteLine("using System.Runtime.InteropServices;")
        Generator.WriteLine("using Cyralor.Framework;")
        ' StandardCatchBlock emits catch (SqlCeException ex) for SqlCe, which needs this directive
        ' to compile. Other clients need no extra using, because their catch clauses name only
        ' ArgumentException and Exception from System.
        If DbPrefix = "SqlCe" Then
            Generator.WriteLine("using System.Data.SqlServerCe;")
        End If
        Generator.WriteLine("")

        '*************************************************************************************************************************
        'NameSpace
        '*************************************************************************************************************************
        Generator.Write("namespace ")
        ' The namespace is Namespace, a dot, then BLNamespace. For example, "Shop" and "Logic"
        ' give "namespace Shop.Logic".
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine("")

        Generator.WriteLine("{")

        '*************************************************************************************************************************
        'Class header
        '*************************************************************************************************************************

        Generator.WriteLine("	/// <summary>")
        Generator.Write("	/// ObjectDataSource class for the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table")
        Generator.WriteLine("	/// </summary>")
        Generator.WriteLine("	/// <remarks>")
        Generator.Write("	/// This class is the ObjectDataSource Layer for the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("	/// </remarks>")
        ' DataObject(true) and the DataObjectMethod attributes below come from
        ' System.ComponentModel and mark the class and methods for ObjectDataSource design-time
        ' discovery. A true second argument on a method marks it as the default for its operation
        ' type.
        Generator.WriteLine("	[DataObject(true)]")
        Generator.Write("	public static class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("ObjectDataSource")
        Generator.WriteLine("	{")
        '*************************************************************************************************************************
        'Stroke code Load Methods
        '*************************************************************************************************************************

        Generator.WriteLine("		")
        Generator.WriteLine("		#region Load Methods")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Load records based on the given where clause")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""whereClause"">SQL where clause</param>")
        Generator.WriteLine("		/// <returns>A DataSet of records found.</returns>")
        ' This method is flagged as the default Select method; LoadAllSqlDataSet below is flagged
        ' false.
        Generator.WriteLine("		[DataObjectMethod(DataObjectMethodType.Select, true)]")
        Generator.WriteLine("		public static DataSet LoadAllDataSet(string whereClause)")
        Generator.WriteLine("		{		")
        ' ds starts as null in the generated code. If the catch block swallows an exception, which
        ' can happen only when FrameworkException is on and the policy returns false, the method
        ' returns null.
        Generator.WriteLine("			DataSet ds = null;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")

        ' The region text is written as returned. The WriteLine("") after it starts a fresh line
        ' for the generated statement.
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetWhereStart"))
        Generator.WriteLine("")
        Generator.Write("				ds = ")
        Generator.Write(Generator.Table.PascalCaseName)
        ' The generated call goes to the Data class with a connection-string name made of
        ' ConnectionNameDefault plus the literal ConnectionString. For example, "Main" gives
        ' "MainConnectionString". Doubled quotes in the VB literal produce one quote character in
        ' the output.
        Generator.Write("Data.LoadAllDataSet(""")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        Generator.WriteLine("ConnectionString"", whereClause);")

        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetWhereEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        ' CatchCode is built once and pasted after every try block in this method. It ends with a
        ' closing brace and no newline, so a WriteLine("") always follows it.
        Generator.Write(CatchCode)
        Generator.WriteLine("")
        Generator.WriteLine("			return ds;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")

        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Load records based on the given SQL Statement")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""structuredQueryLanguageStatement"">SQL Statement</param>")
        Generator.WriteLine("		/// <returns>A DataSet of records found.</returns>")
        Generator.WriteLine("		[DataObjectMethod(DataObjectMethodType.Select, false)]")
        Generator.WriteLine("		public static DataSet LoadAllSqlDataSet(string structuredQueryLanguageStatement)")
        Generator.WriteLine("		{		")
        Generator.WriteLine("			DataSet ds = null;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")

        Generator.Write(Generator.CodePreservationRegion("LoadAllSqlDataSetStart"))
        Generator.WriteLine("")
        Generator.Write("				ds = ")
        Generator.Write(Generator.Table.PascalCaseName)
        ' Unlike LoadAllDataSet, this method calls the Business class rather than the Data class,
        ' with the same connection-string name.
        Generator.Write("Business.LoadAllSqlDataSet(""")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        Generator.WriteLine("ConnectionString"", structuredQueryLanguageStatement);")

        Generator.Write(Generator.CodePreservationRegion("LoadAllSqlDataSetEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(CatchCode)
        Generator.WriteLine("")
        Generator.WriteLine("			return ds;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion Load Methods")
        Generator.WriteLine("")

        '*************************************************************************************************************************
        'Stroke code AddNew Methods
        '*************************************************************************************************************************

        Generator.WriteLine("		#region Add New Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Adds a new record to the database")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""trans"">Database transaction</param>")

        ' Columns whose CLR type contains "[]", that is array types, are left out of AddNew
        ' entirely: no param tag, no parameter and no assignment. All three loops use the same
        ' test so they stay aligned.
        For Each column As ADOColumn In Generator.Table.Columns
            typeNet = column.CLRNullableVariableType

            If typeNet.IndexOf("[]") = -1 Then
                Generator.Write("		/// <param name=""")
                Generator.Write(column.PascalCaseName)
                Generator.Write(""">")
                Generator.Write(column.ColumnName)
                Generator.WriteLine(" field value</param>")
            End If
        Next

        Generator.WriteLine("		[DataObjectMethod(DataObjectMethodType.Insert, true)]")
        Generator.WriteLine("		public static void AddNew(")
        OperatorList = ""
        ' Each kept column becomes one parameter on its own line, prefixed by OperatorList. For
        ' columns Id and Name the lines are "int Id" then ", string Name". If every column is an
        ' array type, AddNew gets an empty parameter list.
        For Each column As ADOColumn In Generator.Table.Columns
            typeNet = column.CLRNullableVariableType

            If typeNet.IndexOf("[]") = -1 Then
                Generator.Write("			")
                Generator.Write(OperatorList)
                Generator.Write(column.CLRNullableVariableType)
                Generator.Write(" ")
                Generator.Write(column.PascalCaseName)
                Generator.WriteLine("")
                OperatorList = ", "
            End If
        Next
        Generator.WriteLine("			)")

        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")

        Generator.Write(Generator.CodePreservationRegion("AddNewStart"))
        Generator.WriteLine("")

        ' The generated body fills an entity from the parameters and hands it to the Business
        ' layer. The signature is therefore a flattened form of the entity's non-array members.
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Entity obj = new ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Entity();")

        Generator.Write(Generator.CodePreservationRegion("AddNewBeforeBusinessParameterMapping"))


        Generator.WriteLine("")
        ' Assignments follow the order of Generator.Table.Columns, the same order as the
        ' parameters above.
        For Each column As ADOColumn In Generator.Table.Columns
            typeNet = column.CLRNullableVariableType

            If typeNet.IndexOf("[]") = -1 Then
                Generator.Write("				obj.")
                Generator.Write(column.PascalCaseName)
                Generator.Write(" = ")
                Generator.Write(column.PascalCaseName)
                Generator.WriteLine(";")
            End If
        Next

        Generator.WriteLine("				// Add the record:")
        Generator.Write(Generator.CodePreservationRegion("AddNewBeforeBusinessLayerCall"))
        Generator.WriteLine("")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        ' AddNew passes the filled entity to the Business class with the same connection-string
        ' name used by the Load methods.
        Generator.Write("Business.AddNew(""")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        Generator.WriteLine("ConnectionString"", obj);")

        Generator.Write(Generator.CodePreservationRegion("AddNewEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(CatchCode)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		#endregion Add New Methods		")
        Generator.WriteLine("")

        '*************************************************************************************************************************
        'Stroke code Update Method
        '*************************************************************************************************************************

        Generator.WriteLine("		#region Update Methods")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Updates a single record")
        Generator.WriteLine("		/// </summary>")

        ' Original-key param tags come first because the signature below lists the original keys
        ' before the column parameters.
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""_OriginalKey_")
            Generator.Write(column.PascalCaseName)
            Generator.Write(""">Original ")
            Generator.Write(column.ColumnName)
            Generator.WriteLine(" field value</param>")
        Next

        For Each column As ADOColumn In Generator.Table.Columns
            typeNet = column.CLRNullableVariableType

            If typeNet.IndexOf("[]") = -1 Then
                Generator.Write("		/// <param name=""")
                Generator.Write(column.PascalCaseName)
                Generator.Write(""">")
                Generator.Write(column.ColumnName)
                Generator.WriteLine(" field value</param>")
            End If
        Next

        Generator.WriteLine("		[DataObjectMethod(DataObjectMethodType.Update, true)]")
        Generator.WriteLine("		public static void Update(")

        ' OperatorList is reset only here, not between the key loop and the column loop. The first
        ' column parameter therefore gets a leading comma after the keys. With no key columns, the
        ' first column opens the list with no comma.
        OperatorList = ""
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("			")
            Generator.Write(OperatorList)
            ' Original keys use CLRForcedNullableVariableType, while the new values use
            ' CLRNullableVariableType. A key column therefore appears twice, once as _OriginalKey_
            ' and once as a regular value, unless its type contains "[]". In that case only the
            ' regular value is dropped.
            Generator.Write(column.CLRForcedNullableVariableType)
            Generator.Write("  _OriginalKey_")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine("")
            OperatorList = ", "

        Next

        For Each column As ADOColumn In Generator.Table.Columns
            typeNet = column.CLRNullableVariableType

            If typeNet.IndexOf("[]") = -1 Then
                Generator.Write("			")
                Generator.Write(OperatorList)
                Generator.Write(column.CLRNullableVariableType)
                Generator.Write(" ")
                Generator.Write(column.PascalCaseName)
                Generator.WriteLine("")
                OperatorList = ", "
            End If
        Next

        Generator.WriteLine("			)")

        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")

        Generator.Write(Generator.CodePreservationRegion("UpdateStart"))
        Generator.WriteLine("")

        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Entity obj = new ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Entity();")

        Generator.Write(Generator.CodePreservationRegion("UpdateBeforeBusinessParameterMapping"))

        Generator.WriteLine("")
        ' The key values passed in go into the entity's _OriginalKey_ members, separate from the
        ' regular members set in the next loop. The Business call then receives both the old key
        ' and the new column values.
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("				obj._OriginalKey_")
            Generator.Write(column.PascalCaseName)
            Generator.Write(" = _OriginalKey_")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(";")
        Next


        For Each column As ADOColumn In Generator.Table.Columns
            typeNet = column.CLRNullableVariableType

            ' This uses the same array filter as the signature loop, so every regular parameter is
            ' assigned exactly once.
            If typeNet.IndexOf("[]") = -1 Then
                Generator.Write("				obj.")
                Generator.Write(column.PascalCaseName)
                Generator.Write(" = ")
                Generator.Write(column.PascalCaseName)
                Generator.WriteLine(";")
            End If
        Next

        Generator.WriteLine("				// Update the record:")
        Generator.Write(Generator.CodePreservationRegion("UpdateBeforeBusinessLayerCall"))

        Generator.WriteLine("")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Business.Update(""")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        Generator.WriteLine("ConnectionString"", obj);")

        Generator.Write(Generator.CodePreservationRegion("UpdateEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(CatchCode)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		#endregion Update Methods")
        Generator.WriteLine("")

        '*************************************************************************************************************************
        'Stroke code Delete Methods
        '*************************************************************************************************************************

        Generator.WriteLine("		#region Delete Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Deletes the record given the primary key values and the transaction object")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to delete a single record based on the given key. This method variant uses the given database transaction to")
        Generator.WriteLine("		/// access the table.")
        Generator.WriteLine("		/// </remarks>")

        ' Delete works only with the primary key columns and applies no array-type filter, unlike
        ' AddNew and Update.
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(column.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(column.ColumnName)
            Generator.WriteLine(" field value</param>")
        Next

        Generator.WriteLine("		[DataObjectMethod(DataObjectMethodType.Delete, true)]")
        ' All parameters are written on one line with two spaces between type and name, for
        ' example "Delete(int  Id, string  Code)". With no key columns the result is "Delete()".
        OperatorList = ""
        Generator.Write("		public static void Delete(")
        For Each column As ADOColumn In Generator.Table.PKColumns

            Generator.Write(OperatorList)
            Generator.Write(column.CLRNullableVariableType)
            Generator.Write("  ")
            Generator.Write(column.PascalCaseName)
            OperatorList = ", "
        Next

        ' WriteLine ends the single signature line begun by the Write calls above.
        Generator.WriteLine(")")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")

        Generator.Write(Generator.CodePreservationRegion("DeleteStart"))
        Generator.WriteLine("")

        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Entity obj = new ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Entity();")

        Generator.Write(Generator.CodePreservationRegion("DeleteBeforeBusinessParameterMapping"))

        Generator.WriteLine("")

        ' A second region, named cmdUpdate_ClickAfterGet, is written directly after
        ' DeleteBeforeBusinessParameterMapping. Each is followed by its own WriteLine("").
        Generator.Write(Generator.CodePreservationRegion("cmdUpdate_ClickAfterGet"))

        Generator.WriteLine("")
        ' Key values are set on the entity's regular members, not on the _OriginalKey_ members
        ' that Update uses.
        For Each column As ADOColumn In Generator.Table.PKColumns
            Generator.Write("				obj.")
            Generator.Write(column.PascalCaseName)
            Generator.Write(" = ")
            Generator.Write(column.PascalCaseName)
            Generator.WriteLine(";")
        Next


        Generator.WriteLine("				// Delete the record:")
        Generator.Write(Generator.CodePreservationRegion("DeleteBeforeBusinessLayerCall"))

        Generator.WriteLine("")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Business.Delete(""")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        ' The filled entity goes to the Business class's Delete with the same connection-string
        ' name.
        Generator.WriteLine("ConnectionString"", obj);")

        Generator.Write(Generator.CodePreservationRegion("DeleteEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(CatchCode)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		#endregion Delete Methods")
        Generator.WriteLine("")

        ' These two braces close the class and the namespace opened earlier.
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
        Generator.WriteLine("")
        Generator.WriteLine("")
    End Sub

    ''' <summary>
    ''' Builds the two catch clauses pasted after every generated try block and returns them as one
    ''' string. The specific exception type is caught before Exception, because C# rejects a catch
    ''' clause that follows one for its base type. The leading three tabs align the clauses with the
    ''' try written by GenerateCode.
    ''' </summary>
    Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String

        Dim result As New StringBuilder

        ' For SqlCe, ProjectNamespace and FrameworkException are not used. Both clauses publish
        ' through ExceptionPublisher.PublishEx and then rethrow.
        If DbPrefix = "SqlCe" Then
            result.Append("			catch (SqlCeException ex)" & Environment.NewLine)
            result.Append("			{" & Environment.NewLine)
            result.Append("				ExceptionPublisher.PublishEx(ex, true);" & Environment.NewLine)
            result.Append("				throw;" & Environment.NewLine)
            result.Append("			}" & Environment.NewLine)
            result.Append("			catch (Exception ex)" & Environment.NewLine)
            result.Append("			{" & Environment.NewLine)
            result.Append("				ExceptionPublisher.PublishEx(ex, true);" & Environment.NewLine)
            result.Append("				throw;" & Environment.NewLine)
            result.Append("			}")

        Else
            ' Non-CE clients catch ArgumentException first. The handler class name is
            ' ProjectNamespace joined directly to ExceptionProcessor with no dot, so "Shop" gives
            ' ShopExceptionProcessor.ProcessException(ex).
            result.Append("			catch (ArgumentException ex)" & Environment.NewLine)
            result.Append("			{" & Environment.NewLine)
            result.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & Environment.NewLine)

            ' With FrameworkException on, the generated code rethrows only when
            ' ExceptionPolicy.HandleException returns true for "Global Policy". Otherwise
            ' execution continues after the try statement. Without the flag, every caught
            ' exception is rethrown.
            If FrameworkException Then
                result.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & Environment.NewLine)
                result.Append("				if (rethrow)" & Environment.NewLine)
                result.Append("				{" & Environment.NewLine)
                result.Append("					throw;" & Environment.NewLine)
                result.Append("				}" & Environment.NewLine)
            Else
                result.Append("				throw;" & Environment.NewLine)
            End If

            result.Append("			}" & Environment.NewLine)
            ' The general clause repeats the same handling as the ArgumentException clause, so
            ' both branches must be changed together.
            result.Append("			catch (Exception ex)" & Environment.NewLine)
            result.Append("			{" & Environment.NewLine)
            result.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & Environment.NewLine)

            If FrameworkException Then
                result.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & Environment.NewLine)
                result.Append("				if (rethrow)" & Environment.NewLine)
                result.Append("				{" & Environment.NewLine)
                result.Append("					throw;" & Environment.NewLine)
                result.Append("				}" & Environment.NewLine)
            Else
                result.Append("				throw;" & Environment.NewLine)
            End If

            ' The closing brace is left without a newline; GenerateCode writes WriteLine("") after
            ' each use.
            result.Append("			}")
        End If

        Return result.ToString
    End Function

End Class
