' Generates the C# source of a static business-layer class for one database table, writing it
' piece by piece through the SchemaGenerator passed to GenerateCode. GenerateCode reads the
' generator's parameters and the table metadata first. It then builds one shared catch-block
' string with StandardCatchBlock and a LINQ key filter from the primary-key columns. Finally it
' emits the header, the using directives and each method group in a fixed order. ConvertToFunction
' picks the conversion call wrapped around column values, both in the key filter and in row
' extraction. In the generated class, the key-based Load overloads end in the one taking a
' DataContext, which Update and Delete also call directly.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.CodeFormatter
Imports PelnoBex.BaseServices.Debug
Imports PelnoBex.BaseServices.LanguageSpecific.Database

''' <summary>
''' Holds no state of its own; everything GenerateCode needs comes from its Generator argument, and
''' the helper functions work only on their parameters.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Writes the whole target file in one pass, so the order of Write and WriteLine calls is
    ''' exactly the order of the emitted text. Write continues the current output line and WriteLine
    ''' ends it, so moving a block moves it in the generated class.
    ''' </summary>
    Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' Turns the ADO.NET client namespace name into the short prefix that StandardCatchBlock
        ' tests: "SqlClient" becomes "Sql" and "SqlServerCe" becomes "SqlCe", while any other
        ' value passes through unchanged. Only "SqlCe" changes the catch block, so every other
        ' client gets the generic ArgumentException and Exception handlers.
        Dim DbPrefix As String = Generator.Parameters("ADONETDatabaseClient")
        If DbPrefix = "SqlClient" Then
            DbPrefix = "Sql"
        End If
        If DbPrefix = "SqlServerCe" Then
            DbPrefix = "SqlCe"
        End If

        ' Decides whether the emitted catch blocks hand exceptions to ExceptionPolicy, which may
        ' choose not to rethrow. It also controls the extra using directive and the trailing
        ' "return null;" written after the single-record Load methods.
        Dim FrameworkException As Boolean = Generator.ParametersBooleanWithDefault("FrameworkException", False)

        ' Built once and written after every generated try block, so all generated methods share
        ' identical handlers. The text has no trailing newline, which is why each
        ' Write(catchBlockText) below is followed by WriteLine("").
        Dim catchBlockText As String = StandardCatchBlock(Generator.Parameters("Namespace"), DbPrefix, Generator.ParametersBooleanWithDefault("FrameworkException", False))

        ' Serves both as the entity type name in the generated code and as the base of the class
        ' name, which is this value followed by "Business".
        Dim strTableName As String = Generator.Table.PascalCaseName
        ' Name of the DataContext member that exposes the table's rows, used in the Load query,
        ' InsertOnSubmit and DeleteOnSubmit. It falls back to the PascalCase table name when the
        ' table has no "LINQPluralName" custom parameter.
        Dim backingStoreName As String = Generator.Table.FindCustomParamWithDefault("LINQPluralName", strTableName)

                ' Insert Standard File Header
                Dim strSpace20 As String = Generator.Parameters("UserName") & "                    "

                ' Pads the user name with twenty spaces and cuts it to exactly twenty characters
                ' so the "By" column of the header stays aligned. For example, "abc" becomes "abc"
                ' followed by seventeen spaces, and a name longer than twenty characters is
                ' truncated.
                strSpace20 = strSpace20.Substring(0, 20)
                ' The header is emitted as C# line comments, so every header line must start with
                ' "//" for the generated file to compile.
                Generator.WriteLine("// ===============================================================================")
                Generator.Write("// Class Name:   ")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("Business")
                Generator.WriteLine("//")
                Generator.Write("// Project Name: ")
                Generator.Write(Generator.Parameters("SystemDescription"))
                Generator.WriteLine("")
                Generator.WriteLine("//")
                Generator.WriteLine("// Description:  Base class for business rule class for the ")
                Generator.Write("//               ")
                Generator.Write(Generator.Table.TableName)
                Generator.WriteLine(" Table")
                Generator.WriteLine("// ===============================================================================")
                Generator.WriteLine("//")
                Generator.WriteLine("// Date         Build#  By                   Modifications")
                Generator.WriteLine("// ===============================================================================")
                Generator.Write("// ")
                ' Stamps the header with the generation day, formatted as two-digit day,
                ' abbreviated month and four-digit year, so each regeneration writes a new date.
                Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
                Generator.Write("          ")
                Generator.Write(strSpace20)
                Generator.WriteLine(" Initial release")
                Generator.WriteLine("//")
                Generator.WriteLine("// ===============================================================================")
                'Insert the required namespaces
                Generator.WriteLine("")
                Generator.WriteLine("using System;")
                Generator.WriteLine("using System.Data;")
                ' Uses the raw client name rather than DbPrefix; "SqlServerCe", for instance,
                ' yields "using System.Data.SqlServerCe;", which lets the SqlCeException catch in
                ' the shared block resolve.
                Generator.Write("using System.Data.")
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

                ' Supplies the ComVisible attribute written on the class declaration below.
                Generator.WriteLine("using System.Runtime.InteropServices;")
                ' This namespace is only needed when the catch block calls ExceptionPolicy, so it
                ' is emitted under the same FrameworkException test that StandardCatchBlock uses.
                If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
                    Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.ExceptionHandling;")
                End If
                Generator.WriteLine("using Cyralor.Framework;")
                Generator.WriteLine("using System.Linq;")
                ' Start namespace and class declarations.
        Generator.WriteLine("")
        ' The class namespace is the project namespace and the BLNamespace parameter joined by a
        ' dot; for example, "Shop" and "Business" give "namespace Shop.Business".
        Generator.Write  ("namespace ")
        Generator.Write (Generator.Parameters("Namespace"))
        Generator.Write (".")
        Generator.Write (Generator.Parameters("BLNamespace"))
        Generator.WriteLine("")
        ' This brace and the class brace below are closed by the last two WriteLine calls of
        ' GenerateCode, so every section emitted in between must keep its own braces balanced.
        Generator.WriteLine("{")


        ' Main class
        Generator.WriteLine("	/// <summary>")
        Generator.Write    ("	/// Business class for the ")
        Generator.Write    (Generator.Table.TableName)
        Generator.WriteLine(" table")
        Generator.WriteLine("	/// </summary>")
        Generator.WriteLine("	/// <remarks>")
        Generator.Write    ("	/// This class is the Business Layer for the ")
        Generator.Write    (Generator.Table.TableName)
        Generator.WriteLine(" table. All data access to this table should go through")
        Generator.WriteLine("	/// this class. All the methods in this class are static, so this is a stateless component. No instanciation of this")
        Generator.WriteLine("	/// class is required. This class is called  by the UI layer and proccesses all business functions related to the table. It calls")
        Generator.WriteLine("	/// relevant data layer classes to access the database.")
        Generator.WriteLine("	/// </remarks>")
        Generator.WriteLine("	[ComVisible(false)]")
        ' The class name is the entity name plus "Business"; for example, table "Order" gives
        ' "OrderBusiness". Because it is partial, other declarations of the same class can add
        ' members.
        Generator.Write    ("	public partial class ")
        Generator.Write    (Generator.Table.PascalCaseName)
        Generator.WriteLine("Business")
        Generator.WriteLine("	{")
        Generator.WriteLine("		")

        
        Generator.WriteLine("		#region Constructors")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write    ("		/// Initializes the ")
        Generator.Write    (Generator.Table.PascalCaseName)
        Generator.WriteLine(" Business Layer object.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This class is static and should not be instanciated.")
        Generator.WriteLine("		/// </remarks>")
        Generator.Write    ("		static ")
        Generator.Write    (Generator.Table.PascalCaseName)
        Generator.WriteLine("Business()")
        Generator.WriteLine("		{")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion Constructors")
        Generator.WriteLine("		")
        Generator.WriteLine("		#region Load Methods")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Load records based on the given SQL Statement")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load records. ")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""structuredQueryLanguageStatement"">SQL Statement</param>")
        Generator.WriteLine("		/// <returns>A DataSet of records found.</returns>")
        ' Hands the caller's complete SQL statement straight to LINQDatasetHelper, with no table
        ' name added, unlike the LoadAllDataSet overloads that follow.
        Generator.WriteLine("		public static DataSet LoadAllSqlDataSet(string dbConnectionName, string structuredQueryLanguageStatement)")
        Generator.WriteLine("		{		")
        Generator.WriteLine("			DataSet ds = null;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        ' Each method's Start and End preservation regions are written inside its try block, so
        ' whatever they contain is covered by the shared catch handlers. Each method uses its own
        ' distinct pair of region names.
        Generator.Write(Generator.CodePreservationRegion("LoadAllSqlDataSetStart"))
        Generator.WriteLine("")
        Generator.WriteLine("				ds = LINQDatasetHelper.LoadAllSqlDataSet(dbConnectionName, structuredQueryLanguageStatement);")
        Generator.Write(Generator.CodePreservationRegion("LoadAllSqlDataSetEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return ds;")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Load records based on the given where clause and maximum nuber of returned rows")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load records. ")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""whereClause"">SQL where clause</param>")
        Generator.WriteLine("		/// <param name=""MaxRows"">The maximum number of rows returned in the Dataset.</param>")
        Generator.WriteLine("		/// <returns>An DataSet of records found.</returns>")
        ' The LoadAllDataSet overloads differ only in what they forward with the table name: this
        ' one passes the caller's where clause together with MaxRows.
        Generator.WriteLine("		public static DataSet LoadAllDataSet(string dbConnectionName, string whereClause, int MaxRows)")
        Generator.WriteLine("		{		")
        Generator.WriteLine("			DataSet ds = null;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetWhereMaxRowsStart"))
        Generator.WriteLine("")
        ' Embeds the table name as a C# string literal, which is why the C#-escaped form of the
        ' name is used.
        Generator.Write(        "				ds = LINQDatasetHelper.LoadAllDataSet(dbConnectionName, """)
        Generator.Write(Generator.Table.SqlEncodedFullTableNameEscapedCS)
        Generator.WriteLine(      """, whereClause, MaxRows);")
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetWhereMaxRowsEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return ds;")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Load records based on the given where clause")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load records. ")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""whereClause"">SQL where clause</param>")
        Generator.WriteLine("		/// <returns>An DataSet of records found.</returns>")
        Generator.WriteLine("		public static DataSet LoadAllDataSet(string dbConnectionName, string whereClause)")
        Generator.WriteLine("		{		")
        Generator.WriteLine("			DataSet ds = null;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetWhereStart"))
        Generator.WriteLine("")
        Generator.Write(        "				ds = LINQDatasetHelper.LoadAllDataSet(dbConnectionName, """)
        Generator.Write(Generator.Table.SqlEncodedFullTableNameEscapedCS)
        ' Same helper call as the MaxRows overload, except that a row limit of 0 is fixed in the
        ' emitted text.
        Generator.WriteLine(     """, whereClause, 0);")
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetWhereEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return ds;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads all records in the table")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load records.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <returns>An DataSet of records found.</returns>")
        Generator.WriteLine("		public static DataSet LoadAllDataSet(string dbConnectionName)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			DataSet ds = null;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetStart"))
        Generator.WriteLine("")
        Generator.Write        ("				ds = LINQDatasetHelper.LoadAllDataSet(dbConnectionName, """)
        Generator.Write(Generator.Table.SqlEncodedFullTableNameEscapedCS)
        ' The doubled quotes emit an empty C# string for the where clause, so the generated call
        ' reads LoadAllDataSet(dbConnectionName, "<table>", "", 0).
        Generator.WriteLine      (""", """", 0);")
        Generator.Write(Generator.CodePreservationRegion("LoadAllDataSetEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return ds;")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")

        ' Builds the LINQ predicate used by the DataContext Load method: one equality test per
        ' primary-key column, joined with "&&".
        Dim wherePKClause As String = ""
        Dim pkColumn As ADOColumn
        Dim wherePKColumn As String
        Dim pkFunction As String

        For Each pkColumn In Generator.Table.PKColumns
            wherePKColumn = ""
           
            ' Key values reach the generated Load as object, so each one is wrapped in the
            ' conversion function for its column type before it is compared with the typed entity
            ' property. uniqueidentifier columns get ConvertToGuid because ConvertToFunction has
            ' no Guid case and would otherwise return ConvertToString.
            pkFunction = ConvertToFunction(pkColumn.CLRNullableVariableType)
            If pkColumn.DataType = "uniqueidentifier" Then
                pkFunction = "TypeConversion.ConvertToGuid"
            End If

            wherePKColumn = "qo." & pkColumn.PascalCaseName & " == " & pkFunction & "(" & pkColumn.PascalCaseName & ")"

            ' The first term is taken as is and later terms are appended with " && ". For example,
            ' keys OrderId (int) and LineNo (short) produce "qo.OrderId ==
            ' TypeConversion.ConvertToInt(OrderId) && qo.LineNo ==
            ' TypeConversion.ConvertToShort(LineNo)".
            If wherePKClause.Length = 0 Then
                wherePKClause = wherePKColumn
            Else
                wherePKClause = wherePKClause + " && " + wherePKColumn
            End If
        Next


        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads a single record given the key values")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load a single record.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""db"">Data Context</param>")
        ' Key parameters in both the doc comments and the signature use PascalCaseName, because
        ' wherePKClause refers to the parameters by that same name.
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(pkColumn.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(pkColumn.ColumnName)
            Generator.WriteLine(" field value</param>")
        Next
        Generator.WriteLine("		/// <param name=""withChildren"">Boolean flag indicating whether or not to load child records</param>")
        Generator.WriteLine("		/// <returns>The data row object retrieved, or null if no matching record is found.</returns>")
        ' For example, namespace "Shop", table "Order" and one key Id give "public static Order
        ' Load(ShopDataContext db, object Id, bool withChildren)". The DataContext type name is
        ' the namespace text with "DataContext" appended and no dot.
        Generator.Write(    "		public static " & strTableName)
        Generator.Write(" Load(")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write("DataContext db")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", object ")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        Generator.WriteLine(", bool withChildren)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadFromDataContextStart"))
        Generator.WriteLine("")

        ' The query runs on the caller's DataContext, so the returned entity is tracked by that
        ' context; Update and Delete rely on this to change or remove the record through the same
        ' context.
        Generator.WriteLine("				" & strTableName & " ReturnValue = null;")
        Generator.WriteLine("				var qryObject = from qo in db." & backingStoreName)
        ' With no primary-key columns the where line is left out, and the query selects every row
        ' of the table.
        If wherePKClause.Length<>0 Then
            Generator.WriteLine("							where " & wherePKClause)
        End If
        Generator.WriteLine("							select qo;")
        Generator.WriteLine("")
        ' The loop overwrites ReturnValue for each match, so the last match is returned. A full
        ' key normally matches at most one row, and no match leaves the result null.
        Generator.WriteLine("				foreach (" & strTableName & " qryItem in qryObject)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					ReturnValue = qryItem;")
        Generator.WriteLine("				}")
        Generator.WriteLine("				return ReturnValue;")
        Generator.Write(Generator.CodePreservationRegion("LoadFromDataContextEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        ' In the non-SqlCe catch block, FrameworkException lets the exception policy decide not to
        ' rethrow, so control can reach the end of the method and C# needs a value to return
        ' there. Without FrameworkException every catch path rethrows, and no trailing return is
        ' emitted.
        If FrameworkException = True Then
            Generator.WriteLine("			return null;")
        End If
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads a single record given the key values")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load a single record.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(pkColumn.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(pkColumn.ColumnName)
            Generator.WriteLine(" field value</param>")
        Next
        Generator.WriteLine("		/// <param name=""withChildren"">Boolean flag indicating whether or not to load child records</param>")
        Generator.WriteLine("		/// <returns>The data row object retrieved, or null if no matching record is found.</returns>")
        Generator.Write    ("		public static " & strTableName)
        Generator.Write    (" Load(string dbConnectionName")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", object ")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        Generator.WriteLine(", bool withChildren)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadWithChildrenStart"))
        Generator.WriteLine("")
        Generator.WriteLine("				" + strTableName + " ReturnValue = null;")
        ' The using block disposes the DataContext when the call returns. The lookup itself is
        ' delegated to the DataContext overload, so the query text exists in only one generated
        ' method.
        Generator.WriteLine("                using (" & Generator.Parameters("Namespace") & "DataContext db = new " & Generator.Parameters("Namespace") & "DataContext())")
        Generator.WriteLine("				{")
        Generator.Write    ("					ReturnValue = Load(db")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", ")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        Generator.WriteLine(", withChildren);")
        Generator.WriteLine("				}")
        Generator.WriteLine("				return ReturnValue;")
        Generator.Write(Generator.CodePreservationRegion("LoadWithChildrenEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        If FrameworkException = True Then
            Generator.WriteLine("			return null;")
        End If
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads a single record given the key values")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load a single record.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(pkColumn.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(pkColumn.ColumnName)
            Generator.WriteLine(" field value</param>")
        Next
        Generator.WriteLine("		/// <returns>The data row object retrieved, or null if no matching record is found.</returns>")
        Generator.Write    ("		public static " & strTableName)
        Generator.Write    (" Load(string dbConnectionName")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", object ")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        Generator.WriteLine(")")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadStart"))
        Generator.WriteLine("")
        ' Convenience overload: it forwards the key values unchanged and passes false for
        ' withChildren.
        Generator.Write    ("				return Load(dbConnectionName")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", ")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        Generator.WriteLine    (", false);")
        Generator.Write(Generator.CodePreservationRegion("LoadEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        If FrameworkException = True Then
            Generator.WriteLine("			return null;")
        End If
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads a single record given the key values")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load a single record.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		public static ArrayList LoadAll(string dbConnectionName)")
        Generator.WriteLine("		{")
        ' arr starts as an empty list, so if the delegated call fails and the exception policy
        ' swallows the exception, the caller receives an empty list rather than null.
        Generator.WriteLine("			ArrayList arr = new ArrayList();")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadAllStart"))
        Generator.WriteLine("")
        ' Delegates with an empty where clause, which the overload below passes on to
        ' LoadAllDataSet with a row limit of 0.
        Generator.WriteLine("				arr = LoadAll(dbConnectionName, """");")
        Generator.Write(Generator.CodePreservationRegion("LoadAllEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return arr;")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads a single record based on the given where clause")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to load records.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""whereClause"">SQL where clause</param>")
        Generator.WriteLine("		/// <returns>The data row object retrieved, or null if no matching record is found.</returns>")
        Generator.WriteLine("		public static ArrayList LoadAll(string dbConnectionName, string whereClause)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			ArrayList arr = new ArrayList();")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("LoadAllWhereStart"))
        Generator.WriteLine("")
        Generator.WriteLine("				DataSet ds = null;")
        Generator.Write    ("				ds = LINQDatasetHelper.LoadAllDataSet(dbConnectionName, """)
        Generator.Write(Generator.Table.SqlEncodedFullTableNameEscapedCS)
        Generator.WriteLine    (""", whereClause, 0);")
        ' The guard covers both a null DataSet and a DataSet with no tables. Only the first table
        ' is read, and each row becomes one entity through Extract, in row order.
        Generator.WriteLine("				if (ds != null && ds.Tables.Count != 0)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					foreach (DataRow dr in ds.Tables[0].Rows)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						arr.Add(Extract(dr));")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.Write(Generator.CodePreservationRegion("LoadAllWhereEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return arr;")
        Generator.WriteLine("		}")
        Generator.WriteLine("				")
        Generator.WriteLine("		#endregion Load Methods")
        Generator.WriteLine("			")
        Generator.WriteLine("		#region Dataset Helper Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Extracts the Entity object from the data row passed in")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""dr"">The data row object to extract</param>")
        Generator.WriteLine("		/// <param name=""withChildren"">Whether or not to extract child records</param>")
        Generator.WriteLine("		/// <returns>The Entity object created from the data row</returns>")

        ' Extract builds one entity from a DataRow by assigning each column whose CLR type is not
        ' an array, reading the row's values by column name.
        Generator.Write    ("		private static " & strTableName)
        Generator.WriteLine(" Extract(DataRow dr)")
        Generator.WriteLine("		{")
        Generator.Write    ("			" & strTableName & " obj = new " & strTableName & "();")
        Generator.WriteLine("")
        Generator.Write(Generator.CodePreservationRegion("ExtractDataRowStart"))
        Generator.WriteLine("")
        Dim strCLRNullableVariableType As String
        Dim convertFunction As String
        ' For each column the conversion call comes from ConvertToFunction, with the same
        ' uniqueidentifier override used in the key filter. For example, an "int?" column Qty
        ' becomes obj.Qty = TypeConversion.ConvertToNullableInt(dr["Qty"]);
        For Each  objColumn As ADOColumn In Generator.Table.Columns
            strCLRNullableVariableType = objColumn.CLRNullableVariableType
            convertFunction = ConvertToFunction(objColumn.CLRNullableVariableType)
            If objColumn.DataType = "uniqueidentifier" Then
                convertFunction = "TypeConversion.ConvertToGuid"
            End If
            ' Types whose text contains "[]", such as byte arrays, are skipped, so those
            ' properties keep whatever value the entity's constructor gives them.
            If strCLRNullableVariableType.IndexOf("[]") = -1 Then
                Generator.Write    ("			obj." & objColumn.PascalCaseName)
                Generator.Write    (" = " & convertFunction & "(dr[""" & objColumn.ColumnNameEscapedCS & """]);")
                Generator.WriteLine("")
            End If
        Next
        Generator.Write(Generator.CodePreservationRegion("ExtractDataRowEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("			return obj;")
        Generator.WriteLine("		}")
        Generator.WriteLine("			")
        Generator.WriteLine("		#endregion Dataset Helper Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Add New Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Adds a new record to the database given the column values and a database connection string")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to add a new record to the table.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""obj"">Entity object</param>")
        ' AddNew takes a fully populated entity and inserts it as one new row.
        Generator.Write    ("		public static void AddNew(string dbConnectionName, " & strTableName)
        Generator.WriteLine    (" obj)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("AddNewStart"))
        Generator.WriteLine("")
        ' Validation runs before the DataContext is created, so invalid data throws
        ' CATValidationException without touching the database. The insert is committed by
        ' SubmitChanges inside the same using block.
        Generator.WriteLine("				Validate(dbConnectionName, obj, Enums.AddUpdateMode.AddMode);")
        Generator.WriteLine("                using (" & Generator.Parameters("Namespace") & "DataContext db = new " & Generator.Parameters("Namespace") & "DataContext())")
        Generator.WriteLine("				{")
        Generator.WriteLine("                	db." & backingStoreName & ".InsertOnSubmit(obj);")
        Generator.WriteLine("                	db.SubmitChanges();")
        Generator.WriteLine("				}")
        Generator.Write(Generator.CodePreservationRegion("AddNewEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        ' This specific catch has to come before the shared block's catch (Exception), because C#
        ' rejects a catch clause that follows a more general one. It lets validation errors leave
        ' the method without going through the shared exception processing.
        Generator.WriteLine("            catch (CATValidationException ex)")
        Generator.WriteLine("            {")
        Generator.WriteLine("                throw ex;")
        Generator.WriteLine("            }")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("		}		")
        Generator.WriteLine("		")
        Generator.WriteLine("		#endregion Add New Methods		")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Update Methods")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Updates a single record based on the given Entity object")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to update a single record based.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""obj"">Entity object to update</param>")
        ' Update validates in UpdateMode, then loads the stored row through the same DataContext,
        ' so the property assignments below are tracked and SubmitChanges writes them.
        Generator.Write    ("		public static void Update(string dbConnectionName, " & strTableName)
        Generator.WriteLine    (" obj)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("UpdateStart"))
        Generator.WriteLine("")
        Generator.WriteLine("				Validate(dbConnectionName, obj, Enums.AddUpdateMode.UpdateMode);")
        Generator.WriteLine("                using (" & Generator.Parameters("Namespace") & "DataContext db = new " & Generator.Parameters("Namespace") & "DataContext())")
        Generator.WriteLine("				{")
        Generator.Write    ("					" & strTableName & " ExistingRecord = Load(db")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", obj.")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        ' The key values are read from obj, so the entity passed in must carry the primary key of
        ' the row to change. When no row matches, nothing is written and no error is raised.
        Generator.WriteLine(", false);")
        Generator.WriteLine("                	if (ExistingRecord != null)")
        Generator.WriteLine("					{")

        ' Copies each non-array column from obj onto the tracked record, key columns included;
        ' array-typed columns keep their stored values.
        For Each  objColumn As ADOColumn In Generator.Table.Columns
            strCLRNullableVariableType = objColumn.CLRNullableVariableType
            If strCLRNullableVariableType.IndexOf("[]") = -1 Then
                Generator.WriteLine("						ExistingRecord." & objColumn.PascalCaseName & " = obj." & objColumn.PascalCaseName + ";")
            End If
        Next
        Generator.WriteLine("						db.SubmitChanges();")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.Write(Generator.CodePreservationRegion("UpdateEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.WriteLine("            catch (CATValidationException ex)")
        Generator.WriteLine("            {")
        Generator.WriteLine("                throw ex;")
        Generator.WriteLine("            }")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Update Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Delete Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Deletes the record with the given primary key values passed through the Entity object")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to delete a single record based on the given key.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""obj"">Entity object to delete</param>")
        ' Delete does not validate. It loads the stored row by obj's key values within one
        ' DataContext, marks it with DeleteOnSubmit and commits, and does nothing when the row is
        ' absent.
        Generator.Write    ("		public static void Delete(string dbConnectionName, " & strTableName)
        Generator.WriteLine    (" obj)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("DeleteStart"))
        Generator.WriteLine("")
        Generator.WriteLine("                using (" & Generator.Parameters("Namespace") & "DataContext db = new " & Generator.Parameters("Namespace") & "DataContext())")
        Generator.WriteLine("				{")
        Generator.Write    ("					" & strTableName & " ExistingRecord = Load(db")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", obj.")
            Generator.Write(pkColumn.PascalCaseName)
        Next
        Generator.WriteLine(", false);")
        Generator.WriteLine("                	if (ExistingRecord != null)")
        Generator.WriteLine("					{")
        Generator.WriteLine("                		db." & backingStoreName & ".DeleteOnSubmit(ExistingRecord);")
        Generator.WriteLine("						db.SubmitChanges();")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.Write(Generator.CodePreservationRegion("DeleteEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion Delete Methods				")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Record Exists Methods")
        Generator.WriteLine("		")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Checks if a single record exists based on the given key values")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to check if a single record exists.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        ' RecordExists names its key parameters with CamelCaseName, unlike the Load overloads. The
        ' names only need to agree within this method's own signature and its call to Load.
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(pkColumn.CamelCaseName)
            Generator.Write(""">")
            Generator.Write(pkColumn.ColumnName)
            Generator.WriteLine(" field value</param>")
        Next
        Generator.WriteLine("		/// <returns>True if the Record Exists, False Otherwise</returns>")
        Generator.Write    ("		public static bool RecordExists(string dbConnectionName")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", object ")
            Generator.Write(pkColumn.CamelCaseName)
        Next
        Generator.WriteLine(")")
        Generator.WriteLine("		{")
        Generator.WriteLine("			bool CurrentRecordExists = false;")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write(Generator.CodePreservationRegion("RecordExistsStart"))
        Generator.WriteLine("")
        ' Calls the Load overload without withChildren, which passes false and opens its own
        ' DataContext. A non-null result sets the flag, so both a missing row and a failure
        ' swallowed by the exception policy report false.
        Generator.Write    ("				" & strTableName & " TempTable = Load(dbConnectionName")
        For Each pkColumn In Generator.Table.PKColumns
            Generator.Write(", ")
            Generator.Write(pkColumn.CamelCaseName)
        Next
        Generator.WriteLine(");")
        Generator.WriteLine("				if (TempTable != null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					CurrentRecordExists = true;")
        Generator.WriteLine("				}")
        Generator.Write(Generator.CodePreservationRegion("RecordExistsEnd"))
        Generator.WriteLine("")
        Generator.WriteLine("			}")
        Generator.Write(catchBlockText)
        Generator.WriteLine("")
        Generator.WriteLine("			return CurrentRecordExists;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion Record Exists Methods")        
        Generator.WriteLine("")
        Generator.WriteLine("		#region Validation Method")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Validate the a fields before updating the database")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This method is one of several overloaded methods to validate a single record based on the values passed through the Entity object.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""dbConnectionName"">Database Connection Name</param>")
        Generator.WriteLine("		/// <param name=""obj"">Entity object to delete</param>")
        Generator.WriteLine("		/// <param name=""addOrUpdate"">Flag to denote add or update operation</param>")
        ' Collects every failure into one list before throwing, so a caller sees all the invalid
        ' fields in a single CATValidationException rather than only the first.
        Generator.Write    ("		public static void Validate(string dbConnectionName, " & strTableName)
        Generator.WriteLine    (" obj, Enums.AddUpdateMode addOrUpdate)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// Create the ErrorCollection for the EntityClass")
        Generator.WriteLine("			ArrayList ErrorCollection = new ArrayList();")
        Generator.Write(Generator.CodePreservationRegion("ValidateStart"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("			// Perform data type validation to ensure the data is of the correct type for the field:")
        For Each  objColumn As ADOColumn In Generator.Table.Columns
            ' Checks are generated only for updatable columns whose CLRDataType is not "String",
            ' so string columns are never type-checked here.
            If objColumn.Updatable = True And objColumn.CLRDataType <> "String" Then
                ' bit columns are checked against the connection's textual true and false values.
                ' Every other type is checked against its CLRDataType text, and the message names
                ' the database column.
                If objColumn.DataType <> "bit" Then
                    Generator.Write    ("			Validation.ObjectTypeCheck(obj." & objColumn.PascalCaseName & ", """ & objColumn.CLRDataType & """, ""Invalid data in " & objColumn.ColumnName & """, ErrorCollection);")
                Else
                    Generator.Write    ("			Validation.ObjectBooleanTypeCheck(obj." & objColumn.PascalCaseName & ", """ & objColumn.ConnectionBooleanTrueValue & """, """ & objColumn.ConnectionBooleanFalseValue & """, ""Invalid data in " & objColumn.ColumnName & """, ErrorCollection);")
                End If
            ' The line break is written only when a check was emitted, so skipped columns leave no
            ' blank lines in the output.
            Generator.WriteLine("")
            End If
        Next
        Generator.Write(Generator.CodePreservationRegion("ValidateEnd"))
        Generator.WriteLine("")
        ' The count is tested after the ValidateEnd region, so anything placed in the preservation
        ' region can still add errors before the exception decision.
        Generator.WriteLine("			if (ErrorCollection.Count != 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				CATValidationException ex = new CATValidationException(""Validation error occurred"", ErrorCollection);")
        Generator.WriteLine("				throw ex;")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		#endregion Validation Methods")
        Generator.WriteLine("	}")
        ' Closes the namespace brace opened after the using directives, which ends the generated
        ' file.
        Generator.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Walks the collection and returns True at the first table whose TableName equals tblname
    ''' under VB "=" comparison. It returns False when nothing matches, including when the
    ''' collection is empty.
    ''' </summary>
    Function TableExists(ByVal tblname As String, ByVal tbls As ADOTables) As Boolean
        Dim tbl As ADOTable
        For Each tbl In tbls
            If tbl.TableName = tblname Then
                Return True
            End If
        Next
        Return False
    End Function 'TableExists

    ''' <summary>
    ''' Returns True when the forced-nullable type text contains "?"; for example, "int?" gives True
    ''' and "string" gives False.
    ''' </summary>
    Function IsNullableKey(ByVal objColumn As ADOColumn) As Boolean
        Dim bln As Boolean = True
        If objColumn.CLRForcedNullableVariableType.IndexOf("?") = -1 Then
                bln = False
        End If
        Return bln
    End Function 'IsNullableKey

    ''' <summary>
    ''' Maps a C# type spelling to the name of a TypeConversion method, returned as text to embed in
    ''' generated code. Only the exact spellings listed match; anything else, such as "Guid" or an
    ''' array type, falls to ConvertToString, which is why callers override uniqueidentifier
    ''' columns.
    ''' </summary>
    Function ConvertToFunction(ByVal CLRNullableVariableType As String) As String
        Dim strFunction As String = ""
        Select Case (CLRNullableVariableType)
            Case "bool"
                strFunction = "TypeConversion.ConvertToBoolean"
            Case "bool?"
                strFunction = "TypeConversion.ConvertToNullableBoolean"
            Case "int"
                strFunction = "TypeConversion.ConvertToInt"
            Case "int?"
                strFunction = "TypeConversion.ConvertToNullableInt"
            Case "long"
                strFunction = "TypeConversion.ConvertToLong"
            Case "long?"
                strFunction = "TypeConversion.ConvertToNullableLong"
            Case "short"
                strFunction = "TypeConversion.ConvertToShort"
            Case "short?"
                strFunction = "TypeConversion.ConvertToNullableShort"
            Case "float"
                strFunction = "TypeConversion.ConvertToFloat"
            Case "float?"
                strFunction = "TypeConversion.ConvertToNullableFloat"
            Case "double"
                strFunction = "TypeConversion.ConvertToDouble"
            Case "double?"
                strFunction = "TypeConversion.ConvertToNullableDouble"
            Case "DateTime"
                strFunction = "TypeConversion.ConvertToDateTime"
            Case "DateTime?"
                strFunction = "TypeConversion.ConvertToNullableDateTime"
            Case "Decimal"
                strFunction = "TypeConversion.ConvertToDecimal"
            Case "Decimal?"
                strFunction = "TypeConversion.ConvertToNullableDecimal"
            Case "Byte"
                strFunction = "TypeConversion.ConvertToByte"
            Case "Byte?"
                strFunction = "TypeConversion.ConvertToNullableByte"
            Case "string"
                strFunction = "TypeConversion.ConvertToString"
            Case Else
                strFunction = "TypeConversion.ConvertToString"
        End Select
        Return strFunction
    End Function
    ''' <summary>
    ''' Returns C# catch clauses as text to follow a generated try block. For the "SqlCe" prefix it
    ''' catches SqlCeException and then Exception, publishes each through ExceptionPublisher and
    ''' rethrows, and ignores the other two arguments.
    ''' </summary>
    Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        If DbPrefix = "SqlCe" Then
            sb.Append("			catch (SqlCeException ex)" & System.Environment.NewLine)
            sb.Append("			{" & System.Environment.NewLine)
            sb.Append("				ExceptionPublisher.PublishEx(ex, true);" & System.Environment.NewLine)
            ' In C#, "throw;" rethrows the caught exception and keeps its original stack trace.
            sb.Append("				throw;" & System.Environment.NewLine)
            sb.Append("			}" & System.Environment.NewLine)
            sb.Append("			catch (Exception ex)" & System.Environment.NewLine)
            sb.Append("			{" & System.Environment.NewLine)
            sb.Append("				ExceptionPublisher.PublishEx(ex, true);" & System.Environment.NewLine)
            sb.Append("				throw;" & System.Environment.NewLine)
            sb.Append("			}")
        Else
            ' For any other prefix, ArgumentException is caught before Exception, and both are
            ' passed to the project's ExceptionProcessor.ProcessException. With
            ' FrameworkException, whether to rethrow depends on ExceptionPolicy.HandleException
            ' under the "Global Policy" name; otherwise the exception is always rethrown.
            sb.Append("			catch (ArgumentException ex)" & System.Environment.NewLine)
            sb.Append("			{" & System.Environment.NewLine)
            sb.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & System.Environment.NewLine)
            If FrameworkException Then
                sb.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & System.Environment.NewLine)
                sb.Append("				if (rethrow)" & System.Environment.NewLine)
                sb.Append("				{" & System.Environment.NewLine)
                sb.Append("					throw;" & System.Environment.NewLine)
                sb.Append("				}" & System.Environment.NewLine)
            Else
                sb.Append("				throw;" & System.Environment.NewLine)
            End If
            sb.Append("			}" & System.Environment.NewLine)
            sb.Append("			catch (Exception ex)" & System.Environment.NewLine)
            sb.Append("			{" & System.Environment.NewLine)
            sb.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & System.Environment.NewLine)
            If FrameworkException Then
                sb.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & System.Environment.NewLine)
                sb.Append("				if (rethrow)" & System.Environment.NewLine)
                sb.Append("				{" & System.Environment.NewLine)
                sb.Append("					throw;" & System.Environment.NewLine)
                sb.Append("				}" & System.Environment.NewLine)
            Else
                sb.Append("				throw;" & System.Environment.NewLine)
            End If
            ' The final brace gets no newline, leaving the line ending to each caller's following
            ' WriteLine("").
            sb.Append("			}")
        End If
        Return sb.ToString
    End Function

End Class
