Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Parameters
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports Xunit

''' <summary>
''' Runs compiled templates the way the wizard's generation step does: a SchemaGenerator over the
''' cached schema reader, BaseGenerator.ExecuteTemplate loading the template assembly from the
''' deploy folder, and the rendered text written to the output file.
''' </summary>
Public Class TemplateRunTests
    Implements IDisposable

    Private ReadOnly OutputDir As String = Path.Combine(Path.GetTempPath(), "PridaDor.Tests." & Guid.NewGuid().ToString("N"))

    Private Shared Function DeployDir() As String
        For Each attribute As AssemblyMetadataAttribute In GetType(TemplateRunTests).Assembly.GetCustomAttributes(GetType(AssemblyMetadataAttribute), False)
            If attribute.Key = "TemplatesDeployDir" Then Return attribute.Value
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The generator as the orchestrator makes it, over the cached schema reader. The deploy path is
    ''' the folder the build fills (the registry's template deploy path in an installation).
    ''' </summary>
    Private Function NewGenerator() As SchemaGenerator
        SchemaCache.LoadADOSchemaReader()
        Dim generator As New SchemaGenerator()
        ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY, DeployDir())
        Directory.CreateDirectory(OutputDir)
        Return generator
    End Function

    ''' <summary>
    ''' A table as ADOTables.LoadTables makes it from a row of the Tables rowset (columns not read).
    ''' </summary>
    Private Shared Function NewTable(schema As String, tableName As String) As ADOTable
        Dim table As New ADOTable(Nothing)
        table.Schema = schema
        table.TableName = tableName
        table.TableType = "TABLE"
        Return table
    End Function

    Private Sub Run(generator As SchemaGenerator, templateAssembly As String, outputPath As String)
        generator.ExecuteTemplate(Nothing, Nothing, New String() {}, New String() {}, "", templateAssembly, outputPath, "", False, False)
    End Sub

    <Fact>
    Public Sub GlobalTemplate_WritesGridPageSizerFromParameters()
        ParamCache.GlobalWizardParams.AddCustomParam("Namespace", "Acme.Orders")
        ParamCache.GlobalWizardParams.AddCustomParam("PageLanguage", "C#")
        ParamCache.GlobalWizardParams.AddCustomParam("PageSuffix", "cs")
        Dim generator As SchemaGenerator = NewGenerator()
        Dim outputPath As String = Path.Combine(OutputDir, "GridPageSizer.ascx")

        Run(generator, "PridaDor054", outputPath)

        Dim lines As String() = File.ReadAllLines(outputPath)
        Assert.Equal("<%@ Import Namespace=""Acme.Orders""%>", lines(0))
        Assert.Equal("<%@ Control Language=""C#"" AutoEventWireup=""false"" CodeFile=""GridPageSizer.ascx.cs"" Inherits=""Acme.Orders.GridPageSizer"" TargetSchema=""http://schemas.microsoft.com/intellisense/ie5""%>", lines(1))
        Assert.Equal("</div>", lines(lines.Length - 1))
    End Sub

    <Fact>
    Public Sub PerTableTemplate_WritesSettingsClassForTheTable()
        ParamCache.GlobalWizardParams.AddCustomParam("NameSpace", "Acme.Orders")
        ParamCache.GlobalWizardParams.AddCustomParam("SystemDescription", "Order entry")
        ParamCache.GlobalWizardParams.AddCustomParam("UserName", "Ann")
        Dim generator As SchemaGenerator = NewGenerator()
        generator.Table = NewTable("dbo", "order_line")
        Dim outputPath As String = Path.Combine(OutputDir, "Settings.cs")

        Run(generator, "PridaDor127", outputPath)

        Dim lines As String() = File.ReadAllLines(outputPath)
        Assert.Equal("// Project Name: Order entry", lines(3))
        ' The user name is padded to the 20 characters of the "By" column.
        Assert.EndsWith("          Ann                  Initial release", lines(10))
        Assert.Contains("namespace Acme.Orders", lines)
        Assert.Contains(vbTab & vbTab & "public static string DBFilePath = @""\My Documents\Acme.Orders.sdf"";", lines)
        ' The table was read without a connection row, so its default connection name is empty.
        Assert.Contains(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "g_Conn = new SqlCeConnection(Settings.ConnectionString);", lines)
        Assert.Equal("}", lines(lines.Length - 1))
    End Sub

    <Fact>
    Public Sub Regenerating_KeepsTheTextWrittenInAPreservedRegion()
        ParamCache.GlobalWizardParams.AddCustomParam("Namespace", "Acme.Orders")
        Dim generator As SchemaGenerator = NewGenerator()
        Dim outputPath As String = Path.Combine(OutputDir, "Login.aspx.cs")
        Run(generator, "PridaDor212", outputPath)
        ' A hand-written line between the markers of the template's click-handler region.
        Dim lines As New List(Of String)(File.ReadAllLines(outputPath))
        Dim regionStart As Integer = lines.FindIndex(Function(line) line.Contains("cmdLogin_ClickCustomProcessing"))
        lines.Insert(regionStart + 1, vbTab & vbTab & vbTab & "AuditLogin();")
        File.WriteAllLines(outputPath, lines.ToArray())

        ParamCache.GlobalWizardParams.AddCustomParam("Namespace", "Acme.Sales")
        Run(generator, "PridaDor212", outputPath)

        Dim regenerated As String() = File.ReadAllLines(outputPath)
        Assert.Contains("namespace Acme.Sales", regenerated)
        Dim newStart As Integer = Array.FindIndex(regenerated, Function(line) line.Contains("cmdLogin_ClickCustomProcessing"))
        Assert.Equal(vbTab & vbTab & vbTab & "AuditLogin();", regenerated(newStart + 1))
        Assert.Contains("cmdLogin_ClickCustomProcessing", regenerated(newStart + 2))
    End Sub

    <Fact>
    Public Sub PerTableTemplate_StoppedByHiddenName_WritesNoFile()
        ParamCache.GlobalWizardParams.AddCustomParam("UserName", "Ann")
        Dim generator As SchemaGenerator = NewGenerator()
        generator.Table = NewTable("dbo", "order_line")
        Dim outputPath As String = Path.Combine(OutputDir, "OrderLineWSEntity.cs")

        ' ADOTable.PascalCaseName looks its override up under a key from the hidden string pool
        ' (StringTable.PascalCaseNameKey), and ExecuteTemplate's failure log names its file from the
        ' hidden pool too: the failure reaches the caller and nothing is written.
        Assert.Throws(Of NullReferenceException)(Sub() Run(generator, "PridaDor215", outputPath))
        Assert.False(File.Exists(outputPath))
        ' The template ran from its deployed assembly up to the table's name: the text it wrote
        ' before that is still in the generator's buffer.
        Dim bufferPath As String = Path.Combine(OutputDir, "buffer.txt")
        generator.RenderToFile(bufferPath)
        Assert.EndsWith(Environment.NewLine & "// Class Name:   ", File.ReadAllText(bufferPath))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(OutputDir) Then Directory.Delete(OutputDir, True)
    End Sub

End Class
