''' <summary>
''' Emits, through the supplied schema generator, the C# source of an ASMX web service class for one
''' database table, with each web method forwarding its string arguments to a matching method on the
''' table's Business class. GenerateCode runs straight through and writes its text in output order:
''' a banner header, using directives, the namespace and class openings, then optional regions for
''' load, add, update and delete methods, and finally the closing braces. Boolean generator
''' parameters switch each method group on or off, and the FrameworkException parameter picks which
''' catch block every emitted method gets. The table's key columns, its full column list and its
''' identity flag decide the parameter lists, the argument order and the return types.
''' </summary>
Public Class Template

''' <summary>
''' Generator is the only input and also the sink for all output, since every emitted line goes
''' through its Write and WriteLine calls. The order of these calls is therefore the order of the
''' generated file, so moving a block here moves it in the C# output.
''' </summary>
Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

    Dim divider As String
    ' The display name prefers the table's Description custom parameter and falls back to the raw
    ' table name, and it is escaped for C# because it is placed inside the double-quoted
    ' Description of each WebMethod attribute. For example, a table Orders with no Description
    ' yields Orders. The XML doc text below uses the unescaped TableName instead.
    Dim TableDisplayName As String = Generator.EscapedCS(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))

    Generator.WriteLine("//**************************************************************************")
    Generator.Write("//*  Class:   ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WebService.asmx.cs")
    Generator.Write("//*  System:  ")
    Generator.Write(Generator.Parameters("SystemDescription"))
    Generator.WriteLine("")
    Generator.Write("//*  Author:  ")
    Generator.Write(Generator.Parameters("UserName"))
    Generator.WriteLine("")
    Generator.Write("//*  Date:    ")
    ' The date is formatted when the generator runs, so the header records the generation day,
    ' with the month abbreviation taken from the current culture.
    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
    Generator.WriteLine("")
    Generator.Write("//*  Purpose: WebService Class to access the ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" table.")
    Generator.WriteLine("//**************************************************************************")
    Generator.WriteLine("using System;")
    Generator.WriteLine("using System.Collections;")
    Generator.WriteLine("using System.ComponentModel;")
    Generator.WriteLine("using System.Data;")
    Generator.WriteLine("using System.Diagnostics;")
    Generator.WriteLine("using System.Web;")
    Generator.WriteLine("using System.Web.Services;")
    Generator.WriteLine("using System.Xml;")
    ' This using directive makes the Business class reachable by its simple name in the method
    ' bodies. It is built as Namespace followed by a dot and BLNamespace, so parameters X and Y
    ' give "using X.Y;".
    Generator.Write("using ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.Write(".")
    Generator.Write(Generator.Parameters("BLNamespace"))
    Generator.WriteLine(";")
    Generator.WriteLine("")
    Generator.Write("namespace ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine("")
    Generator.WriteLine("{")
    Generator.WriteLine("	/// <summary>")
    Generator.Write("	/// This web service has the ability to insert, update, delete and retrieve records in the ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" table")
    Generator.WriteLine("	/// </summary>")
    Generator.WriteLine("	[WebService(Namespace=""http://tempuri.org/webservices/"")] ")
    ' The class name is the table's PascalCaseName plus the suffix WebService. The constructor
    ' emitted just below has to repeat exactly the same name, or the generated class will not
    ' compile.
    Generator.Write("	public partial class ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WebService : System.Web.Services.WebService")
    Generator.WriteLine("	{")
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Public contructor")
    Generator.WriteLine("		/// </summary>")
    Generator.Write("		public ")
    Generator.Write(Generator.Table.PascalCaseName)
    Generator.WriteLine("WebService()")
    Generator.WriteLine("		{")
    Generator.WriteLine("		}")

    Generator.WriteLine("")
    ' The Load Methods region is opened unconditionally and closed unconditionally further down.
    ' It stays balanced even when both load methods are switched off, though it is then empty.
    Generator.WriteLine("		#region Load Methods")
    ' GetMethodAvailable defaults to true, so the single-record Load method is generated unless
    ' the parameter is explicitly set false.
    If Generator.ParametersBooleanWithDefault("GetMethodAvailable", True) Then

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Loads a single record from the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.Write("		/// Loads a single record from the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table based on the given key values.")
        Generator.WriteLine("		/// </remarks>")
        ' One param doc line is written per primary key column, in the same order as the Load
        ' parameters emitted below.
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(Column.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(Column.ColumnName)
            Generator.WriteLine(" Parameter</param>")
        Next
        Generator.WriteLine("		/// <returns>The data set retrieved</returns>")
        Generator.Write("		[WebMethod(Description=""Loads a single record from the ")
        Generator.Write(TableDisplayName)
        Generator.WriteLine(" table based on the given key values"")]")
        Generator.WriteLine("		public DataSet Load(")
        ' Only the first key parameter is written without a leading comma; each later one starts
        ' with ", ". Key columns A and B therefore give "string A" and then ", string B". Every
        ' key travels as a string whatever its database type, and the body converts it.
        Dim isFirst As Boolean = True
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            If (isFirst) Then
                Generator.Write("			string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
                isFirst = False
            Else
                Generator.Write("			, string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
            End If
        Next
        Generator.WriteLine("		)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        ' The generated Load builds its SQL filter at run time, one condition per key column, each
        ' followed by " AND ".
        Generator.WriteLine("				System.Text.StringBuilder WhereClause = new System.Text.StringBuilder();")
        Generator.WriteLine("				WhereClause.Append("""");")
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            ' Numeric keys are parsed as decimals with Float style and invariant culture, then
            ' written back unquoted in invariant form. An argument of "1e3" is therefore emitted
            ' into the filter as 1000.
            If (Column.IsNumeric) Then
                Generator.Write("				WhereClause.Append(""")
                Generator.Write(Column.SqlEncodedColumnNameEscapedCS)
                Generator.Write(" = "" + decimal.Parse(")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine(", System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture));")
            ElseIf (Column.DefaultControlType = "DatePicker") Then
                Generator.Write("				WhereClause.Append(""")
                Generator.Write(Column.SqlEncodedColumnNameEscapedCS)
                Generator.Write(" >= '"" + StringHandling.MakeSqlServerDateOnly(")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine(".ToString()) + "" 00:00.000'"");")
                Generator.WriteLine("				WhereClause.Append("" AND "");")
                Generator.Write("				WhereClause.Append(""")
                Generator.Write(Column.SqlEncodedColumnNameEscapedCS)
                Generator.Write(" <= '"" + StringHandling.MakeSqlServerDateOnly(")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine(".ToString()) + "" 23:59:59.999'"");")
            Else
                ' Every other key type is compared as a quoted literal, and the value first goes
                ' through StringHandling.EncodeSql before it is spliced in.
                Generator.Write("				WhereClause.Append(""")
                Generator.Write(Column.SqlEncodedColumnNameEscapedCS)
                Generator.Write(" = '"" + StringHandling.EncodeSql(")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine(") + ""'"");")
            End If
            ' Each condition, including the last one, is followed by " AND ", which is why the
            ' generated code trims the builder afterwards.
            Generator.WriteLine("				WhereClause.Append("" AND "");")
        Next
        ' The trim removes the last four characters, "AND ", and leaves a trailing space. For
        ' example, the one numeric key Id with value 5 goes from "Id = 5 AND " to "Id = 5 ". When
        ' the table has no key columns the builder stays empty and the length guard stops Remove
        ' from receiving a negative start, so Business.LoadAll is called with an empty string.
        Generator.WriteLine("				if (WhereClause.Length > 4)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					WhereClause.Remove((WhereClause.Length - 4), 4);")
        Generator.WriteLine("				}")
        ' Load and LoadAll both end up in the same Business.LoadAll call, and they differ only in
        ' who writes the where clause.
        Generator.Write("				return ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.LoadAll(WhereClause.ToString());")
        Generator.WriteLine("			}")

        ' FrameworkException defaults to false. When it is true, the catch first publishes a new
        ' Exception that carries only the original message to ExceptionManager. Either way the
        ' caught exception is rethrown, so callers see a failure in both variants. The same
        ' two-way choice is repeated for every method below.
        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")

    End If

    ' This doc block is written whether or not either load flag is set, so it sits directly ahead
    ' of whatever the following block emits.
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.Write("		/// Loads a single record from the ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" table.")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <remarks>")
    Generator.Write("		/// Loads a single record from the ")
    Generator.Write(Generator.Table.TableName)
    Generator.WriteLine(" table based on the given key values.")
    Generator.WriteLine("		/// </remarks>")
    For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
        Generator.Write("		/// <param name=""")
        Generator.Write(Column.PascalCaseName)
        Generator.Write(""">")
        Generator.Write(Column.ColumnName)
        Generator.WriteLine(" Parameter</param>")
    Next

    ' GetFromSQLMethodAvailable defaults to true. The generated LoadAll hands its WhereClause
    ' string to the Business layer unchanged, without the key encoding that Load applies.
    If Generator.ParametersBooleanWithDefault("GetFromSQLMethodAvailable", True) Then

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Loads all the records in the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table filtered by the where clause.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.Write("		/// Loads all the records in the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table based on the given SQL Where Clause.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""WhereClause"">SQL where clause</param>")
        Generator.WriteLine("		/// <returns>The data set retrieved</returns>")
        Generator.Write("		[WebMethod(Description=""Loads all the records in the ")
        Generator.Write(TableDisplayName)
        Generator.WriteLine(" table based on the given SQL Where Clause"")]")
        Generator.WriteLine("		public DataSet LoadAll(string WhereClause)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write("				return ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.LoadAll(WhereClause);")
        Generator.WriteLine("			}")

        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")

    End If
    Generator.WriteLine("		#endregion Load Methods")

    ' AddMethodAvailable defaults to true. The Add New region is written only inside this branch,
    ' so its region markers always appear as a pair.
    If Generator.ParametersBooleanWithDefault("AddMethodAvailable", True) Then

        Generator.WriteLine("")
        Generator.WriteLine("		#region Add New Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Adds a new record to the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table")
        Generator.WriteLine("		/// </summary>")
        ' AddNew documents and accepts every column of the table, not just the key columns, and
        ' does so in the table's column order.
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            Generator.Write("		/// <param name=""")
            Generator.Write(Column.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(Column.ColumnName)
            Generator.WriteLine(" column value parameter</param>")
        Next
        ' HasIdentityColumn decides three things that must stay consistent: the returns doc line,
        ' the string rather than void return type, and whether the body returns the value that
        ' Business.AddNew gives back.
        If Generator.Table.HasIdentityColumn = True Then
            Generator.WriteLine("		/// <returns>The identity value of the newly created record</returns>")
        End If
        Generator.Write("		[WebMethod(Description=""Adds a new record to the ")
        Generator.Write(TableDisplayName)
        Generator.WriteLine(" table"")]")
        If Generator.Table.HasIdentityColumn = False Then
            Generator.WriteLine("		public void AddNew(")
        Else
            Generator.WriteLine("		public string AddNew(")
        End If
        Dim isFirst As Boolean = True
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            If (isFirst) Then
                Generator.Write("			string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
                isFirst = False
            Else
                Generator.Write("			, string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
            End If
        Next
        Generator.WriteLine("		)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Add a new record through the Business Layer class:")
        If Generator.Table.HasIdentityColumn = True Then
            Generator.Write("				return ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.AddNew(")
        Else
            Generator.Write("				")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Business.AddNew(")
        End If
        ' divider is empty before the first argument and ", " after it. Columns A, B and C
        ' therefore produce the argument lines "A", ", B" and ", C", in the same order as the
        ' AddNew parameters above.
        divider = ""
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            Generator.Write("					")
            Generator.Write(divider)
            Generator.Write(Column.PascalCaseName)
            Generator.WriteLine("")
            divider = ", "
        Next
        Generator.WriteLine("				);")
        Generator.WriteLine("			}")

        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Add New Methods")

    End If

    ' UpdateMethodAvailable defaults to false, so the update methods are generated only when this
    ' parameter is set true.
    If Generator.ParametersBooleanWithDefault("UpdateMethodAvailable", False) Then

        Generator.WriteLine("")
        Generator.WriteLine("		#region Update Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Updates an existing record in the '")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine("' table")
        Generator.WriteLine("		/// </summary>")
        ' Key values are documented and passed with an Old prefix ahead of the full column list. A
        ' table with key Id and columns Id and Name gets OldId, Id and Name. This lets the
        ' generated method identify the row by its previous key while the key itself is being
        ' changed.
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""Old")
            Generator.Write(Column.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(Column.ColumnName)
            Generator.WriteLine(" key value</param>")
        Next
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            Generator.Write("		/// <param name=""")
            Generator.Write(Column.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(Column.ColumnName)
            Generator.WriteLine(" column value</param>")
        Next
        Generator.WriteLine("		/// <returns>true if the update was successful, false otherwise</returns>")
        Generator.Write("		[WebMethod(Description=""Update an existing record in the '")
        Generator.Write(TableDisplayName)
        Generator.WriteLine("' table"")]")
        Generator.WriteLine("		public bool Update(")
        ' One isFirst flag serves both loops, so only the very first parameter of the whole list
        ' lacks a comma. If the table has no key columns, the first ordinary column takes that
        ' place instead.
        Dim isFirst As Boolean = True
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            If (isFirst) Then
                Generator.Write("			string Old")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
                isFirst = False
            Else
                Generator.Write("			, string Old")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
            End If
        Next
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            If (isFirst) Then
                Generator.Write("			string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
                isFirst = False
            Else
                Generator.Write("			, string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
            End If
        Next
        Generator.WriteLine("		)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Update the existing record through the Business Layer class:")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.Update(")
        ' divider is shared across both argument loops for the same reason, and it keeps the
        ' Old-prefixed keys first, matching the parameter order.
        divider = ""
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            Generator.Write("					")
            Generator.Write(divider)
            Generator.Write("Old")
            Generator.Write(Column.PascalCaseName)
            Generator.WriteLine("")
            divider = ", "
        Next
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.Columns
            Generator.Write("					")
            Generator.Write(divider)
            Generator.Write(Column.PascalCaseName)
            Generator.WriteLine("")
            divider = ", "
        Next
        Generator.WriteLine("				);")
        ' true is returned only when Business.Update completes without throwing. Any failure
        ' leaves through the catch as a rethrown exception rather than as a false result.
        Generator.WriteLine("				return true;")
        Generator.WriteLine("			}")

        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Updates all the records in the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.Write("		/// Updates all the records in the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table based on the given DataSet.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <param name=""UpdateDataSet"">The dataset to update</param>")
        Generator.Write("		[WebMethod(Description=""Loads all the records in the ")
        Generator.Write(TableDisplayName)
        Generator.WriteLine(" table based on the given SQL Where Clause"")]")
        ' UpdateAll takes a whole DataSet and passes it to Business.UpdateAll without touching it.
        Generator.WriteLine("		public void UpdateAll(DataSet UpdateDataSet)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.UpdateAll(UpdateDataSet);")
        Generator.WriteLine("			}")

        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Update Methods")

    End If

    ' DeleteMethodAvailable defaults to false, so both delete methods are generated only when this
    ' parameter is set true.
    If Generator.ParametersBooleanWithDefault("DeleteMethodAvailable", False) Then

        Generator.WriteLine("")
        Generator.WriteLine("		#region Delete Methods")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Deletes the record with the provided key values from the '")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine("' table")
        Generator.WriteLine("		/// </summary>")
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            Generator.Write("		/// <param name=""")
            Generator.Write(Column.PascalCaseName)
            Generator.Write(""">")
            Generator.Write(Column.ColumnName)
            Generator.WriteLine(" Parameter</param>")
        Next
        Generator.Write("		[WebMethod(Description=""Delete a single record from the '")
        Generator.Write(TableDisplayName)
        Generator.WriteLine("' table by entering a valid primary key"")]")
        Generator.WriteLine("		public void Delete(")
        ' The Delete parameters are built with the same first-item rule as Load, using one string
        ' parameter per key column in key order.
        Dim isFirst As Boolean = True
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            If (isFirst) Then
                Generator.Write("			string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
                isFirst = False
            Else
                Generator.Write("			, string ")
                Generator.Write(Column.PascalCaseName)
                Generator.WriteLine("")
            End If
        Next
        Generator.WriteLine(")")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.Delete(")
        divider = ""
        ' The key arguments go to Business.Delete in the same order as the parameters, with the
        ' same divider technique as the other calls.
        For Each Column As PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn In Generator.Table.PKColumns
            Generator.Write("					")
            Generator.Write(divider)
            Generator.Write(Column.PascalCaseName)
            Generator.WriteLine("")
            divider = ", "
        Next
        Generator.WriteLine("				);")
        Generator.WriteLine("			}")

        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.Write("		/// Deletes the record with the provided key values from the '")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine("' table")
        Generator.WriteLine("		/// </summary>")
        Generator.Write("		[WebMethod(Description=""Delete a single record from the '")
        Generator.Write(TableDisplayName)
        Generator.WriteLine("' table by entering a valid primary key"")]")
        ' DeleteAll takes no arguments and simply forwards to Business.DeleteAll, which is
        ' generated alongside Delete under the same flag.
        Generator.WriteLine("		public void DeleteAll()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.Write("				")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Business.DeleteAll();")
        Generator.WriteLine("			}")

        If (Generator.ParametersBooleanWithDefault("FrameworkException", False) = True) Then
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				Exception ex = new Exception(exception.Message);")
            Generator.WriteLine("				ExceptionManager.Publish(ex);")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        Else
            Generator.WriteLine("			catch (Exception exception)")
            Generator.WriteLine("			{")
            Generator.WriteLine("				throw exception;")
            Generator.WriteLine("			}")
        End If

        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Delete Methods")

    End If

    ' These two braces close the class and the namespace opened in the header. They are written
    ' regardless of which method groups were enabled, so the output is always a complete
    ' compilation unit.
    Generator.WriteLine("	}")
    Generator.WriteLine("}")

End Sub

End Class
