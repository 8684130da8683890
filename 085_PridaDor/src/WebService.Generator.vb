Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Emits the source of one ASP.NET web service class for the table held by the SchemaGenerator,
''' with its web methods forwarding to the matching Business class.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Writes the generated class in strict text order: a history header, Imports, the namespace
    ''' and class opening, then each optional web method, then the closing lines. Every method body
    ''' opens a Try here and relies on the shared catch block text to close it, so output order must
    ''' not be rearranged.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        'Some variables to help
        Dim TableDescription As String = Generator.EscapedVB(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))

        Dim dbPrefix As String

        ' The ADONETDatabaseClient parameter is turned into the short prefix used when choosing
        ' catch handling and imports; any other value passes through unchanged.
        dbPrefix = Generator.Parameters("ADONETDatabaseClient")
        If dbPrefix = "SqlClient" Then
            dbPrefix = "Sql"
        End If
        If dbPrefix = "SqlServerCe" Then
            dbPrefix = "SqlCe"
        End If

        ' The catch text is built once and pasted after every Try below, so each generated method
        ' handles exceptions the same way.
        Dim catchBlock As String = StandardCatchBlock(Generator.Parameters("Namespace"), dbPrefix, Generator.ParametersBooleanWithDefault("FrameworkException", False))
        'Pad the user name to 20 characters for the version history
        Dim paddedUserName As String = Generator.Parameters("UserName") & "                    "
        ' Appending twenty spaces and then cutting to twenty characters both pads short names and
        ' truncates long ones, keeping the history columns aligned: a five-letter name becomes
        ' five letters plus fifteen spaces, and a thirty-letter name keeps only its first twenty
        ' letters.
        paddedUserName = paddedUserName.Substring(0, 20)

        ' The header block lists the class file name, the SystemDescription project name, the
        ' table name and one history row.
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebService.asmx.vb")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.Write("' Description:  Web Service Class to Access the  ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' ")
        ' Today's date is written in day, abbreviated month, four-digit year form as the Date
        ' column of the initial history row.
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(paddedUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports System")
        Generator.WriteLine("Imports System.Collections")
        Generator.WriteLine("Imports System.ComponentModel")
        Generator.WriteLine("Imports System.Data")
        ' The SqlServerCe namespace is imported only for the SqlCe prefix, because only that
        ' case's catch block names SqlCeException.
        If dbPrefix = "SqlCe" Then
            Generator.WriteLine("Imports System.Data.SqlServerCe")
        End If
        Generator.WriteLine("Imports System.Diagnostics")
        Generator.WriteLine("Imports System.Web")
        Generator.WriteLine("Imports System.Web.Services")
        Generator.WriteLine("Imports System.Xml")
        Generator.Write("Imports ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("BLNamespace"))
        Generator.WriteLine("")
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & "<WebService(Namespace:=""http:'tempuri.org/webservices/"")> _")
        Generator.Write(vbTab & "Public Class ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("WebService")
        Generator.WriteLine(vbTab & vbTab & "Inherits System.Web.Services.WebService")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "Public Sub New()")
        Generator.WriteLine(vbTab & vbTab & "End Sub")

        ' The Load method is emitted unless GetMethodAvailable is set false.
        If (Generator.ParametersBooleanWithDefault("GetMethodAvailable", True)) Then
            Generator.Write(vbTab & vbTab & "<WebMethod(Description:=""Loads a single record from the ")
            Generator.Write(TableDescription)
            Generator.WriteLine(" table based on the given key values"")> _")
            Generator.Write(vbTab & " Public Function Load(")
            ' PKList starts empty and becomes a comma separator after the first key, so commas
            ' appear only between parameters; with key columns A and B the signature reads "ByVal
            ' A As String, ByVal B As String, ByVal withChildren As Boolean".
            Dim PKList As String = ""
            ' Every key column becomes a String parameter, whatever its database type.
            For Each col As ADOColumn In Generator.Table.PKColumns
                Generator.Write(PKList)
                Generator.Write("ByVal ")
                Generator.Write(col.PascalCaseName)
                Generator.Write(" As String")
                PKList = ", "
            Next
            ' The trailing separator is written before withChildren only when at least one key
            ' column was listed; with no key columns, withChildren is the sole parameter.
            Generator.Write(PKList)
            Generator.Write("ByVal withChildren As Boolean) As ")
            Generator.Write(Generator.Parameters("DLNamespace"))
            Generator.Write(".")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Entity")
            Generator.WriteLine(vbTab & vbTab & vbTab & "Try")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & "Return ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Business.Load(Settings.")
            Generator.Write(Generator.Table.ConnectionNameDefault)
            Generator.Write("ConnectionString")
            ' Key values are forwarded in the same column order as the signature, after the
            ' connection string and before withChildren.
            For Each col As ADOColumn In Generator.Table.PKColumns
                Generator.Write(", ")
                Generator.Write(col.PascalCaseName)
            Next
            Generator.WriteLine(", withChildren)")
            ' The shared catch text supplies the Catch clauses and End Try for the Try written
            ' above.
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "End Function")
        End If 'getmethod

        ' LoadAll is emitted unless GetFromSQLMethodAvailable is set false; it passes the caller's
        ' WhereClause straight through to the Business layer.
        If (Generator.ParametersBooleanWithDefault("GetFromSQLMethodAvailable", True)) Then
            Generator.Write(vbTab & vbTab & "<WebMethod(Description:=""Loads all the records in the ")
            Generator.Write(TableDescription)
            Generator.WriteLine(" table based on the given SQL Where Clause"")> _")
            Generator.WriteLine(vbTab & vbTab & "Public Function LoadAll(ByVal WhereClause As String) As ArrayList")
            Generator.WriteLine(vbTab & vbTab & vbTab & "Try")
            Generator.Write(vbTab & vbTab & vbTab & vbTab & "Return ")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Business.LoadAll(Settings.")
            Generator.Write(Generator.Table.ConnectionNameDefault)
            Generator.WriteLine("ConnectionString, WhereClause)")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "End Function")
        End If 'searchmethod

        Generator.WriteLine(vbTab & vbTab)

        ' AddNew is emitted unless AddMethodAvailable is set false.
        If (Generator.ParametersBooleanWithDefault("AddMethodAvailable", True)) Then
            Generator.Write(vbTab & vbTab & "<WebMethod(Description:=""Adds a new record to the ")
            Generator.Write(TableDescription)
            Generator.WriteLine(" table"")> _")
            ' A table with an identity column gets a Function returning String so the new key can
            ' go back to the caller; otherwise AddNew is a Sub with no result.
            If (Generator.Table.HasIdentityColumn) Then
                Generator.Write(vbTab & vbTab & "Public Function AddNew(ByVal obj As ")
                Generator.Write(Generator.Parameters("DLNamespace"))
                Generator.Write(".")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("Entity) As String")
            Else
                Generator.Write(vbTab & vbTab & "Public Sub AddNew(ByVal obj As ")
                Generator.Write(Generator.Parameters("DLNamespace"))
                Generator.Write(".")
                Generator.Write(Generator.Table.PascalCaseName)
                Generator.WriteLine("Entity)")
            End If
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab)
            Generator.WriteLine(vbTab & vbTab & vbTab & "Try")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Business.AddNew(Settings.")
            Generator.Write(Generator.Table.ConnectionNameDefault)
            Generator.WriteLine("ConnectionString, obj)")
            ' For each auto-increment column a Return of that property is written, read from obj
            ' after the Business AddNew call.
            For Each col As ADOColumn In Generator.Table.Columns
                If col.IsAutoIncrement Then
                    Generator.Write(vbTab & vbTab & vbTab & vbTab & "Return obj.")
                    Generator.Write(col.PascalCaseName)
                    Generator.WriteLine("")
                End If
            Next
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            ' The closing keyword must match the Function or Sub opening chosen above, or the
            ' generated code will not compile.
            If (Generator.Table.HasIdentityColumn) Then
                Generator.WriteLine(vbTab & vbTab & "End Function")
            Else
                Generator.WriteLine(vbTab & vbTab & "End Sub")
            End If
        End If 'add

        ' Update defaults to off and is emitted only when UpdateMethodAvailable is set true.
        If (Generator.ParametersBooleanWithDefault("UpdateMethodAvailable", False)) Then
            Generator.Write(vbTab & vbTab & "<WebMethod(Description:=""Update an existing record in the '")
            Generator.Write(TableDescription)
            Generator.WriteLine("' table"")> _")
            Generator.Write(vbTab & vbTab & "Public Function Update(ByVal obj As ")
            Generator.Write(Generator.Parameters("DLNamespace"))
            Generator.Write(".")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Entity) As Boolean")
            Generator.WriteLine(vbTab & vbTab & vbTab & "Try")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Business.Update(Settings.")
            Generator.Write(Generator.Table.ConnectionNameDefault)
            Generator.WriteLine("ConnectionString, obj)")
            ' True is returned only when the Business call completes without throwing; failures go
            ' through the catch text instead.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Return True")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "End Function")
        End If 'Update

        ' Delete defaults to off and is emitted only when DeleteMethodAvailable is set true; it
        ' takes the whole entity rather than separate key values.
        If (Generator.ParametersBooleanWithDefault("DeleteMethodAvailable", False)) Then
            Generator.Write(vbTab & vbTab & "<WebMethod(Description:=""Delete a single record from the '")
            Generator.Write(TableDescription)
            Generator.WriteLine("' table by entering a valid primary key"")> _")
            Generator.Write(vbTab & vbTab & "Public Sub Delete(ByVal obj As ")
            Generator.Write(Generator.Parameters("DLNamespace"))
            Generator.Write(".")
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.WriteLine("Entity)")
            Generator.WriteLine(vbTab & vbTab & vbTab & "Try")
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Table.PascalCaseName)
            Generator.Write("Business.Delete(Settings.")
            Generator.Write(Generator.Table.ConnectionNameDefault)
            Generator.WriteLine("ConnectionString, obj)")
            Generator.Write(catchBlock)
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & "End Sub")
        End If 'Delete

        ' Closes the class and the namespace opened after the Imports.
        Generator.WriteLine(vbTab & "End Class")
        Generator.WriteLine("End Namespace")
    End Sub

    ''' <summary>
    ''' Returns text for the Catch clauses and End Try of a Try block already opened by the caller;
    ''' the result holds no Try of its own.
    ''' </summary>
    Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String

        Dim sb As New System.Text.StringBuilder
        ' For SqlCe, two catches are written with SqlCeException first, because a general
        ' Exception catch placed first would take every exception before the specific one. Both
        ' publish the exception before rethrowing it.
        If DbPrefix = "SqlCe" Then
            sb.Append(vbTab & vbTab & vbTab & "Catch ex As SqlCeException" & Environment.NewLine)
            sb.Append(vbTab & vbTab & vbTab & vbTab & "ExceptionPublisher.PublishEx(ex, true)" & Environment.NewLine)
            sb.Append(vbTab & vbTab & vbTab & vbTab & "Throw ex" & Environment.NewLine)
            sb.Append(vbTab & vbTab & vbTab & "Catch ex As Exception" & Environment.NewLine)
            sb.Append(vbTab & vbTab & vbTab & vbTab & "ExceptionPublisher.PublishEx(ex, true)" & Environment.NewLine)
            sb.Append(vbTab & vbTab & vbTab & vbTab & "Throw ex" & Environment.NewLine)
        Else
            ' Every other prefix gets one general Exception catch.
            sb.Append(vbTab & vbTab & vbTab & "   Catch ex As Exception" & Environment.NewLine)
            ' When FrameworkException is true, a new exception of the type named by the project
            ' namespace plus "Exception" is built from the original message only. That new
            ' exception is published and thrown instead of the original.
            If (FrameworkException) Then
                sb.Append(vbTab & vbTab & vbTab & "     Dim exPublish As " & ProjectNamespace & "Exception = New " & ProjectNamespace & "Exception(ex.Message)" & Environment.NewLine)
                sb.Append(vbTab & vbTab & vbTab & "ExceptionManager.Publish(exPublish)" & Environment.NewLine)
                sb.Append(vbTab & vbTab & vbTab & "Throw exPublish" & Environment.NewLine)
            Else
                ' Without FrameworkException the original exception is rethrown unchanged and
                ' nothing is published.
                sb.Append(vbTab & vbTab & vbTab & "Throw ex" & Environment.NewLine)
            End If
        End If
        ' End Try is appended in every branch, so every block opened by GenerateCode is closed
        ' here.
        sb.Append(vbTab & vbTab & vbTab & "End Try" & Environment.NewLine)

        ' Setting the function name returns the finished text.
        StandardCatchBlock = sb.ToString

    End Function

End Class
