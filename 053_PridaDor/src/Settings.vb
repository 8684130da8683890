' Emits, through the supplied generator, the C# source of a static Settings class for a SQL Server
' CE application. A dated header is written first, then the usings, then the class inside the
' namespace taken from the generator's parameters. The emitted class holds the database file path,
' a lazily opened shared SqlCeConnection and a debug flag. The generator parameters UserName,
' SystemDescription, NameSpace and MobileDBName are read here, so they must be set before
' GenerateCode runs.
Option Strict On

Imports System

Public Class Template

    Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

        'Pad the users name out to 20 characters for the comments
        Dim strUserName As String = Generator.Parameters("UserName") & "                    "
        ' Appending 20 spaces first means the string is always at least 20 characters, so
        ' Substring cannot run past its end, and longer names are cut to 20. For example, a
        ' 3-letter name becomes 23 characters and is trimmed to the name plus 17 spaces.
        strUserName = strUserName.Substring(0, 20)

        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   Settings")
        Generator.WriteLine("//")
        ' Each Write chain ends with WriteLine("") so the parameter value and its label share one
        ' output line.
        Generator.Write("// Project Name: ") : Generator.Write(Generator.Parameters("SystemDescription")) : Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  Accessor class for application settings")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        ' The date is 11 characters when month abbreviations are three letters, so "// " plus the
        ' date plus ten spaces puts the user name at column 24, under "By". The 20-character name
        ' plus one space then puts "Initial release" under "Modifications".
        Generator.Write("// ") : Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy")) : Generator.Write("          ") : Generator.Write(strUserName) : Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")

        ' The SqlServerCe using is required because the emitted class names SqlCeConnection
        ' without qualification.
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Data;")
        Generator.WriteLine("using System.Data.SqlServerCe;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.WriteLine("")
        Generator.Write("namespace ") : Generator.Write(Generator.Parameters("NameSpace")) : Generator.WriteLine("")
        Generator.WriteLine("{")

        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Settings used through the program")
        Generator.WriteLine(vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & "public class Settings")
        Generator.WriteLine(vbTab & "{")
        ' Doubled quotes in the VB literal emit single quotes, giving a verbatim C# string, so the
        ' backslashes stay literal. With MobileDBName "Stock" the output is @"\My
        ' Documents\Stock.sdf".
        Generator.Write(vbTab & vbTab & "public static string DBFilePath = @""\My Documents\") : Generator.Write(Generator.Parameters("MobileDBName")) : Generator.WriteLine(".sdf"";")
        ' These two static fields are the shared state behind the GlobalConnection and
        ' DebugShowSQL properties emitted below.
        Generator.WriteLine(vbTab & vbTab & "private static SqlCeConnection g_Conn;")
        Generator.WriteLine(vbTab & vbTab & "private static bool g_DebugShowSQL;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// SqlCe connection string to the SQL Server CE database")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public static string ConnectionString")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' The string is rebuilt on each read, so a change to DBFilePath takes effect only for a
        ' connection created after the change. An existing g_Conn keeps the string it was built
        ' with.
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
        ' The emitted getter has three paths: it creates and opens a connection on first use,
        ' reopens one that is no longer open, or returns the open one unchanged.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if (g_Conn == null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn = new SqlCeConnection(ConnectionString);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn.Open();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        ' This covers a connection that a caller closed after it was first opened.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else if (g_Conn.State != ConnectionState.Open)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn.Open();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else return g_Conn;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' The generated project must provide an ExceptionPublisher type with a static PublishEx
        ' that accepts the caught exception, or the emitted class will not compile.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "ExceptionPublisher.PublishEx(ex);")
        ' If the constructor or Open threw, the exception is published and then rethrown to the
        ' caller.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Globally setting to determine if debug messages should be displayed")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' The flag is a plain static field, so it starts false until code sets it.
        Generator.WriteLine(vbTab & vbTab & "public static bool DebugShowSQL")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return g_DebugShowSQL;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "g_DebugShowSQL = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        ' The private constructor stops callers from creating instances, since every member is
        ' reached through the class itself.
        Generator.WriteLine(vbTab & vbTab & "private Settings()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")

    End Sub
End Class
