Imports System.Text

Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Generates the C# source of an ASP.NET AJAX web service class for one table, serving the
''' cascading drop-down lists defined in the table's column settings. GenerateCode reads generator
''' parameters, builds a CascadeItems collection and aborts if it is empty. It then writes the file
''' header, using directives and class shell, and adds one Load...DropDown web method per drop-down
''' column that is the target of a cascade. CascadeItems scans every column's ColumnDisplayType XML
''' and stores a CascadeItem (source column, target column, code snippet) for each cascading column;
''' its lookup methods match names case-insensitively. StandardCatchBlock separately builds the text
''' of catch clauses for a given database prefix and exception mode.
''' </summary>
Public Class Template


    ''' ----------------------------------------------------------------------------------------
    ''' <Description>
    ''' This code allows a template to be executed.  The generate Code is the entry point
    ''' </Description>
    ''' ----------------------------------------------------------------------------------------
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        'Strip off the parameters
        Dim TableDescription As String = Generator.EscapedCS(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
        ' The constructor reads every column's ColumnDisplayType XML, so this collection is built
        ' once here and then queried per column in the loop below.
        Dim Cascades As New CascadeItems(Generator, Generator.Table)

        ' A table with no cascading columns stops generation with GenerateAbortException, so no
        ' web service file is emitted rather than an empty class.
        If Cascades.CascadeItemsArray.Count = 0 Then
            Throw New GenerateAbortException("No Cascade Items where found")
        End If

        ' Maps ADO.NET client names to the short prefixes used in exception type names:
        ' "SqlClient" becomes "Sql" and "SqlServerCe" becomes "SqlCe", and any other value passes
        ' through unchanged. StandardCatchBlock compares against "SqlCe" exactly, so this mapping
        ' has to run before it.
        Dim ADONETDatabaseClient As String = Generator.Parameters("ADONETDatabaseClient")
        If ADONETDatabaseClient = "SqlClient" Then
            ADONETDatabaseClient = "Sql"
        End If
        If ADONETDatabaseClient = "SqlServerCe" Then
            ADONETDatabaseClient = "SqlCe"
        End If

        Dim FrameworkException As Boolean = Generator.ParametersBooleanWithDefault("FrameworkException", False)

        ' The catch-block text depends on the mapped prefix: "SqlCe" selects the SqlCeException
        ' form, and every other prefix gets the ArgumentException form.
        Dim StandCatchBlock As String = StandardCatchBlock(Generator.Parameters("Namespace"), ADONETDatabaseClient, Generator.ParametersBooleanWithDefault("FrameworkException", False))

        ' Pads the user name with 20 spaces and cuts it to 20 characters so the "By" column of the
        ' header lines up. For example, "jo" becomes "jo" plus 18 spaces, and a 25-character name
        ' keeps only its first 20. Padding first keeps Substring(0, 20) from throwing on short
        ' names.
        Dim FixedUserName As String = Generator.Parameters("UserName") & "                    "
        FixedUserName = FixedUserName.Substring(0, 20)


        ' ---------------------
        ' BEGIN USERCODE: Edit file header comments
        '
        '          When developers edit the header comment, the comment will be displayed 
        '          instead of this comment.
        ' ---------------------
        Generator.WriteLine("// ===============================================================================")
        ' Write emits text without ending the line and WriteLine ends it, so each header line is
        ' assembled from several calls. The class name shown here matches the generated class
        ' name, PascalCaseName plus "AjaxWebService".
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("AjaxWebService.cs")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.Write("// Description:  Ajax Web Service Class to Access the  ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' Stamps the generation day in dd-MMM-yyyy form, so the header records when this file was
        ' produced and not when it was last edited.
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(FixedUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")

        ' ---------------------
        ' END: BEGIN USERCODE
        ' ---------------------

        Generator.WriteLine("")
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.Collections.Generic;")
        Generator.WriteLine("using System.Collections.Specialized;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using System.Diagnostics;")
        Generator.WriteLine("using System.Web;")
        Generator.WriteLine("using System.Web.Services;")
        Generator.WriteLine("using System.Web.Services.Protocols;")
        Generator.WriteLine("using System.Xml;")
        Generator.WriteLine("using AjaxControlToolkit;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine(";")
        ' Emits the Enterprise Library using only when FrameworkException is set. This read uses
        ' ParametersBoolean without a default, unlike the reads above.
        If Generator.ParametersBoolean("FrameworkException") Then
            Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.ExceptionHandling;")
        End If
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
        ' ScriptService lets ASP.NET AJAX script, such as the AjaxControlToolkit CascadingDropDown
        ' extender, call the web methods below and pass them knownCategoryValues and category.
        Generator.WriteLine("	[WebService(Namespace=""http://tempuri.org/webservices/"")] ")
        Generator.WriteLine("	[WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]")
        Generator.WriteLine("	[System.Web.Script.Services.ScriptService]")
        Generator.Write("	public partial class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("AjaxWebService : System.Web.Services.WebService")
        Generator.WriteLine("	{")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Public contructor")
        Generator.WriteLine("		/// </summary>")
        Generator.Write("		public ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("AjaxWebService()")
        Generator.WriteLine("		{")
        Generator.WriteLine("		}")
        Generator.WriteLine("		")
        ' Writes each cascade pair as C# line comments inside the generated class, so the output
        ' records which source and target columns were detected.
        For Each CascadeItemCol As CascadeItem In Cascades.CascadeItemsArray
            Generator.WriteLine("// CascadeItemsArray")
            Generator.Write("// CascadeFromColumn = ")
            Generator.Write(CascadeItemCol.CascadeFromColumn)
            Generator.WriteLine("		")
            Generator.Write("// CascadeToColumn = ")
            Generator.Write(CascadeItemCol.CascadeToColumn)
            Generator.WriteLine("		")
        Next
        Generator.WriteLine("		")

        ' Each column's ColumnDisplayType XML is read again here. An element that yields an empty
        ' string counts as not set in every check below.
        For Each col As ADOColumn In Generator.Table.Columns
            Dim ColumnDisplayType As String = ""
            Dim ControlType As String = ""
            Dim DateControl As String = ""
            Dim FixedList As String = ""
            Dim FixedListItmes As String = ""
            Dim LookupConnectionDefault As String = ""
            Dim LookupTable As String = ""
            Dim LookupColumn As String = ""
            Dim SortType As String = ""
            Dim SortColumn As String = ""
            Dim LookupValue As String = ""
            Dim LookupValue2 As String = ""
            Dim ParameterColumn As String = ""
            Dim ParameterCondition As String = ""
            ColumnDisplayType = col.FindCustomParam("ColumnDisplayType")
            ControlType = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
            DateControl = Generator.GetXMLElement(ColumnDisplayType, "DateControl")
            FixedList = Generator.GetXMLElement(ColumnDisplayType, "FixedList")
            FixedListItmes = Generator.GetXMLElement(ColumnDisplayType, "FixedListItems")
            LookupConnectionDefault = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
            LookupTable = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
            LookupColumn = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
            LookupValue = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")
            ' SortType chooses the ORDER BY column. "Specified Column" uses the SortColumn
            ' element, "Display Value" uses LookupColumn, and any other non-empty value uses
            ' LookupValue. An empty SortType leaves SortColumn empty, so no ORDER BY is emitted.
            SortType = Generator.GetXMLElement(ColumnDisplayType, "SortType")              'Specified Column, Display Value, Key Value
            SortColumn = ""
            If SortType <> "" Then
                If SortType = "Specified Column" Then
                    SortColumn = Generator.GetXMLElement(ColumnDisplayType, "SortColumn")
                ElseIf SortType = "Display Value" Then
                    SortColumn = LookupColumn
                Else    'Key Value
                    SortColumn = LookupValue
                End If
            End If

            LookupValue2 = Generator.GetXMLElement(ColumnDisplayType, "LookupValue2")
            ParameterColumn = Generator.GetXMLElement(ColumnDisplayType, "ParameterColumn")
            ParameterCondition = Generator.GetXMLElement(ColumnDisplayType, "ParameterCondition")

            ' Only drop-down columns that are the target of a cascade get a Load<Column>DropDown
            ' web method. IsCascadeToColumn also requires that the matching item has a non-empty
            ' source column.
            If ControlType = "DropDown" And Cascades.IsCascadeToColumn(col.ColumnName) Then

                Generator.WriteLine("		/// <summary>")
                Generator.Write("		/// Load the ")
                Generator.Write(col.PascalCaseName)
                Generator.WriteLine(" DropDown.")
                Generator.WriteLine("		/// </summary>")
                Generator.WriteLine("		/// <param name=""knownCategoryValues"">The known category values.</param>")
                Generator.WriteLine("		/// <param name=""category"">The category.</param>")
                Generator.WriteLine("		/// <returns></returns>")
                Generator.WriteLine("    [WebMethod]")
                Generator.Write("    public CascadingDropDownNameValue[] Load")
                Generator.Write(col.PascalCaseName)
                Generator.WriteLine("DropDown(string knownCategoryValues, string category)")
                Generator.WriteLine("		{")
                ' The generated method parses the toolkit's knownCategoryValues string into a
                ' dictionary. It returns null when nothing is selected upstream, so the query
                ' below always runs with at least one value.
                Generator.WriteLine("			StringDictionary kv = CascadingDropDown.ParseKnownCategoryValuesString(knownCategoryValues);")
                Generator.WriteLine("")
                Generator.WriteLine("			if (kv == null || kv.Values.Count == 0)")
                Generator.WriteLine("			{")
                Generator.WriteLine("				return null;")
                Generator.WriteLine("			}")
                Generator.WriteLine("")
                Generator.WriteLine("			// Get Search Criteria")
                Generator.WriteLine("			string SearchCriteria = """";")
                ' The generated loop assigns SearchCriteria on every pass, so when there are
                ' several known values only the one enumerated last becomes the WHERE clause. In
                ' the generated code, "]" in the category name is doubled inside the brackets and
                ' "'" in the value is doubled inside the quotes.
                Generator.WriteLine("			foreach (string SearchValue in kv.Values)")
                Generator.WriteLine("			{")
                Generator.WriteLine("				SearchCriteria = "" WHERE ["" + category.Replace(""]"", ""]]"") + ""] = '"" + SearchValue.Replace(""'"", ""''"") + ""'"";")
                Generator.WriteLine("			}")

                'Insert the Parameter Condition if specified
                If ParameterColumn <> "" Then
                    Generator.Write("			SearchCriteria += "" AND ")
                    Generator.Write(ParameterColumn)
                    Generator.Write(" ")
                    Generator.Write(ParameterCondition)
                    Generator.WriteLine(""";")
                End If

                Generator.WriteLine("")
                Generator.WriteLine("			// Create the SQL String")
                ' The select list always holds LookupValue, adds LookupValue2 when set, and adds
                ' LookupColumn only when it differs from both, so no column is selected twice. For
                ' example, LookupValue "Name" with LookupColumn "Id" gives SELECT [Name], [Id]
                ' FROM the lookup table.
                Generator.Write("			string SQLString = ""SELECT [")
                Generator.Write(LookupValue)
                Generator.WriteLine("]"";")
                If LookupValue2.Length <> 0 Then
                    Generator.Write("			SQLString += "", [")
                    Generator.Write(LookupValue2)
                    Generator.WriteLine("]"";")
                End If
                If LookupColumn <> LookupValue And LookupColumn <> LookupValue2 Then
                    Generator.Write("			SQLString += "", [")
                    Generator.Write(LookupColumn)
                    Generator.WriteLine("]"";")
                End If
                ' Unlike the column names, LookupTable is written without brackets, so any quoting
                ' it needs must be part of the configured value.
                Generator.Write("			SQLString += "" FROM ")
                Generator.Write(LookupTable)
                Generator.WriteLine(""";")
                Generator.WriteLine("			if (SearchCriteria.Length != 0)")
                Generator.WriteLine("			{")
                Generator.WriteLine("				SQLString += SearchCriteria;")
                Generator.WriteLine("			}")
                ' ORDER BY is appended after the WHERE criteria, matching the clause order SQL
                ' requires.
                If SortColumn <> "" Then
                    Generator.Write("			SQLString += "" ORDER BY [")
                    Generator.Write(SortColumn)
                    Generator.WriteLine("]"";")
                End If
                Generator.WriteLine("")
                Generator.WriteLine("			List<CascadingDropDownNameValue> values = new List<CascadingDropDownNameValue>();")
                ' Rows come from the table's generated Business class using the connection name
                ' "ConnectionString". A null data set, a missing table or zero rows each leave the
                ' list empty, so the method returns an empty array in those cases.
                Generator.Write("			DataSet ds = ")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("Business.LoadAllSqlDataSet(""ConnectionString"", SQLString);")
                Generator.WriteLine("			if (ds != null && ds.Tables.Count != 0 && ds.Tables[0].Rows.Count != 0)")
                Generator.WriteLine("			{")
                Generator.WriteLine("				foreach (DataRow dr in ds.Tables[0].Rows)")
                Generator.WriteLine("				{")
                ' The display text is LookupValue, or LookupValue and LookupValue2 joined by a
                ' space. The key is LookupColumn, and the two are passed to
                ' CascadingDropDownNameValue as name and value.
                If LookupValue2.Length <> 0 Then
                    Generator.Write("					string DisplayField = dr[""")
                    Generator.Write(LookupValue)
                    Generator.Write("""].ToString() + "" "" + dr[""")
                    Generator.Write(LookupValue2)
                    Generator.WriteLine("""].ToString();")
                Else
                    Generator.Write("					string DisplayField = dr[""")
                    Generator.Write(LookupValue)
                    Generator.WriteLine("""].ToString();")
                End If
                Generator.Write("					string KeyField = dr[""")
                Generator.Write(LookupColumn)
                Generator.WriteLine("""].ToString();")
                Generator.WriteLine("					values.Add(new CascadingDropDownNameValue(DisplayField, KeyField));")
                Generator.WriteLine("				}")
                Generator.WriteLine("			}")
                Generator.WriteLine("			return values.ToArray();")
                Generator.WriteLine("		}		")

            End If
        Next
        Generator.WriteLine("			")
        Generator.WriteLine("")

        ' Closes the generated class and then the namespace, matching the two braces opened before
        ' the constructor.
        Generator.WriteLine("	}")
        Generator.WriteLine("}")

    End Sub
    ''' ----------------------------------------------------------------------------------------
    ''' <Summary>
    ''' This returns the try catch block to write for the specified database
    ''' </Summary>
    ''' ----------------------------------------------------------------------------------------
    Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String

        ' Builds only catch clauses, with no try or leading block, so the caller must place the
        ' text right after a try block's closing brace. The last line has no trailing newline.
        Dim ResultString As System.Text.StringBuilder = New StringBuilder

        ' The SqlCe form catches SqlCeException before Exception, as C# requires the more derived
        ' type first. Both clauses publish through ExceptionPublisher.PublishEx and rethrow.
        If DbPrefix = "SqlCe" Then
            ResultString.Append("			catch (SqlCeException ex)" & System.Environment.NewLine)
            ResultString.Append("			{" & System.Environment.NewLine)
            ResultString.Append("				ExceptionPublisher.PublishEx(ex, true);" & System.Environment.NewLine)
            ResultString.Append("				throw;" & System.Environment.NewLine)
            ResultString.Append("			}" & System.Environment.NewLine)
            ResultString.Append("			catch (Exception ex)" & System.Environment.NewLine)
            ResultString.Append("			{" & System.Environment.NewLine)
            ResultString.Append("				ExceptionPublisher.PublishEx(ex, true);" & System.Environment.NewLine)
            ResultString.Append("				throw;" & System.Environment.NewLine)
            ResultString.Append("			}")
        Else
            ' Every prefix other than "SqlCe", including "Sql", takes this form. ProjectNamespace
            ' is joined to "ExceptionProcessor" with no dot, so "Acme" produces
            ' AcmeExceptionProcessor.ProcessException(ex).
            ResultString.Append("			catch (ArgumentException ex)" & System.Environment.NewLine)
            ResultString.Append("			{" & System.Environment.NewLine)

            'This is the code for an ArguemntException whether or not it is a framework exception
            ResultString.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & System.Environment.NewLine)

            ' In framework mode the generated code rethrows only when
            ' ExceptionPolicy.HandleException under "Global Policy" returns true. Otherwise the
            ' exception is processed and always rethrown.
            If FrameworkException Then

                'This is code for a framwork exception
                ResultString.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & System.Environment.NewLine)
                ResultString.Append("				if (rethrow)" & System.Environment.NewLine)
                ResultString.Append("				{" & System.Environment.NewLine)
                ResultString.Append("					throw;" & System.Environment.NewLine)
                ResultString.Append("				}" & System.Environment.NewLine)
            Else

                'This is code for a log only
                ResultString.Append("				throw;" & System.Environment.NewLine)
            End If

            ResultString.Append("			}" & System.Environment.NewLine)
            ' The general Exception clause repeats the ArgumentException logic, so both exception
            ' kinds get the same processing and rethrow rule.
            ResultString.Append("			catch (Exception ex)" & System.Environment.NewLine)
            ResultString.Append("			{" & System.Environment.NewLine)

            'This is the code for an Exception whether or not it is a framework exception
            ResultString.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & System.Environment.NewLine)

            If FrameworkException Then

                'This is code for a framwork exception
                ResultString.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & System.Environment.NewLine)
                ResultString.Append("				if (rethrow)" & System.Environment.NewLine)
                ResultString.Append("				{" & System.Environment.NewLine)
                ResultString.Append("					throw;" & System.Environment.NewLine)
                ResultString.Append("				}" & System.Environment.NewLine)
            Else

                'This is code for a log only
                ResultString.Append("				throw;" & System.Environment.NewLine)
            End If

            ResultString.Append("			}")
        End If

        Return ResultString.ToString
    End Function

    ''' <summary>
    ''' CascadeItemsArray is an untyped ArrayList of CascadeItem. The For Each loops below rely on
    ''' it holding nothing else, since each element is cast to CascadeItem.
    ''' </summary>
    Public Class CascadeItems
        Public CascadeItemsArray As ArrayList

        Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)
            CascadeItemsArray = New ArrayList()
            For Each col As ADOColumn In objTable.Columns
                Dim CascadeColumn As String = ""
                Dim CascadeDBColumn As String = ""
                Dim Code As String = ""
                ' Uses FindCustomParamWithDefault with an empty default, whereas GenerateCode
                ' reads the same parameter with FindCustomParam.
                Dim ColumnDisplayType As String = col.FindCustomParamWithDefault("ColumnDisplayType", "")
                Dim ControlType As String = Generator.GetXMLElement(ColumnDisplayType, "ControlType")
                Dim LookupConnectionDefault As String = Generator.GetXMLElement(ColumnDisplayType, "LookupConnectionDefault")
                Dim LookupTable As String = Generator.GetXMLElement(ColumnDisplayType, "LookupTable")
                Dim LookupColumn As String = Generator.GetXMLElement(ColumnDisplayType, "LookupColumn")
                Dim LookupValue As String = Generator.GetXMLElement(ColumnDisplayType, "LookupValue")
                Dim LookupValue2 As String = Generator.GetXMLElement(ColumnDisplayType, "LookupValue2")
                ' Combines two display columns into one comma-separated argument, for example
                ' "First" and "Last" into "First,Last", for the generated PopulateDropDown call.
                If LookupValue2 <> "" Then
                    LookupValue = LookupValue & "," & LookupValue2
                End If
                Dim ParameterColumn As String = Generator.GetXMLElement(ColumnDisplayType, "ParameterColumn")
                Dim ParameterCondition As String = Generator.GetXMLElement(ColumnDisplayType, "ParameterCondition")
                Dim FixedList As String = Generator.GetXMLElement(ColumnDisplayType, "FixedList")
                Dim FixedListItmes As String = Generator.GetXMLElement(ColumnDisplayType, "FixedListItems")
                CascadeColumn = Generator.GetXMLElement(ColumnDisplayType, "CascadeColumn")
                CascadeDBColumn = Generator.GetXMLElement(ColumnDisplayType, "CascadeDBColumn")

                Dim ColumnName As String = col.ColumnName

                ' Code is a C# snippet that reads the selected value of the cbo<Column> combo box
                ' into ColumnValue, or leaves it empty when nothing is selected. It then
                ' repopulates that combo box filtered by CascadeColumnValue, a variable the code
                ' embedding the snippet must declare.
                Code = "			// Cascade the changes to the cbo" & col.PascalCaseName & " ComboBox" & System.Environment.NewLine
                Code = Code & "			string ColumnValue = """";" & System.Environment.NewLine
                Code = Code & "			if (cbo" & col.PascalCaseName & ".SelectedItem != null && cbo" & col.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)" & System.Environment.NewLine
                Code = Code & "			{" & System.Environment.NewLine
                Code = Code & "				ColumnValue = cbo" & col.PascalCaseName & ".SelectedItem.Value.ToString();" & System.Environment.NewLine
                Code = Code & "			}" & System.Environment.NewLine

                Dim WhereClause As String = ""
                ' An item is created only for a DropDown, or a Popup that is not a fixed list,
                ' whose CascadeColumn is set. Columns that fail this test are never cascade
                ' targets.
                If (ControlType = "DropDown" Or (ControlType = "Popup" And FixedList <> "True")) And CascadeColumn <> "" Then
                    Code = Code & "			UISupport.PopulateDropDown(""" & LookupConnectionDefault & "ConnectionString"", cbo" & col.PascalCaseName & ".Items,""" & LookupTable & """,""" & LookupValue & """,""" & LookupColumn & """,ColumnValue,"
                    If ParameterColumn <> "" Then
                        WhereClause = WhereClause & ParameterColumn & " " & ParameterCondition & " And "
                    End If
                    ' Traced for a text column with ParameterColumn "Active", condition "= 1" and
                    ' CascadeDBColumn "CountryId", this yields "Active = 1 And CountryId = '" +
                    ' StringHandling.EncodeSql(CascadeColumnValue) + "'". Quoting follows
                    ' IsNumeric of this column, not of CascadeDBColumn.
                    WhereClause = WhereClause & CascadeDBColumn & " = "
                    If Not col.IsNumeric Then
                        WhereClause = WhereClause & "'"
                    End If
                    WhereClause = """" & WhereClause & """"
                    If col.IsNumeric Then
                        ' A numeric column converts the value to decimal and formats it with the
                        ' invariant culture, so the SQL always uses "." as the decimal point
                        ' whatever the server culture.
                        WhereClause = WhereClause & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
                    Else
                        WhereClause = WhereClause & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
                    End If
                    Code = Code & WhereClause
                    If col.AllowDBNull Then
                        Code = Code & ",true,""<none>"");"
                    Else
                        Code = Code & ",false,"""");"
                    End If
                    ' CascadeDBColumn becomes the source and this column the target, so a change
                    ' in the source column drives the repopulation of this one.
                    CascadeItemsArray.Add(New CascadeItem(CascadeDBColumn, ColumnName, Code))

                End If
            Next

        End Sub

        ''' <summary>
        ''' Matches case-insensitively through ToUpper and ignores items whose target is blank after
        ''' trimming. The whole list is scanned without stopping early, and the result is true if
        ''' any item matches.
        ''' </summary>
        Public Function IsCascadeFromColumn(ByVal ColumnName As String) As Boolean

            Dim FoundCascaseItem As Boolean = False

            For Each item As CascadeItem In CascadeItemsArray
                If item.CascadeFromColumn.ToUpper = ColumnName.ToUpper And item.CascadeToColumn.Trim.Length > 0 Then
                    FoundCascaseItem = True
                End If
            Next

            Return (FoundCascaseItem)
        End Function

        ''' <summary>
        ''' Mirrors IsCascadeFromColumn. It matches on the target column and requires a non-blank
        ''' source, which CascadeDBColumn supplies when set.
        ''' </summary>
        Public Function IsCascadeToColumn(ByVal ColumnName As String) As Boolean

            Dim FoundCascaseItem As Boolean = False

            For Each item As CascadeItem In CascadeItemsArray
                If item.CascadeToColumn.ToUpper = ColumnName.ToUpper And item.CascadeFromColumn.Trim.Length > 0 Then
                    FoundCascaseItem = True
                End If
            Next

            Return (FoundCascaseItem)
        End Function

        ''' <summary>
        ''' Concatenates the snippets of every item whose source matches, in column order, so one
        ''' source column can refresh several targets. Returns an empty string when none match.
        ''' </summary>
        Public Function CascadeWireUpCode(ByVal ColumnName As String) As String

            Dim Code As String = ""

            For Each item As CascadeItem In CascadeItemsArray
                If item.CascadeFromColumn.ToUpper = ColumnName.ToUpper Then
                    Code = Code & item.CascadeCode
                End If
            Next

            Return (Code)
        End Function
    End Class
    ''' <summary>
    ''' A plain holder whose three fields default to empty strings. The source and target names are
    ''' compared case-insensitively by CascadeItems, and CascadeCode is the ready-made C# snippet.
    ''' </summary>
    Public Class CascadeItem
        Public CascadeFromColumn As String = ""
        Public CascadeToColumn As String = ""
        Public CascadeCode As String = ""

        Public Sub New(ByVal FromColumn As String, ByVal ToColumn As String, ByVal Code As String)
            CascadeFromColumn = FromColumn
            CascadeToColumn = ToColumn
            CascadeCode = Code
        End Sub
    End Class

End Class
