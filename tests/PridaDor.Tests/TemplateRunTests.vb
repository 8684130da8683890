Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.ConnectionItem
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

    ''' <summary>
    ''' Generated files that did not compile or run: each template, given plain parameters
    ''' ("key=value;..."), now writes the line its output needs and no longer the line that broke it.
    ''' </summary>
    <Theory>
    <InlineData("PridaDor007", "ADONETDatabaseClient=SqlServerCe", "using System.Data.SqlServerCe;", "")>
    <InlineData("PridaDor007", "ADONETDatabaseClient=SqlClient", "if (grdPageTabsDataSet != null && lblSystemError.Text.Length == 0)", "")>
    <InlineData("PridaDor033", "ADONETDatabaseClient=SqlServerCe", "using System.Data.SqlServerCe;", "return false;")>
    <InlineData("PridaDor042", "PageLanguage=VB;PageSuffix=vb", "", "this.")>
    <InlineData("PridaDor056", "ADONETDatabaseClient=SqlServerCe", "Imports System.Data.SqlServerCe", "")>
    <InlineData("PridaDor061", "Namespace=Acme.Orders", "Public Sub New(ByVal message As String, ByVal inner As System.Exception)", "")>
    <InlineData("PridaDor065", "NameSpace=Acme.Orders", "", "txtInheritFrom.Text.Length != 0)")>
    <InlineData("PridaDor084", "NameSpace=Acme.Orders", "CatResourceTypeEntity objCATR = CatResourceTypeData.Load(DbConnectionName, KeyResourceTypeID);", "")>
    <InlineData("PridaDor099", "FrameworkConfiguration=False;ConfigBlockRegistryNode=Software\Acme;ConfigBlockRegistryRoot=HKEY_CURRENT_USER", "", "ConfigurationManager.Initialize();")>
    <InlineData("PridaDor115", "Namespace=Acme.Orders", "if (this.GridPageSizeChanged != null) this.GridPageSizeChanged(this, e);", "")>
    <InlineData("PridaDor141", "NameSpace=Acme.Orders", "MinuteValue = Math.Min(MRound(value,mTimeInterval), 59 - 59 % mTimeInterval);", "")>
    <InlineData("PridaDor162", "PageLanguage=VB;PageSuffix=vb", "", "(bool)")>
    <InlineData("PridaDor187", "NameSpace=Acme.Orders", "MinuteValue = Math.Min(MRound(value, mTimeInterval), 59 - 59 Mod mTimeInterval)", "")>
    <InlineData("PridaDor195", "Namespace=Acme.Orders", "NodeIndex.Value = Request(""NI"")", "")>
    <InlineData("PridaDor201", "SystemDescription=Order entry", "<assembly: AssemblyTitle(""Order entry"")>", "")>
    <InlineData("PridaDor220", "ADONETDatabaseClient=SqlClient", "Dim lngSecurityTimeout As Long = Session.Timeout", "Context.User.Identity.Name")>
    Public Sub Template_WritesCodeThatCompilesAndRuns(templateAssembly As String, parameters As String, expectedLine As String, brokenText As String)
        For Each parameter As String In parameters.Split(";"c)
            ParamCache.GlobalWizardParams.AddCustomParam(parameter.Split("="c)(0), parameter.Split("="c)(1))
        Next
        Dim generator As SchemaGenerator = NewGenerator()
        Dim outputPath As String = Path.Combine(OutputDir, templateAssembly & ".txt")

        Run(generator, templateAssembly, outputPath)

        Dim lines As String() = File.ReadAllLines(outputPath)
        If expectedLine <> "" Then Assert.Contains(expectedLine, Array.ConvertAll(lines, Function(line) line.Trim()))
        If brokenText <> "" Then Assert.DoesNotContain(lines, Function(line) line.Contains(brokenText))
    End Sub

    ''' <summary>
    ''' Two connections saved as the connection editor saves them: the first under the name
    ''' dataConfiguration reads, the other under its own key, so the configuration loads.
    ''' </summary>
    <Fact>
    Public Sub ConfigTemplate_NamesEachConnectionEntryByItsKey()
        Dim items As New DataSet()
        items.ReadXmlSchema(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../PelnoBex.BaseServices/ConnectionItem/ConnectionItem.xsd"))
        ConnectionItemHelper.SaveToDataSet("", "ADO", "SQL Server", True, True, False, True, False, True, False, True, items,
            "", "", "", "Data Source=srv;Initial Catalog=Shop", "", "", "", "", "", "", "1", "")
        ConnectionItemHelper.SaveToDataSet("", "ADO", "SQL Server", True, False, False, True, False, True, False, True, items,
            "", "", "Sales", "Data Source=srv;Initial Catalog=Sales", "", "", "", "", "", "", "1", "")
        Dim generator As SchemaGenerator = NewGenerator()
        ParamCache.GlobalWizardParams.AddCustomParam(Constants.METADATA_CONNECTION_ITEMS, CObj(Nothing))
        Dim outputPath As String = Path.Combine(OutputDir, "web.config")

        Run(generator, "PridaDor206", outputPath)

        Dim entries As String() = Array.FindAll(File.ReadAllLines(outputPath), Function(line) line.Contains("<add name=""") AndAlso line.Contains("connectionString="))
        ' The saved connections come first, before the fixed client and security entries.
        Assert.Equal(New String() {"ConnectionString", "SalesConnectionString"}, Array.ConvertAll(entries, Function(line) line.Split(""""c)(1)).Take(2))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(OutputDir) Then Directory.Delete(OutputDir, True)
    End Sub

End Class
