/*
 * Builds an in-memory table and column model the way the schema reader would, then checks what
 * code generation reads from it. TablesRowset makes rows in the OLE DB Tables rowset layout,
 * Column fills an ADOColumn field by field, and EmptyColumns makes a column list without running
 * its connection-taking constructor. LoadModel combines these into two schema-less tables, Orders
 * with four columns and an auto-increment key and OrderLines with none. It installs them in
 * SchemaCache, so later SchemaGenerator instances and the dialog tests see the same tables.
 * Further tests cover relationship column loading, reading the artifacts file from an install
 * folder, and a column name property that throws.
 */
using System;
using System.Data;
using PelnoBex.SchemaHandler.SchemaHandlerADO;
using Xunit;

namespace PelnoBex.Tests
{
    /// <summary>
    /// The table/column model built the way SchemaReader builds it, from rows shaped like OLE DB's
    /// schema rowsets, reaching SchemaGenerator.Table. No OleDbConnection is opened: Mono's throws.
    /// </summary>
    public class SchemaModelTests
    {
        /// <summary>
        /// Each entry holds schema, name and type, in that order; the catalog column is always
        /// null.
        /// </summary>
        internal static DataTable TablesRowset(params string[][] tables)
        {
            DataTable rowset = new DataTable("Tables");
            foreach (string name in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" })
                rowset.Columns.Add(name);
            foreach (string[] t in tables)
                rowset.Rows.Add(null, t[0], t[1], t[2]);
            return rowset;
        }

        /// <summary>A column filled as ADOColumns.LoadAllColumns fills it from the Columns rowset and the KeyInfo schema.</summary>
        internal static ADOColumn Column(ADOTable table, int ordinal, string name, string dataType, string clrType, bool allowNull, int size, int precision, int scale)
        {
            // The null row leaves every field to the assignments below; schema and table name are
            // copied from the table so the column belongs to it.
            ADOColumn column = new ADOColumn((DataRow)null);
            column.Schema = table.Schema;
            column.TableName = table.TableName;
            column.OrdinalPosition = ordinal;
            column.ColumnName = name;
            column.DataType = dataType;
            column.AllowDBNull = allowNull;
            column.ColumnSize = size;
            column.NumericPrecision = precision;
            column.NumericScale = scale;
            // The full name adds the System namespace, so Int32 becomes System.Int32.
            column.CLRFullDataType = "System." + clrType;
            column.CLRDataType = clrType;
            return column;
        }

        /// <summary>
        /// ADOColumns is only built from an OleDbConnection (Mono's OleDb throws, and even an
        /// OleDbCommand's finalizer ends the process), so the test takes an empty list made
        /// without that constructor and fills it as LoadAllColumns does.
        /// </summary>
        internal static ADOColumns EmptyColumns()
        {
            // GetUninitializedObject allocates without running any constructor. Invoking BravoVo's
            // parameterless constructor on that object then initialises only the fields BravoVo
            // declares, which requires ADOColumns to be BravoVo or derive from it. Constructor
            // code and field initialisers declared in ADOColumns itself do not run.
            object columns = System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(ADOColumns));
            typeof(BravoVo).GetConstructor(Type.EmptyTypes).Invoke(columns, null);
            return (ADOColumns)columns;
        }

