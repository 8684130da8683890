' Generates Visual Basic source for a StateEngine class, a SortedList subclass that stores string
' values under upper-cased keys, by writing it line by line through the SchemaGenerator.
' GenerateCode reads the generator's parameters (user name, ADO.NET client, namespaces,
' description) and emits a header comment, Imports, and the class body. StandardCatchBlock
' supplies the Catch and End Try text that closes the Try opened around the generated Add call.
' Output order equals call order, so that text must be written directly after the Add line and
' before End Sub.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports System.Text

Public Class Template

#Region "Code"

  Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

    ' Appending 20 spaces and then taking the first 20 characters makes the name exactly 20
    ' columns wide to align the "By" column, so "abc" becomes "abc" plus 17 spaces and longer
    ' names are cut to 20.
    Dim UserName As String = Generator.Parameters("UserName") & "                    "
    UserName = UserName.Substring(0, 20)

    Dim DBPrefix As String = Generator.Parameters("ADONETDatabaseClient")

    ' Other client names pass through unchanged; only the "SqlCe" result alters later output,
    ' adding the SqlServerCe import and selecting the two-clause catch block.
    If DBPrefix = "SqlClient" Then DBPrefix = "Sql"
    If DBPrefix = "SqlServerCe" Then DBPrefix = "SqlCe"

    Dim TryCatchCode As String
    ' The catch text is built once, before any output, with False used for FrameworkException when
    ' that parameter is not supplied.
    TryCatchCode = Me.StandardCatchBlock(Generator.Parameters("Namespace"), DBPrefix, Generator.ParametersBooleanWithDefault("FrameworkException", False))

    ' Standard header
    Generator.WriteLine("' ===============================================================================")
    Generator.WriteLine("' Class Name:   StateEngine")
    Generator.WriteLine("'")
    Generator.Write("' Project Name: ")
    Generator.Write(Generator.Parameters("SystemDescription"))
    Generator.WriteLine("")
    Generator.WriteLine("'")
    Generator.WriteLine("' Description:  State Engine wrapper class")
    Generator.WriteLine("' ===============================================================================")
    Generator.WriteLine("'")
    Generator.WriteLine("' Date         Build#  By                   Modifications")
    Generator.WriteLine("' ===============================================================================")
    Generator.Write("' ")
    ' The date is formatted with the current culture's month abbreviations.
    Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
    Generator.Write("          ")
    Generator.Write(UserName)
    Generator.WriteLine(" Initial release")
    Generator.WriteLine("'")
    Generator.WriteLine("' ===============================================================================")

    Generator.WriteLine("Imports System ")
    Generator.WriteLine("Imports System.Collections ")
    Generator.Write("Imports ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine("")
    Generator.Write("Imports ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.Write(".")
    Generator.Write(Generator.Parameters("BLNamespace"))
    Generator.WriteLine(" ")
    Generator.Write("Imports ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.Write(".")
    Generator.Write(Generator.Parameters("DLNamespace"))
    Generator.WriteLine("")
    ' The SqlCe catch block references SqlCeException, so that namespace must be imported only in
    ' this case.
    If DBPrefix = "SqlCe" Then Generator.WriteLine("Imports System.Data.SqlServerCe")
    Generator.Write("Namespace ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(" ")
    Generator.WriteLine("")
    Generator.WriteLine(" <Serializable()> _ ")
    Generator.WriteLine(" Public Class StateEngine ")
    Generator.WriteLine(" Inherits SortedList ")
    Generator.WriteLine("")
    ' Removing any existing entry first lets AddItem overwrite a key, since SortedList.Add throws
    ' on a duplicate key; upper-casing keys makes lookups case-insensitive.
    Generator.WriteLine("   Public Sub AddItem(ByVal Key As String, ByVal Value As String) ")
    Generator.WriteLine("     Try ")
    Generator.WriteLine("       Me.Remove(Key.ToUpper) ")
    Generator.WriteLine("     Catch ")
    Generator.WriteLine("     End Try ")
    Generator.WriteLine("     Try ")
    Generator.WriteLine("       Me.Add(Key.ToUpper, Value) ")
    ' No Catch is written here; TryCatchCode begins with the Catch clause and ends with End Try,
    ' closing the Try opened just above.
    Generator.Write(TryCatchCode)
    Generator.WriteLine("")
    Generator.WriteLine("   End Sub ")
    Generator.WriteLine("")
    ' Upper-cases the key to match AddItem, and swallows any error.
    Generator.WriteLine("   Public Sub Remove(ByVal Key As String) ")
    Generator.WriteLine("     Try ")
    Generator.WriteLine("       MyBase.Remove(Key.ToUpper) ")
    Generator.WriteLine("     Catch ")
    Generator.WriteLine("     End Try ")
    Generator.WriteLine("   End Sub ")
    Generator.WriteLine("")
    ' A missing key makes IndexOfKey return -1, GetByIndex(-1) then throws, and the empty Catch
    ' leaves the empty-string default, so absent keys read as "".
    Generator.WriteLine("   Default Public ReadOnly Property Blubber(ByVal Key As String) As String ")
    Generator.WriteLine("     Get ")
    Generator.WriteLine("       Dim returnValue As String = """" ")
    Generator.WriteLine("       Try ")
    Generator.WriteLine("         returnValue = Me.GetByIndex(Me.IndexOfKey(Key.ToUpper)).ToString ")
    Generator.WriteLine("       Catch ")
    Generator.WriteLine("       End Try ")
    Generator.WriteLine("       Return returnValue ")
    Generator.WriteLine("     End Get ")
    Generator.WriteLine("   End Property ")
    Generator.WriteLine("")
    ' An out-of-range index likewise yields "" instead of an exception.
    Generator.WriteLine("   Default Public ReadOnly Property Blubber(ByVal Index As Integer) As String ")
    Generator.WriteLine("     Get ")
    Generator.WriteLine("       Dim returnValue As String = """" ")
    Generator.WriteLine("       Try ")
    Generator.WriteLine("         returnValue = Me.GetByIndex(Index).ToString ")
    Generator.WriteLine("       Catch ")
    Generator.WriteLine("       End Try ")
    Generator.WriteLine("       Return returnValue ")
    Generator.WriteLine("     End Get ")
    Generator.WriteLine("   End Property ")
    Generator.WriteLine(" End Class ")
    Generator.WriteLine("End Namespace")

  End Sub

#End Region

#Region "StandardCatchBlock"

  ''' <summary>
  ''' Returns only Catch clauses plus End Try, so the caller must already have opened a Try;
  ''' ProjectNamespace is used only when FrameworkException is True, e.g. "Shop" produces a
  ''' ShopException wrapper.
  ''' </summary>
  Public Function StandardCatchBlock( _
          ByVal ProjectNamespace As String, _
          ByVal DbPrefix As String, _
          ByVal FrameworkException As Boolean _
        ) As String

    Dim returnValue As New StringBuilder

    ' SqlCeException is caught before Exception because catch clauses are tested in order and the
    ' general one would otherwise take every error; both publish and rethrow.
    If DbPrefix = "SqlCe" Then

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "Catch ex As SqlCeException")
      returnValue.Append(Environment.NewLine)

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "ExceptionPublisher.PublishEx(ex, true)")
      returnValue.Append(Environment.NewLine)

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "Throw ex")
      returnValue.Append(Environment.NewLine)

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "Catch ex As Exception")
      returnValue.Append(Environment.NewLine)

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "ExceptionPublisher.PublishEx(ex, true)")
      returnValue.Append(Environment.NewLine)

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "Throw ex")
      returnValue.Append(Environment.NewLine)

    Else

      returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "   Catch ex As Exception")
      returnValue.Append(Environment.NewLine)
      ' The framework branch wraps only the message in a new exception, publishes it, and throws
      ' the wrapper rather than the original.
      If FrameworkException Then
        returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "     Dim exPublish As " & ProjectNamespace & "Exception = New " & ProjectNamespace & "Exception(ex.Message)")
        returnValue.Append(Environment.NewLine)
        returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "ExceptionManager.Publish(exPublish)")
        returnValue.Append(Environment.NewLine)
        returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "Throw exPublish")
        returnValue.Append(Environment.NewLine)
      Else
        returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "Throw ex")
        returnValue.Append(Environment.NewLine)
      End If

    End If

    ' Every branch ends with End Try, which closes the generated Try block.
    returnValue.Append("" & Chr(9) & Chr(9) & Chr(9) & "End Try")
    returnValue.Append(Environment.NewLine)

    Return returnValue.ToString

  End Function

#End Region

End Class
