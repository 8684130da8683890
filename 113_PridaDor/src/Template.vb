' Writes a SQL script that removes a module's database objects, sending every line through the
' supplied generator rather than returning a string. GenerateCode emits a comment banner, then
' drops a foreign key, a primary key, an index and the table, then drops five stored procedures,
' then closes with a shorter banner. Object names are spliced together from the generator's
' "CompanyNameUnderscore" and "RootName" parameters. The {databaseOwner} and {objectQualifier}
' tokens are written literally, to be substituted before the script runs. Each statement is
' followed by a GO line and a blank line.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices

Public Class Template

    ''' <summary>
    ''' Generate Code
    ''' </summary>
    ''' <param name="Generator">Schema Generator Object</param>
    ''' <remarks>Use Generator.WriteLine and Generator.Write, instead of Response.Write or Console.WriteLine</remarks>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' Call Header Code
        Generator.WriteLine("/************************************************************/")
        ' The banner is made of SQL block comments, so it is inert when the script executes.
        Generator.WriteLine("/*****              SqlDataProvider                     *****/")
        Generator.WriteLine("/*****                                                  *****/")
        Generator.WriteLine("/*****                                                  *****/")
        Generator.WriteLine("/***** Note: To manually execute this script you must   *****/")
        Generator.WriteLine("/*****       perform a search and replace operation     *****/")
        Generator.WriteLine("/*****       for {databaseOwner} and {objectQualifier}  *****/")
        Generator.WriteLine("/*****                                                  *****/")
        Generator.WriteLine("/************************************************************/")
        Generator.WriteLine("")

        Generator.WriteLine("/** Drop FAQs Table **/")
        Generator.WriteLine("")
        ' Write appends without a line break, so each statement is assembled from several
        ' fragments and finished by one WriteLine. The constraints and the index are dropped
        ' before the table itself.
        Generator.Write("ALTER TABLE {databaseOwner}[{objectQualifier}")
        ' With CompanyNameUnderscore "Co_" and RootName "Item", this line completes the target as
        ' {databaseOwner}[{objectQualifier}Co_Item].
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        ' The foreign key name is built from RootName alone, without the company prefix. With
        ' RootName "Item" it becomes FK_{objectQualifier}Item_{objectQualifier}Modules.
        Generator.Write("] DROP CONSTRAINT [FK_{objectQualifier}")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("_{objectQualifier}Modules]")
        ' GO is a batch separator read by client tools, not a T-SQL statement, so it must stand on
        ' its own line.
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.Write("ALTER TABLE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("] DROP CONSTRAINT [PK_{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        ' This uses the two-part table.index form of DROP INDEX. With the sample values it yields
        ' [{objectQualifier}Co_Item].[IX_{objectQualifier}Co_Item].
        Generator.Write("DROP INDEX {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("].[IX_{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.Write("DROP TABLE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        Generator.WriteLine("/** Drop Stored Procedures **/")
        Generator.WriteLine("")
        ' Procedure names put the company prefix first, then a verb, then the root name.
        Generator.Write("DROP PROCEDURE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        ' The trailing "s" names the plural getter. With the sample values it is
        ' [{objectQualifier}Co_GetItems], while the next statement drops the singular Co_GetItem.
        Generator.WriteLine("s]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.Write("DROP PROCEDURE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.Write("DROP PROCEDURE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Add")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.Write("DROP PROCEDURE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Update")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.Write("DROP PROCEDURE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Delete")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        ' Call Footer Code
        Generator.WriteLine("/************************************************************/")
        Generator.WriteLine("/*****              SqlDataProvider                     *****/")
        Generator.WriteLine("/************************************************************/")
    End Sub

End Class