        /// <summary>
        /// Tables without a schema (as an Access database gives them): a schema-qualified name is
        /// joined with a separator from the hidden pool.
        /// </summary>
        internal static ADOTables LoadModel()
        {
            // A fresh reader on each call, so a test never sees tables or analysis left by
            // another; the tables are attached to it at the end.
            SchemaCache.ADOSchemaReader = new SchemaReader();
            ADOTables tables = new ADOTables((DataRow)null);
            // Both rows have an empty schema and type TABLE; Orders is index 0 and OrderLines is
            // index 1.
            tables.LoadTables(TablesRowset(new[] { "", "Orders", "TABLE" }, new[] { "", "OrderLines", "TABLE" }), null, false, false, null, null);
            ADOTable orders = tables[0];
            // Both lists are set before Add and LoadManualPKColumn use them.
            orders.Columns = EmptyColumns();
            orders.PKColumns = EmptyColumns();
            // Arguments are ordinal, name, database type, CLR type, nullability, size, precision
            // and scale.
            ADOColumn id = Column(orders, 1, "OrderId", "int", "Int32", false, 4, 10, 0);
            id.IsAutoIncrement = true;
            id.IsPrimaryKeyColumn = true;
            orders.Columns.Add(id);
            // The key column goes into both lists, so PKColumns[0] is OrderId in the generator
            // test.
            orders.PKColumns.LoadManualPKColumn(id);
            orders.Columns.Add(Column(orders, 2, "CustomerName", "nvarchar", "String", true, 50, 0, 0));
            orders.Columns.Add(Column(orders, 3, "Amount", "decimal", "Decimal", true, 17, 18, 2));
            orders.Columns.Add(Column(orders, 4, "Shipped", "bit", "Boolean", false, 2, 0, 0));
            // OrderLines gets empty lists and so no key, which the analysis test expects to
            // produce an error message.
            tables[1].Columns = EmptyColumns();
            tables[1].PKColumns = EmptyColumns();
            SchemaCache.ADOSchemaReader.Tables = tables;
            return tables;
        }

        [Fact]
        public void TablesRowsetBuildsTablesThatReachTheGenerator()
        {
            ADOTables tables = LoadModel();
            SchemaGenerator generator = new SchemaGenerator();
            Assert.Same(tables, generator.Tables);
            // Looked up by two empty leading parts and the table name, the same parts the rows
            // were loaded with.
            generator.Table = generator.Tables["", "", "Orders"];

            Assert.Equal("TABLE", generator.Table.TableType);
            Assert.Equal("OrderId", generator.Table.PKColumns[0].ColumnName);
            Assert.True(generator.Table.HasIdentityColumn);

            ADOColumn name = generator.Table.Columns[1];
            // Size 50 gives nvarchar(50); the nullable string keeps the plain type because string
            // is a reference type.
            Assert.Equal("nvarchar(50)", name.SQLFullDataType);
            Assert.Equal("string", name.CLRNullableVariableType);
            Assert.True(name.IsUnicode);
            Assert.Equal("SqlDbType.NVarChar", name.ParameterDataType("Sql"));
            Assert.Equal("text", name.DefaultControlType);

            ADOColumn amount = generator.Table.Columns[2];
            // Precision 18 and scale 2 give decimal(18,2); the nullable value type gets a question
            // mark.
            Assert.Equal("decimal(18,2)", amount.SQLFullDataType);
            Assert.Equal("decimal?", amount.CLRNullableVariableType);
            Assert.Equal("DbType.Decimal", amount.ParameterDataType("DbType"));
            Assert.True(amount.IsNumeric && amount.IsDecimal);

            ADOColumn id = generator.Table.Columns[0];
            // OrderId does not allow null, so its type has no mark; the forced form adds one
            // anyway.
            Assert.Equal("int", id.CLRNullableVariableType);
            Assert.Equal("int?", id.CLRForcedNullableVariableType);
            // The auto-increment key maps to label, the bit column to checkbox and the nvarchar
            // column to text.
            Assert.Equal("label", id.DefaultControlType);
            Assert.Equal("checkbox", generator.Table.Columns[3].DefaultControlType);
        }

        [Fact]
        public void AnalyzedTableWithoutKeyShowsInSchemaErrorMessage()
        {
            LoadModel();
            // Analysis runs before the message is read: OrderLines at index 1 has no key and gets
            // a message, while Orders gets an empty one.
            SchemaCache.ADOSchemaReader.AnalyzeMetaData();
            SchemaGenerator generator = new SchemaGenerator();
            generator.Table = generator.Tables[1];
            Assert.NotEqual("", generator.SchemaErrorMessage);
            generator.Table = generator.Tables[0];
            Assert.Equal("", generator.SchemaErrorMessage);
        }

