' Writes a T-SQL script through the given SchemaGenerator. The script has a comment header naming
' the project, the database user and the target database, then a USE statement, then a batch that
' puts the database user into a sysname variable and executes dbo.up_LoginPermissions_Grant with
' it. Only the first connection item supplies the schema owner and database name. When there are
' no connection items, the header and USE are skipped and only the grant batch is written. Text is
' read by key from Generator.Parameters.
Imports System
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        Dim Schema As String
        Dim Database As String
        Dim sUserName As String
        Dim ConnectionItem As ConnectionItem

        ' Appending 20 spaces and then taking the first 20 characters always gives exactly 20
        ' characters, so the "By" column lines up. For example, "ann" becomes "ann" followed by 17
        ' spaces, and longer names are cut to 20.
        sUserName = Generator.Parameters("UserName") & "                    "
        sUserName = sUserName.Substring(0, 20)

        ' Retrieve connection related info
        If Generator.ConnectionItems.Count > 0 Then
            ' Only the first connection item is used, even when several exist.
            ConnectionItem = Generator.ConnectionItems(0)
            Schema = ConnectionItem.SchemaOwner
            Database = ConnectionItem.DatabaseName

            ' Add descriptive header to the script
            Generator.WriteLine("-- ===============================================================================")
            Generator.WriteLine("-- Script Name:" & Microsoft.VisualBasic.vbTab & " SQLServerStoredProcsGrantPermissions.set")
            Generator.WriteLine("--")
            Generator.Write("-- Project Name: ")
            Generator.Write(Generator.Parameters("SystemDescription"))
            Generator.Write("")
            Generator.WriteLine("")
            Generator.WriteLine("--")
            Generator.Write("-- Description:  This script grants execute rights for the '")
            Generator.Write(Generator.Parameters("DatabaseUser"))
            Generator.WriteLine("' user")
            ' The run of tabs pushes this continuation line across so it sits under the
            ' description text above.
            Generator.Write("--" & Microsoft.VisualBasic.vbTab & Microsoft.VisualBasic.vbTab & Microsoft.VisualBasic.vbTab & Microsoft.VisualBasic.vbTab & Microsoft.VisualBasic.vbTab & Microsoft.VisualBasic.vbTab & Microsoft.VisualBasic.vbTab & " onto each stored procedure within the '")
            Generator.Write(Database)
            Generator.WriteLine("' database.")
            Generator.WriteLine("-- ===============================================================================")
            Generator.WriteLine("--")
            Generator.WriteLine("-- Date         Build#  By                   Modifications")
            Generator.WriteLine("-- ===============================================================================")
            Generator.Write("-- ")
            ' The format prints an abbreviated month name, which follows the current culture.
            Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
            Generator.Write("          ")
            Generator.Write(sUserName)
            Generator.WriteLine(" Initial release")
            Generator.WriteLine("--")
            Generator.WriteLine("-- ===============================================================================")
            Generator.Write("USE ")
            Generator.Write(Database)
            Generator.WriteLine("")
            ' GO ends the batch in tools such as sqlcmd, so the USE takes effect before the
            ' DECLARE that follows.
            Generator.WriteLine("GO")


        End If


        ' change this if you want to use a different userid

        Generator.WriteLine("")
        Generator.WriteLine("-- change this if you want to use a different userid")
        ' The variable is sysname, the type SQL Server uses for login names.
        Generator.WriteLine("DECLARE @UserID SYSNAME")
        Generator.Write("SET @UserID = '")
        ' Doubling single quotes keeps the name inside the SQL string literal, so ab'c is written
        ' as 'ab''c'.
        Generator.Write(Replace(Generator.Parameters("DatabaseUser"), "'", "''"))
        Generator.WriteLine("'")
        Generator.WriteLine("EXEC [dbo].[up_LoginPermissions_Grant] @UserID")


    End Sub

End Class
