' Writes a SQL Server install script for a single content table and its five stored procedures,
' sending every piece of text through the passed SchemaGenerator. Object names are built by
' writing the generator's "CompanyNameUnderscore" parameter and then its "RootName" parameter
' after the {objectQualifier} token. The literal tokens {databaseOwner} and {objectQualifier} are
' emitted unchanged for substitution when the script is run. The script goes in a fixed order:
' create the table only if it is absent, drop any of the five procedures that exist, then recreate
' them, with each batch ended by a GO line.
Imports System
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

''' <summary>
''' Holds only the script template; it keeps no state between calls, so each call emits the full
''' script again.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Reads only Generator.Parameters and writes through Generator, so the ByRef modifier is not
    ''' relied on here.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' The banner tells whoever runs the script by hand to replace the two brace tokens,
        ' because this method never substitutes them.
        Generator.WriteLine("/************************************************************/")
        Generator.WriteLine("/*****              SqlDataProvider                     *****/")
        Generator.WriteLine("/*****                                                  *****/")
        Generator.WriteLine("/*****                                                  *****/")
        Generator.WriteLine("/***** Note: To manually execute this script you must   *****/")
        Generator.WriteLine("/*****       perform a search and replace operation     *****/")
        Generator.WriteLine("/*****       for {databaseOwner} and {objectQualifier}  *****/")
        Generator.WriteLine("/*****                                                  *****/")
        Generator.WriteLine("/************************************************************/")
        Generator.WriteLine("")
        Generator.WriteLine("/** Create Table **/")
        Generator.WriteLine("")

        ' For example, with CompanyNameUnderscore "Co_" and RootName "Note" the check looks for
        ' {databaseOwner}[{objectQualifier}Co_Note], which is the same name the CREATE TABLE below
        ' uses. The sysobjects lookup with IsTable = 1 lets the script be re-run without
        ' recreating a table that already exists or touching its rows.
        Generator.Write("if not exists (select * from dbo.sysobjects where id = object_id(N'{databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]') and OBJECTPROPERTY(id, N'IsTable') = 1)")

        ' Everything up to the matching END runs only when the table was missing, including the
        ' key, index and foreign key, so a re-run never tries to add the constraints a second
        ' time.
        Generator.WriteLine("	BEGIN")

        ' ItemID is an IDENTITY(1, 1) column, so SQL Server assigns 1, 2, 3 and so on, and the Add
        ' procedure below leaves it out of its insert.
        Generator.Write("		CREATE TABLE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]")
        Generator.WriteLine("		(")
        Generator.WriteLine("			[ModuleID] [int] NOT NULL,")
        Generator.WriteLine("			[ItemID] [int] NOT NULL IDENTITY(1, 1),")
        Generator.WriteLine("			[Content] [ntext] NOT NULL,")
        Generator.WriteLine("			[CreatedByUser] [int] NOT NULL,")
        Generator.WriteLine("			[CreatedDate] [datetime] NOT NULL")
        Generator.WriteLine("		)")
        Generator.WriteLine("")
        ' The clustered primary key is on ItemID alone, so item ids are unique across all modules,
        ' not just within one.
        Generator.Write("		ALTER TABLE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("] ADD CONSTRAINT [PK_{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("] PRIMARY KEY CLUSTERED  ([ItemID])")
        ' The ModuleID index serves the "where ModuleId = @ModuleId" filter that every generated
        ' procedure uses.
        Generator.Write("		CREATE NONCLUSTERED INDEX [IX_{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("] ON {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("] ([ModuleID])")
        Generator.WriteLine("")
        ' WITH NOCHECK skips validating rows already in the table against the new key. ON DELETE
        ' CASCADE removes a module's items when its row in Modules is deleted. With the example
        ' values the constraint is named FK_{objectQualifier}Co_Note_{objectQualifier}Modules.
        Generator.Write("		ALTER TABLE {databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("] WITH NOCHECK ADD CONSTRAINT [FK_{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("_{objectQualifier}Modules] FOREIGN KEY ([ModuleID]) REFERENCES {databaseOwner}[{objectQualifier}Modules] ([ModuleID]) ON DELETE CASCADE NOT FOR REPLICATION")
        Generator.WriteLine("	END")
        ' GO ends the batch so the conditional table block finishes before the procedure section
        ' starts.
        Generator.WriteLine("GO")
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("/** Drop Existing Stored Procedures **/")
        Generator.WriteLine("")

        ' Each drop is guarded by an IsProcedure existence check, so a first install does not fail
        ' on procedures that are not there yet; the drops must come before the create section so
        ' the later CREATE PROCEDURE statements do not collide with existing ones.
        Generator.Write("if exists (select * from dbo.sysobjects where id = object_id(N'{databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        ' The list procedure's name is Get + RootName + a trailing "s", which sets it apart from
        ' the single-item Get procedure dropped next; with the example values it is
        ' {objectQualifier}Co_GetNotes.
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("s]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
        Generator.Write("	drop procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("s")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        Generator.Write("if exists (select * from dbo.sysobjects where id = object_id(N'{databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
        ' The procedure name is closed by an empty WriteLine, so the drop statement and the GO
        ' that follows sit on separate lines.
        Generator.Write("	drop procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        Generator.Write("if exists (select * from dbo.sysobjects where id = object_id(N'{databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Add")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
        Generator.Write("	drop procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Add")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        Generator.Write("if exists (select * from dbo.sysobjects where id = object_id(N'{databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Update")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
        Generator.Write("	drop procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Update")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")

        Generator.WriteLine("GO")
        Generator.WriteLine("")

        Generator.Write("if exists (select * from dbo.sysobjects where id = object_id(N'{databaseOwner}[{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Delete")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)")
        Generator.Write("	drop procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Delete")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        ' In SQL Server, CREATE PROCEDURE must be the first statement in its batch, which is why a
        ' GO line follows every procedure below.
        Generator.WriteLine("/** Create Stored Procedures **/")
        Generator.WriteLine("")
        Generator.WriteLine("")

        ' Returns every item of one module. The "with (nolock)" hint reads without taking shared
        ' locks, so rows from uncommitted transactions may appear. The left outer join keeps items
        ' whose CreatedByUser has no matching Users row.
        Generator.Write("create procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("s")
        Generator.WriteLine("")
        Generator.WriteLine("	@ModuleId int")
        Generator.WriteLine("")
        Generator.WriteLine("as")
        Generator.WriteLine("")
        Generator.WriteLine("select ModuleId,")
        Generator.WriteLine("       ItemId,")
        Generator.WriteLine("       Content,")
        Generator.WriteLine("       CreatedByUser,")
        Generator.WriteLine("       CreatedDate")
        ' The procedure bodies name the table without {databaseOwner}, unlike the table and
        ' procedure definitions, so only the qualifier is prefixed here.
        Generator.Write("from {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(" with (nolock)")
        Generator.Write("left outer join {objectQualifier}Users on {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".CreatedByUser = {objectQualifier}Users.UserId")
        Generator.WriteLine("where  ModuleId = @ModuleId")

        Generator.WriteLine("GO")
        Generator.WriteLine("")

        ' Returns at most one row, because ItemId is the primary key. Filtering on ModuleId as
        ' well means an ItemId that belongs to another module returns no row.
        Generator.Write("create procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Get")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("	@ModuleId int,")
        Generator.WriteLine("        @ItemId int")
        Generator.WriteLine("")
        Generator.WriteLine("as")
        Generator.WriteLine("")
        Generator.WriteLine("select ModuleId,")
        Generator.WriteLine("       ItemId,")
        Generator.WriteLine("       Content,")
        Generator.WriteLine("       CreatedByUser,")
        Generator.WriteLine("       CreatedDate")
        Generator.Write("from {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(" with (nolock)")
        Generator.Write("left outer join {objectQualifier}Users on {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".CreatedByUser = {objectQualifier}Users.UserId")
        Generator.WriteLine("where  ModuleId = @ModuleId")
        Generator.WriteLine("and ItemId = @ItemId")

        Generator.WriteLine("GO")
        Generator.WriteLine("")

        Generator.WriteLine("")
        ' The insert leaves out ItemId, which the identity column supplies, and stamps CreatedDate
        ' with the server's getdate(). No statement here returns the new ItemId to the caller.
        Generator.Write("create procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Add")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("	@ModuleId       int,")
        Generator.WriteLine("	@Content        ntext,")
        Generator.WriteLine("	@UserID         int")
        Generator.WriteLine("")
        Generator.WriteLine("as")
        Generator.WriteLine("")
        Generator.Write("insert into {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(" (")
        Generator.WriteLine("	ModuleId,")
        Generator.WriteLine("	Content,")
        Generator.WriteLine("	CreatedByUser,")
        Generator.WriteLine("	CreatedDate")
        Generator.WriteLine(") ")
        Generator.WriteLine("values (")
        Generator.WriteLine("	@ModuleId,")
        Generator.WriteLine("	@Content,")
        Generator.WriteLine("	@UserID,")
        Generator.WriteLine("	getdate()")
        Generator.WriteLine(")")
        Generator.WriteLine("")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        ' Overwrites CreatedByUser and CreatedDate with the calling user and the current time.
        ' After any edit these columns therefore hold the last editor and edit time, not the
        ' original creator.
        Generator.Write("create procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Update")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("	@ModuleId       int,")
        Generator.WriteLine("        @ItemId         int,")
        Generator.WriteLine("	@Content        ntext,")
        Generator.WriteLine("	@UserID         int")
        Generator.WriteLine("")
        Generator.WriteLine("as")
        Generator.WriteLine("")
        ' The update matches on both ModuleId and ItemId. A pair that does not match changes zero
        ' rows without raising an error.
        Generator.Write("update {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("set    Content       = @Content,")
        Generator.WriteLine("       CreatedByUser = @UserID,")
        Generator.WriteLine("       CreatedDate   = getdate()")
        Generator.WriteLine("where  ModuleId = @ModuleId")
        Generator.WriteLine("and    ItemId = @ItemId")
        Generator.WriteLine("")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        ' Deletes only the row whose ModuleId and ItemId both match; a mismatched pair deletes
        ' nothing. Whole modules are cleared by the cascade on the foreign key instead.
        Generator.Write("create procedure {databaseOwner}{objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write("Delete")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine("	@ModuleId       int,")
        Generator.WriteLine("        @ItemId         int")
        Generator.WriteLine("")
        Generator.WriteLine("as")
        Generator.WriteLine("")
        Generator.WriteLine("delete")
        Generator.Write("from   {objectQualifier}")
        Generator.Write(Generator.Parameters("CompanyNameUnderscore"))
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("")
        Generator.WriteLine("where  ModuleId = @ModuleId")
        Generator.WriteLine("and    ItemId = @ItemId")
        Generator.WriteLine("")
        Generator.WriteLine("GO")
        Generator.WriteLine("")

        ' Closing banner; no GO follows it, so the file ends on comment text after the last
        ' procedure's batch.
        Generator.WriteLine("/************************************************************/")
        Generator.WriteLine("/*****              SqlDataProvider                     *****/")
        Generator.WriteLine("/************************************************************/")

    End Sub

End Class
