''' <summary>
''' Emits, through the passed-in generator, the VB source of a class named Settings. The output has
''' a banner header, Imports lines, a namespace made from the "NameSpace" parameter plus ".NUnit",
''' and one shared read-only connection-string property per connection item. Text is written in
''' sequence, so the order of the Write and WriteLine calls is the order of the generated source.
''' </summary>
Public Class Template

    Public Sub New()
    End Sub

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Appending 20 spaces means the string is always at least 20 characters long, so the
        ' Substring below cannot fail.
        Dim strUserName As String = Generator.Parameters("UserName") & "                    "
        ' Fixes the By column at exactly 20 characters: "ann" becomes "ann" followed by 17 spaces,
        ' and a 25-character name is cut to its first 20.
        strUserName = strUserName.Substring(0, 20)
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("' Class Name:   Settings")
        Generator.WriteLine("'")
        Generator.Write("' Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("'")
        Generator.WriteLine("' Description:  Accessor class for application settings stored in the database")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("'")
        Generator.WriteLine("' Date         Build#  By                   Modifications")
        Generator.WriteLine("' ===============================================================================")
        Generator.Write("' ")
        ' Formats today's date with the current culture, so month abbreviations follow that
        ' culture.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(strUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("'")
        Generator.WriteLine("' ===============================================================================")
        Generator.WriteLine("Imports System ")
        Generator.WriteLine("Imports System.Diagnostics ")
        Generator.Write("Namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(".NUnit")
        Generator.WriteLine("")
        Generator.WriteLine(" Public Class Settings ")
        Generator.WriteLine("")
        Generator.WriteLine("   Public Sub New() ")
        Generator.WriteLine("   End Sub ")
        ' Each connection item becomes one property named from ConnectionNameDefault followed by
        ' "ConnectionString". With no items, the generated class holds only its constructor.
        For Each item As PelnoBex.BaseServices.Generator.ConnectionItem In Generator.ConnectionItems
            Generator.Write("   Public Shared ReadOnly Property ")
            Generator.Write(item.ConnectionNameDefault)
            Generator.WriteLine("ConnectionString() As String ")
            Generator.WriteLine("     Get ")
            ' Only the exact value "OleDb" selects ConnectionString1. Any other value falls
            ' through to the SqlClient string.
            If Generator.Parameters("ADONETDatabaseClient") = "OleDb" Then
                Generator.Write(vbTab & vbTab & vbTab & " Dim strConStr As String = """)
                Generator.Write(item.ConnectionString1)
                Generator.WriteLine("""")
            Else
                Generator.Write(vbTab & vbTab & " " & vbTab & " Dim strConStr As String = """)
                Generator.Write(item.ConnectionString1SqlClient)
                Generator.WriteLine("""")
            End If
            Generator.WriteLine("       Return strConStr ")
            Generator.WriteLine("     End Get ")
            Generator.WriteLine("   End Property ")
        Next
        Generator.WriteLine("")
        Generator.WriteLine(" End Class ")
        Generator.WriteLine("End Namespace")
        Generator.WriteLine("")
    End Sub

End Class
