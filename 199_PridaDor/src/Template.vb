' Generates a SQL Server script of stored procedures from the table and column metadata held by
' the SchemaGenerator. GenerateCode writes an optional header and USE statement taken from the
' first connection. It then walks the tables and, for each one that passes the table-type,
' primary-key and HasUpdatableFields checks, writes Delete, Insert, Select and Update procedures,
' each switched on by its own boolean parameter. Parameter lists come from StoredProcParamList,
' whose column filtering has to match the column loops in GenerateCode so that every @name used in
' a procedure body is declared. All output goes through Generator.Write and WriteLine in sequence,
' so the order of calls is the order of the script.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

' Script template to create a SQL Server Stored procedure for all selected 
' tables within a SQL Server database.

    Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' strComma and strWhere are separator state shared by the column loops below. Each loop
        ' resets them before its first item, so the first column gets "(", "" or " WHERE " and
        ' every later column gets ", " or " AND ".
        Dim strComma As String, strWhere As String, strDBName As String
        Dim objConnection As ConnectionItem, objTable As ADOTable
        Dim objPkColumn As ADOColumn, objColumn As ADOColumn
        Dim objColumn2 As ADOColumn, objColumn3 As ADOColumn, objColumn4 As ADOColumn, objColumn5 As ADOColumn
        Dim objColumn7 As ADOColumn, objColumn8 As ADOColumn

        '  Define misc variables
        Dim bIsTableWithoutUpdatableFields As Boolean
        Dim AuthorID As String

        '  Set parameters and define misc variables
        Dim bModifyPrimaryKey As Boolean = Generator.ParametersBooleanWithDefault("ModifyPrimaryKey", False)

        ' Padding with twenty spaces and then taking the first twenty characters gives a
        ' fixed-width field that keeps the Modifications column of the header aligned. For
        ' example, "abc" becomes "abc" followed by 17 spaces, and a 25-character name is cut to
        ' its first 20 characters.
        AuthorID = Generator.Parameters("UserName") & _
                   "                    "
        AuthorID = AuthorID.Substring(0, 20)

        ' Only one database (or catalog) should exist in a Script		
        If Generator.ConnectionItems.Count > 0 Then
            ' Only the first connection item is read. When there are none, the header and USE
            ' statement are left out but the procedures are still written below, so they run
            ' against whatever database the script is executed in.
            objConnection = Generator.ConnectionItems(0)
            strDBName = objConnection.DatabaseName

            ' Add script header information
            Generator.WriteLine("-- ===============================================================================")
            Generator.WriteLine("-- Script Name:" & vbTab & " SQLServerStoredProcs.sql")
            Generator.WriteLine("--")
            Generator.Write("-- Project Name: ")
            Generator.Write(Generator.Parameters("SystemDescription"))
            Generator.WriteLine("")
            Generator.WriteLine("--")
            Generator.WriteLine("-- Description:  This script creates Delete, Insert, Update and Select stored procedures")
            Generator.Write("-- " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " for all selected tables within the '")
            Generator.Write(strDBName)
            Generator.WriteLine("' database.")
            Generator.WriteLine("-- ===============================================================================")
            Generator.WriteLine("--")
            Generator.WriteLine("-- Date         Build#  By                   Modifications")
            Generator.WriteLine("-- ===============================================================================")
            Generator.Write("-- ")
            ' The format string is applied with the current culture, so the month abbreviation
            ' follows the settings of the machine running the generator.
            Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
            Generator.Write("          ")
            Generator.Write(AuthorID)
            Generator.WriteLine(" Initial release")
            Generator.WriteLine("--")
            Generator.WriteLine("-- ===============================================================================")
            Generator.Write("USE ")
            Generator.Write(strDBName)
            Generator.WriteLine("")
            ' GO ends the batch, so each following CREATE or ALTER PROCEDURE starts a batch of its
            ' own, as SQL Server requires for these statements.
            Generator.WriteLine("GO")
        End If

        ' Create the stored procedures for all tables
        For Each objTable In Generator.Tables
            '  If there are no updatable columns, skip the table
            bIsTableWithoutUpdatableFields = HasUpdatableFields(objTable)
            ' Procedures are generated only for base tables that have at least one primary-key
            ' column and at least one updatable column; bIsTableWithoutUpdatableFields holds True
            ' when updatable columns exist. The key requirement matters because Delete, Select and
            ' Update build their WHERE clauses only from PKColumns.
            If objTable.TableType.ToUpper = "TABLE" And objTable.PKColumns.Count > 0 And bIsTableWithoutUpdatableFields Then

                '  Create DELETE section if selected
                If Generator.ParametersBooleanWithDefault("DeleteProcedure", False) Then
                    ' A placeholder procedure is created only when none exists, and the real body
                    ' is then applied with ALTER. This lets the script be run again and again: the
                    ' ALTER always has a target, and an existing procedure is changed in place.
                    Generator.Write("if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Delete]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
                    Generator.Write("  EXEC('CREATE PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Delete] AS SELECT 0 AS DummyColumn')")
                    Generator.WriteLine("GO")
                    Generator.WriteLine("")
                    Generator.Write("ALTER PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Delete] (")
                    ' For Delete, the parameter list holds only the key columns, which matches the
                    ' @ names written into the WHERE clause below.
                    Generator.Write(StoredProcParamList(objTable, "Delete"))
                    Generator.WriteLine(") AS")
                    Generator.WriteLine("/*--------------------------------------------------------------------------------")
                    Generator.Write(" * Procedure:     up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Delete")
                    Generator.WriteLine(" * Description:   Stored Procedure to delete a record from the")
                    Generator.Write(" *                ")
                    Generator.Write(objTable.TableName)
                    Generator.WriteLine(" Table.")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.WriteLine(" *")
                    Generator.WriteLine(" * Date         Build#  By                   Modifications")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.Write(" * ")
                    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
                    Generator.Write("          ")
                    Generator.Write(AuthorID)
                    Generator.WriteLine(" Initial release")
                    Generator.WriteLine(" * ")
                    Generator.WriteLine(" *--------------------------------------------------------------------------------")
                    Generator.WriteLine(" */")
                    Generator.WriteLine("")
                    ' NOCOUNT suppresses the rows-affected messages while the body runs and is
                    ' switched back off just before returning.
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT ON")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "DECLARE @Err int")
                    Generator.Write("" & vbTab & "DELETE FROM ")
                    Generator.Write(objTable.SqlEncodedFullTableName)
                    Generator.WriteLine("")
                    strWhere = " WHERE "
                    ' Each key column adds one equality against the parameter of the same
                    ' Pascal-cased name. For a key of OrderId and LineNo this yields "WHERE
                    ' OrderId = @OrderId" on one line and "AND LineNo = @LineNo" on the next, each
                    ' column name in its SQL-encoded form.
                    For Each objPkColumn In objTable.PKColumns
                        Generator.Write("" & vbTab & "  ")
                        Generator.Write(strWhere)
                        Generator.Write(objPkColumn.EncodeSqlColumnName)
                        Generator.Write(" = @")
                        Generator.Write(objPkColumn.PascalCaseName)
                        Generator.WriteLine("")
                        strWhere = " AND "
                    Next
                    ' @@ERROR is reset by every statement, so it has to be captured immediately
                    ' after the DELETE, before any other statement runs.
                    Generator.WriteLine("" & vbTab & "SELECT @Err = @@ERROR")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT OFF")
                    ' The return value is zero when the statement succeeded and the error number
                    ' otherwise, so callers read the outcome from the procedure's return code.
                    Generator.WriteLine("" & vbTab & "RETURN (@Err)")
                    Generator.WriteLine("")
                    Generator.WriteLine("GO")
                End If

                '  Create INSERT section if selected
                If Generator.ParametersBooleanWithDefault("InsertProcedure", False) Then
                    Generator.WriteLine("")
                    Generator.Write("if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Insert]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
                    Generator.Write("  EXEC('CREATE PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Insert] AS SELECT 0 AS DummyColumn')")
                    Generator.WriteLine("GO")
                    Generator.WriteLine("")
                    Generator.Write("ALTER PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Insert] (")
                    ' The Insert parameter list also declares auto-increment columns, marked
                    ' OUTPUT. These columns are still left out of the column and VALUES lists
                    ' below unless they are also flagged Updatable.
                    Generator.Write(StoredProcParamList(objTable, "Insert"))
                    Generator.WriteLine(") AS")
                    Generator.WriteLine("/*--------------------------------------------------------------------------------")
                    Generator.Write(" * Procedure:     up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Insert")
                    Generator.WriteLine(" * Description:   Stored Procedure to insert a record into the")
                    Generator.Write(" *                ")
                    Generator.Write(objTable.TableName)
                    Generator.WriteLine(" Table.")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.WriteLine(" *")
                    Generator.WriteLine(" * Date         Build#  By                   Modifications")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.Write(" * ")
                    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
                    Generator.Write("          ")
                    Generator.Write(AuthorID)
                    Generator.WriteLine(" Initial release")
                    Generator.WriteLine(" * ")
                    Generator.WriteLine(" *--------------------------------------------------------------------------------")
                    Generator.WriteLine(" */")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT ON")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "DECLARE @Err int")
                    Generator.Write("" & vbTab & "INSERT INTO ")
                    Generator.Write(objTable.SqlEncodedFullTableName)
                    Generator.WriteLine("")
                    ' This is leading-comma style. With updatable columns A, B and C, the lines
                    ' come out as "(A", ", B" and ", C", and the closing parenthesis follows on
                    ' its own line.
                    strComma = "("
                    For Each objColumn in objTable.Columns
                        If objColumn.Updatable Then
                            Generator.Write("" & vbTab & vbTab)
                            Generator.Write(strComma)
                            Generator.Write(objColumn.EncodeSqlColumnName)
                            Generator.WriteLine("")
                            strComma = ", "
                        End If
                    Next
                    Generator.WriteLine("" & vbTab & vbTab & ")")
                    Generator.WriteLine("" & vbTab & "VALUES")
                    strComma = "("
                    ' The VALUES loop applies the same Updatable filter, over the same Columns
                    ' order, as the column list above, so each @ parameter lines up with its
                    ' column. Changing one filter without the other would misalign the INSERT.
                    For Each objColumn2 in objTable.Columns
                        If objColumn2.Updatable Then
                            Generator.Write("" & vbTab & vbTab)
                            Generator.Write(strComma)
                            Generator.Write("@")
                            Generator.Write(objColumn2.PascalCaseName)
                            Generator.WriteLine("")
                            strComma = ", "
                        End If
                    Next
                    Generator.WriteLine("" & vbTab & vbTab & ")")
                    Generator.WriteLine("" & vbTab & "SELECT @Err = @@ERROR")
                    ' The error code is captured before this point because the SELECT that reads
                    ' SCOPE_IDENTITY() would itself reset @@ERROR. SCOPE_IDENTITY() gives the
                    ' identity value generated in the current scope, and it is assigned to the
                    ' OUTPUT parameter of each auto-increment column.
                    If objTable.HasIdentityColumn Then
                        For Each objColumn3 in objTable.Columns
                            If objColumn3.IsAutoIncrement Then
                                Generator.Write("" & vbTab & "SELECT @")
                                Generator.Write(objColumn3.PascalCaseName)
                                Generator.WriteLine(" = SCOPE_IDENTITY()")
                            End If
                        Next
                    End If
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT OFF")
                    Generator.WriteLine("" & vbTab & "RETURN (@Err)")
                    Generator.WriteLine("")
                    Generator.WriteLine("GO")
                End If

                '  Create SELECT section if selected
                If Generator.ParametersBooleanWithDefault("SelectProcedure", False) Then
                    Generator.WriteLine("")
                    Generator.Write("if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Select]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
                    Generator.Write("  EXEC('CREATE PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Select] AS SELECT 0 AS DummyColumn')")
                    Generator.WriteLine("GO")
                    Generator.WriteLine("")
                    Generator.Write("ALTER PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Select] (")
                    ' For Select, the parameter list holds only the key columns, just as for
                    ' Delete.
                    Generator.Write(StoredProcParamList(objTable, "Select"))
                    Generator.WriteLine(") AS")
                    Generator.WriteLine("/*--------------------------------------------------------------------------------")
                    Generator.Write(" * Procedure:     up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Select")
                    Generator.WriteLine(" * Description:   Stored Procedure to select a record from the")
                    Generator.Write(" *                ")
                    Generator.Write(objTable.TableName)
                    Generator.WriteLine(" Table.")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.WriteLine(" *")
                    Generator.WriteLine(" * Date         Build#  By                   Modifications")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.Write(" * ")
                    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
                    Generator.Write("          ")
                    Generator.Write(AuthorID)
                    Generator.WriteLine(" Initial release")
                    Generator.WriteLine(" * ")
                    Generator.WriteLine(" *--------------------------------------------------------------------------------")
                    Generator.WriteLine(" */")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT ON")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "DECLARE @Err int")
                    Generator.WriteLine("" & vbTab & "SELECT")
                    ' The select list takes every column of the table, not just the updatable
                    ' ones. It starts with an empty separator so that the first column has no
                    ' leading comma.
                    strComma = ""
                    For Each objColumn4 In objTable.Columns
                        Generator.Write("" & vbTab & vbTab)
                        Generator.Write(strComma)
                        Generator.Write(objColumn4.EncodeSqlColumnName)
                        Generator.WriteLine("")
                        strComma = ", "
                    Next
                    Generator.Write("" & vbTab & "FROM ")
                    Generator.Write(objTable.SqlEncodedFullTableName)
                    Generator.WriteLine("")
                    strWhere = " WHERE "
                    For Each objColumn5 In objTable.PKColumns
                        Generator.Write("" & vbTab & "  ")
                        Generator.Write(strWhere)
                        Generator.Write(objColumn5.EncodeSqlColumnName)
                        Generator.Write(" = @")
                        Generator.Write(objColumn5.PascalCaseName)
                        Generator.WriteLine("")
                        strWhere = " AND "
                    Next
                    Generator.WriteLine("" & vbTab & "SELECT @Err = @@ERROR")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT OFF")
                    Generator.WriteLine("" & vbTab & "RETURN (@Err)")
                    Generator.WriteLine("")
                    Generator.WriteLine("GO")
                End If

                '  Create UPDATE section if selected
                If Generator.ParametersBooleanWithDefault("UpdateProcedure", False) Then
                    Generator.WriteLine("")
                    Generator.Write("if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Update]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
                    Generator.Write("  EXEC('CREATE PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Update] AS SELECT 0 AS DummyColumn')")
                    Generator.WriteLine("GO")
                    Generator.WriteLine("")
                    Generator.Write("ALTER PROCEDURE [dbo].[up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Update] (")
                    ' For Update, the list starts with the @Original_ key parameters, followed by
                    ' the updatable and auto-increment columns. None of them is marked OUTPUT.
                    Generator.Write(StoredProcParamList(objTable, "Update"))
                    Generator.WriteLine(") AS")
                    Generator.WriteLine("/*--------------------------------------------------------------------------------")
                    Generator.Write(" * Procedure:     up_")
                    Generator.Write(objTable.PascalCaseName)
                    Generator.WriteLine("_Update")
                    Generator.WriteLine(" * Description:   Stored Procedure to update a record in the")
                    Generator.Write(" *                ")
                    Generator.Write(objTable.TableName)
                    Generator.WriteLine(" Table.")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.WriteLine(" *")
                    Generator.WriteLine(" * Date         Build#  By                   Modifications")
                    Generator.WriteLine(" * ===============================================================================")
                    Generator.Write(" * ")
                    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
                    Generator.Write("          ")
                    Generator.Write(AuthorID)
                    Generator.WriteLine(" Initial release")
                    Generator.WriteLine(" * ")
                    Generator.WriteLine(" *--------------------------------------------------------------------------------")
                    Generator.WriteLine(" */")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT ON")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "DECLARE @Err int")
                    Generator.Write("" & vbTab & "UPDATE ")
                    Generator.Write(objTable.SqlEncodedFullTableName)
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET")
                    strComma = ""
                    ' SET assigns only columns flagged Updatable. Auto-increment columns are
                    ' declared as parameters but are assigned here only if they are also flagged
                    ' Updatable.
                    For Each objColumn7 In objTable.Columns
                        If objColumn7.Updatable Then
                            Generator.Write("" & vbTab & vbTab)
                            Generator.Write(strComma)
                            Generator.Write(objColumn7.EncodeSqlColumnName)
                            Generator.Write(" = @")
                            Generator.Write(objColumn7.PascalCaseName)
                            Generator.WriteLine("")
                            strComma = ", "
                        End If
                    Next
                    strWhere = " WHERE "
                    ' The row is located through the @Original_ parameters, so a key column that
                    ' is also updatable can be changed. For example, @Original_Id = 5 with @Id = 7
                    ' finds row 5 and sets its key to 7.
                    For Each objColumn8 In objTable.PKColumns
                        Generator.Write("" & vbTab & "  ")
                        Generator.Write(strWhere)
                        Generator.Write(objColumn8.EncodeSqlColumnName)
                        Generator.Write(" = @Original_")
                        Generator.Write(objColumn8.PascalCaseName)
                        Generator.WriteLine("")
                        strWhere = " AND "
                    Next
                    Generator.WriteLine("" & vbTab & "SELECT @Err = @@ERROR")
                    Generator.WriteLine("")
                    Generator.WriteLine("" & vbTab & "SET NOCOUNT OFF")
                    Generator.WriteLine("" & vbTab & "RETURN (@Err)")
                    Generator.WriteLine("")
                    Generator.WriteLine("GO")
                End If
            End If
        Next
        ' After the last table, a blank line closes the script. This line is written even when no
        ' table produced any procedure.
        Generator.WriteLine("")

    End Sub

    ' Used to identify tables with updatable fields - no need to have a stored procedure for a table with no updatable columns
    Function HasUpdatableFields(ByVal objTable As ADOTable) As Boolean
        ' The flag starts as False, so a table with no columns, or with no updatable column,
        ' returns False and is skipped by GenerateCode.
        Dim bHasUpdatableFields As Boolean = False
        Dim objColumn As ADOColumn

        ' A table whose lower-cased name is exactly this text is always reported as having no
        ' updatable fields, so no procedures are generated for it.
        If objTable.TableName.ToLower() = "brarolin" Then
            Return bHasUpdatableFields
        End If

        ' The loop does not stop at the first match; the result only records whether any column is
        ' Updatable.
        For Each objColumn in objTable.Columns
            If objColumn.Updatable Then
                bHasUpdatableFields = True
            End If
        Next

        Return bHasUpdatableFields
    End Function

    ' Utility routine to build a list of columns and their datatypes for the parameter list in the 4 main stored procedures
    Function StoredProcParamList(ByVal objTable As ADOTable, ByVal RecordMode As String) As String
        ' Every entry is appended with a trailing comma and a newline, and the final comma is
        ' removed at the end. This keeps each loop free of first-item or last-item checks.
        Dim strOutput As New System.Text.StringBuilder()
        Dim strParams As String
        Dim objColumn As ADOColumn
        Dim objPKColumn As ADOColumn

        '  If we are updating a table, we include the original copies of the PK values in the WHERE clause
        If RecordMode = "Update" Then
            For Each objPKColumn In objTable.PKColumns
                strOutput.Append(vbTab & "@Original_" & objPKColumn.PascalCaseName & vbTab & objPKColumn.SQLFullDataType & "," & System.Environment.NewLine)
            Next
        End If

        ' Suppress non-updatable columns from Insert and Update Commands
        Select Case RecordMode
            ' For a table with an identity key Id and an updatable column Name, Insert gives "@Id
            ' <type> OUTPUT," and "@Name <type>", while Update gives "@Original_Id <type>,"
            ' followed by "@Id <type>," and "@Name <type>", each entry on its own tab-indented
            ' line.
            Case "Insert", "Update"
                For Each objColumn in objTable.Columns
                    '  For IDENTITY columns, we still need to declare the parameter as an OUTPUT param
                    If objColumn.Updatable Or objColumn.IsAutoIncrement Then
                        strOutput.Append(vbTab & "@" & objColumn.PascalCaseName & vbTab & objColumn.SQLFullDataType)
                        ' OUTPUT is added only in Insert mode, because only the Insert body
                        ' assigns SCOPE_IDENTITY() back into the identity parameter.
                        If objColumn.IsAutoIncrement And RecordMode = "Insert" Then
                            strOutput.Append(" OUTPUT")
                        End If
                        strOutput.Append("," & System.Environment.NewLine)
                    End If
                Next
            ' Delete and Select take only the key columns. A RecordMode value matching none of
            ' these cases adds nothing, unless it is Update.
            Case "Delete", "Select"
                For Each objPKColumn In objTable.PKColumns
                    strOutput.Append(vbTab & "@" & objPKColumn.PascalCaseName & vbTab & objPKColumn.SQLFullDataType & "," & System.Environment.NewLine)
                Next
        End Select

        ' We may have orphaned commas at the end of the params - trim them here
        strParams = strOutput.ToString
        ' The last comma in the text is always the separator after the final entry, because every
        ' entry ends with a comma followed by a newline. Removing it keeps the newline, so "@Name
        ' varchar(50),\r\n" becomes "@Name varchar(50)\r\n". When nothing was appended, idx is -1
        ' and an empty string is returned.
        Dim idx As Integer = strParams.LastIndexOf(",")
        If Not idx = - 1 Then strParams = strParams.Remove(idx, 1)

        ' A non-empty result ends with a newline, so the caller's following WriteLine(") AS")
        ' starts on a fresh line.
        Return strParams
    End Function

End Class
