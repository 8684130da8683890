''' <summary>
''' Emits, through the generator's Write and WriteLine calls, the C# source of a static Settings
''' class for a SQL Server CE database: a header comment block, using directives, a namespace, a
''' database path, a connection string property and a lazily opened shared connection. All text goes
''' out in one pass and in order, so the emitted source stays valid only while these lines keep this
''' sequence and their braces balanced. The output draws on the UserName, SystemDescription and
''' NameSpace parameters and on the table's ConnectionNameDefault, and no state is kept between
''' calls.
''' </summary>
Public Class Template

    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        ' Padding with twenty spaces before taking the first twenty characters fixes the By column
        ' at exactly twenty characters: "Ann" becomes "Ann" plus seventeen spaces, and a
        ' 25-character name is cut to its first 20. Because the padding is added first, Substring
        ' never runs past the end of the string.
        Dim UserName As String = Generator.Parameters("UserName") & _
                                 "                    "
        UserName = UserName.Substring(0, 20)

        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   Settings")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Accessor class for application settings")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' MMM is the current culture's abbreviated month name, so the header's date column can
        ' change width with the culture.
        Generator.Write(Date.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' The emitted file needs System.Data for ConnectionState and System.Data.SqlServerCe for
        ' SqlCeConnection.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using System.Data.SqlServerCe;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.WriteLine("")
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")

        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Settings used through the program")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "public class Settings")
        Generator.WriteLine(vbTab & "{")
        ' Doubled quotes in the VB literal emit single quotes, and the @ makes the C# string
        ' verbatim so its backslashes stay literal. With NameSpace "Stock" the emitted line ends
        ' in @"\My Documents\Stock.sdf";.
        Generator.Write(vbTab & vbTab & "public static string DBFilePath = @""\My Documents\")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine(".sdf"";")
        Generator.WriteLine(vbTab & vbTab & "private static SqlCeConnection g_Conn;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// SqlCe connection string to the SQL Server CE database")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public static string ConnectionString")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Continuing that example, the generated getter returns "Data Source = \My
        ' Documents\Stock.sdf;". It reads DBFilePath on each call, so a changed path affects only
        ' connections created afterwards.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return ""Data Source = "" + DBFilePath + "";"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// The global database connection to the programs SQL Server database")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public static SqlCeConnection GlobalConnection")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' The generated getter hands out one shared connection. It creates and opens it on first
        ' use, and reopens it when its State is anything other than Open. On any exception it
        ' replaces it with a fresh connection and opens that one. An error from that second Open
        ' is not caught and reaches the caller.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if(g_Conn == null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        ' The referenced member is "Settings." followed by ConnectionNameDefault and then
        ' "ConnectionString", so the generated code compiles only when that joined name is a
        ' static member reachable on Settings.
        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn = new SqlCeConnection(Settings.")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        Generator.WriteLine("ConnectionString);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn.Open();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else if(g_Conn.State != ConnectionState.Open)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn.Open();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "catch")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn = new SqlCeConnection(Settings.")
        Generator.Write(Generator.Table.ConnectionNameDefault)
        Generator.WriteLine("ConnectionString);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn.Open();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Private constructor")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' The private constructor stops instances from being created, since every generated member
        ' is static. The tab-only line written next leaves its body empty.
        Generator.WriteLine(vbTab & vbTab & "private Settings()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