        [Fact]
        public void ForeignKeysRowsetGivesTheRelationshipColumns()
        {
            DataTable rowset = new DataTable("Foreign_Keys");
            foreach (string name in new[] { "PK_TABLE_SCHEMA", "PK_TABLE_NAME", "PK_COLUMN_NAME", "FK_TABLE_SCHEMA", "FK_TABLE_NAME", "FK_COLUMN_NAME", "FK_NAME" })
                rowset.Columns.Add(name);
            // Two rows share the foreign-key table; the assertion expects the relationship's
            // fields to select only the first.
            rowset.Rows.Add("dbo", "Orders", "OrderId", "dbo", "OrderLines", "OrderId", "FK_Lines_Orders");
            rowset.Rows.Add("dbo", "Customers", "CustomerId", "dbo", "OrderLines", "CustomerId", "FK_Lines_Customers");
            ADORelationship relationship = new ADORelationship((DataRow)null);
            relationship.FKName = "FK_Lines_Orders";
            relationship.PKSchema = "dbo"; relationship.PKTableName = "Orders";
            relationship.FKSchema = "dbo"; relationship.FKTableName = "OrderLines";
            relationship.LoadColumns(rowset);
            Assert.Equal(1, relationship.RelationshipColumns.Count);
            Assert.Equal("OrderId", relationship.RelationshipColumns[0].FKColumnName);
            Assert.Equal("", relationship.RelationshipTableSequenceFormatted);
        }

        [Fact]
        public void ArtifactsCacheReadsTheArtifactsDataFile()
        {
            // The other data sets are given as loaded: their XML/XSD loads read the hidden pool.
            string installDir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            // A unique temporary folder per run holds only the artifacts file, under the folder
            // name Common gives.
            System.IO.Directory.CreateDirectory(System.IO.Path.Combine(installDir, Common.ArtifactsFolderName));
            System.IO.File.WriteAllText(System.IO.Path.Combine(installDir, Common.ArtifactsFolderName, "Artifacts.xml"),
                "<Artifacts><Artifact><Name>usp_OrdersSelect</Name></Artifact></Artifacts>");
            try
            {
                // Each chained assignment shares one DataSet across its group; dsArtifacts alone
                // is left null, and the assertion reads it after the load.
                SchemaCache.dsAttributes = SchemaCache.dsColumnAttributes = SchemaCache.dsAttributeScreens = new DataSet();
                SchemaCache.dsAttributeTabs = SchemaCache.dsAttributeTabItems = SchemaCache.dsEntities = new DataSet();
                SchemaCache.dsEntityAttributes = SchemaCache.dsEntityTypes = SchemaCache.dsEntityValues = new DataSet();
                SchemaCache.dsExcludedTables = SchemaCache.dsMustGenerateTables = SchemaCache.dsTemplateHeaders = new DataSet();
                SchemaCache.dsQueueManagers = SchemaCache.dsSubSystemPacks = new DataSet();
                SchemaCache.dsArtifacts = null;
                // The load takes its base folder from this install directory parameter.
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Common.ParamInstallDir, installDir);
                SchemaCache.InitialiseXmlDataSets(false);
                Assert.Equal("usp_OrdersSelect", SchemaCache.dsArtifacts.Tables["Artifact"].Rows[0]["Name"]);
            }
            finally
            {
                // Runs in finally, so a failed assertion leaves neither the shared datasets nor
                // the temporary folder behind.
                SchemaCache.ClearXmlDataSets();
                System.IO.Directory.Delete(installDir, true);
            }
        }

        [Fact]
        public void PascalCaseNameStopsAtTheHiddenStringPool()
        {
            // PascalCaseName reads its override key from SchemaDialogs.StringTable, whose data is
            // not in the sources: every template job that writes a column name stops here.
            ADOColumn column = Column(LoadModel()[0], 1, "order_id", "int", "Int32", false, 4, 10, 0);
            // The property is read inside the lambda so its throw happens under ThrowsAny; any
            // exception type passes.
            Assert.ThrowsAny<Exception>(() => column.PascalCaseName);
        }
    }
}
