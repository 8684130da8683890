/*
 * Builds a collection of ADOColumn objects describing the columns of one table reached through an
 * OleDbConnection. Each constructor stores the connection row and calls LoadColumns, which either
 * walks the provider's Columns schema rowset for every column or walks the Primary_Keys rowset and
 * loads each key column one at a time. For each column, provider metadata (flags, type code,
 * nullability, lengths) is merged with a ColumnSchemaInfo that GetColumnSchemaInfo builds from a
 * reader's KeyInfo schema table. The type code is turned into a name by GetDataTypeName, that name
 * is adjusted by FixColumnType, and the column is appended through the base class Add. Failures
 * are logged through ExceptionLogger rather than thrown, so a caller can receive a partly filled
 * collection.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;
using PelnoBex.BaseServices.ExceptionHandler;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
    public class ADOColumns : BravoVo
    {
        private const int ColumnFlagWrite = 4;
        private const int ColumnFlagWriteUnknown = 8;
        /// <summary>
        /// Bit tested against the provider's column flags value to decide fixed length; for example
        /// flags 20 gives 20 &amp; 16 = 16, so the column is fixed, while flags 4 gives 0.
        /// </summary>
        private const int ColumnFlagIsFixedLength = 16;

        /// <summary>
        /// Handed to every ADOColumn this collection creates, so all loaded columns share the same
        /// connection row.
        /// </summary>
        private DataRow connectionItem;

        /// <summary>
        /// Loads every column of the table, with loadChildren true and primary-key mode off.
        /// </summary>
        public ADOColumns(DataRow ConnectionItem, OleDbConnection conn, string Schema, string Table)
        {
            connectionItem = ConnectionItem;
            try
            {
                LoadColumns(conn, Schema, Table, true, false);
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// Same as the first constructor, but the caller chooses loadChildren; primary-key mode
        /// stays off, so all columns are loaded.
        /// </summary>
        public ADOColumns(DataRow ConnectionItem, OleDbConnection conn, string Schema, string Table, bool Load_Children)
        {
            connectionItem = ConnectionItem;
            try
            {
                LoadColumns(conn, Schema, Table, Load_Children, false);
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// With PrimaryKey true only the table's primary key columns are loaded, numbered in key
        /// order rather than table order.
        /// </summary>
        public ADOColumns(DataRow ConnectionItem, OleDbConnection conn, string Schema, string Table, bool Load_Children, bool PrimaryKey)
        {
            connectionItem = ConnectionItem;
            try
            {
                LoadColumns(conn, Schema, Table, Load_Children, PrimaryKey);
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }

        }

        /// <summary>
        /// Chooses between the two loading paths; any exception is logged here as well, so
        /// construction never fails with an exception.
        /// </summary>
        private void LoadColumns(OleDbConnection connection, string schema, string table, bool loadChildren, bool primaryKey)
        {
            try
            {
                if (primaryKey == true)
                {
                    LoadPrimaryKeyColumns(connection, schema, table, loadChildren);
                }
                else
                {
                    LoadAllColumns(connection, schema, table, loadChildren);
                }
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// Reads the provider's Columns rowset for the table and builds one ADOColumn per row,
        /// enriching each with the matching reader schema entry when one exists.
        /// </summary>
        private void LoadAllColumns(OleDbConnection connection, string schema, string table, bool loadChildren)
        {
            try
            {
                DataTable columnsTable = null;
                // An empty column name means no filter, so every reader column is returned; a null
                // result after a failure is handled by the null check inside the loop.
                ArrayList schemaInfos = GetColumnSchemaInfo(connection, schema, table, "");
                int ordinal = 0;
                ColumnSchemaInfo schemaInfo = null;

                ADOColumn column;
                string columnName;
                bool isPrimaryKey, isFixed;
                int flags, dataTypeCode;
                string dataType;
                bool allowDBNull;
                int characterMaximumLength, numericScale, numericPrecision;

                // Restriction arrays are ordered catalog, schema, table, column; a null entry
                // leaves that part unrestricted, so an empty schema matches the table name in any
                // schema.
                if (schema != "")
                {
                    columnsTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, new object[]{
						null,
						schema,
						table,
						null
					});
                }
                else
                {
                    columnsTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, new object[]{
						null,
						null,
						table,
						null
					});
                }

                //Get Primary Keys
                if (schema != "")
                {
                    connection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, new object[]{
						null,
						schema,
						table
					});
                }
                else
                {
                    connection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, new object[]{
						null,
						null,
						table
					});
                }

                foreach (DataRow row in columnsTable.Rows)
                {
                    // Incremented before use, so the first row gets ordinal 1 and ordinals follow
                    // the row order of the Columns rowset.
                    ordinal++;
                    schemaInfo = null;

                    if (schemaInfos != null)
                    {
                        try
                        {
                            // Pairs each provider column with the reader's schema row of the same
                            // name. If none matches, the column falls back to the defaults below.
                            foreach (ColumnSchemaInfo candidate in schemaInfos)
                            {
                                // The comparison is case-sensitive, and the first candidate with
                                // an equal name wins.
                                if (candidate.ColumnName == row[StringTable.bob()].ToString())
                                {
                                    schemaInfo = candidate;
                                    break;
                                }
                            }
                        }
                        catch
                        {

                        }
                    }

                    column = new ADOColumn(connectionItem);

                    columnName = row[StringTable.bob()].ToString();
                    ToInt32(row[StringTable.bnu()]);

                    // Columns loaded through this path are always marked non-key; only
                    // LoadPrimaryKeyColumn sets this flag to true.
                    isPrimaryKey = false;

                    isFixed = false;
                    flags = ToInt32(row[StringTable.bnv()]);
                    if ((flags & ColumnFlagIsFixedLength) == ColumnFlagIsFixedLength)
                    {
                        isFixed = true;
                    }
                    else
                    {
                        isFixed = false;
                    }
                    dataTypeCode = ToInt32(row[StringTable.bnw()]);
                    dataType = GetDataTypeName(dataTypeCode, isFixed);

                    allowDBNull = false;
                    // The cast needs a boolean in this cell; a DBNull would throw, and the outer
                    // catch would then end the whole loop, so later columns would not be added.
                    if ((bool)row[StringTable.bnx()])
                    {
                        allowDBNull = true;
                    }
                    else
                    {
                        allowDBNull = false;
                    }
                    // ToInt32 turns a DBNull into 0, so non-character columns end up with a
                    // maximum length of 0.
                    characterMaximumLength = ToInt32(row[StringTable.bny()]);
                    numericScale = ToInt32(row[StringTable.bnz()]);
                    numericPrecision = ToInt32(row[StringTable.boa()]);

                    column.Schema = schema;
                    column.TableName = table;
                    column.OrdinalPosition = ordinal;
                    column.ColumnName = columnName;
                    column.DataType = dataType;
                    column.IsFixed = isFixed;
                    column.AllowDBNull = allowDBNull;
                    column.CharacterMaximumLength = characterMaximumLength;
                    column.NumericScale = numericScale;
                    column.NumericPrecision = numericPrecision;
                    column.IsPrimaryKeyColumn = isPrimaryKey;

                    if (schemaInfo != null)
                    {
                        column.ColumnSize = schemaInfo.ColumnSize;
                        column.IsLong = schemaInfo.IsLong;
                        column.IsReadOnly = schemaInfo.IsReadOnly;
                        column.IsRowVersion = schemaInfo.IsRowVersion;
                        column.IsUnique = schemaInfo.IsUnique;
                        column.IsKey = schemaInfo.IsKey;
                        column.IsAutoIncrement = schemaInfo.IsAutoIncrement;
                        column.CLRFullDataType = schemaInfo.CLRFullDataType;
                        column.CLRDataType = schemaInfo.CLRDataType;
                    }
                    else
                    {
                        // With no reader entry, the character maximum length stands in as
                        // ColumnSize, so FixColumnType still has a size to test.
                        column.ColumnSize = characterMaximumLength;
                        column.IsLong = false;
                        column.IsReadOnly = false;
                        column.IsRowVersion = false;
                        column.IsUnique = false;
                        column.IsKey = false;
                        column.IsAutoIncrement = false;
                        column.CLRFullDataType = StringTable.boc();
                        column.CLRDataType = StringTable.bod();
                    }


                    // Must run after DataType, ColumnSize, NumericPrecision and IsReadOnly are
                    // set, because it reads all four.
                    FixColumnType(column);

                    Add(column);
                }
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// Walks the Primary_Keys rowset for the table and loads each key column it lists through a
        /// separate LoadPrimaryKeyColumn call.
        /// </summary>
        private void LoadPrimaryKeyColumns(OleDbConnection connection, string schema, string table, bool loadChildren)
        {
            try
            {
                DataTable keysTable = null;
                int ordinal = 0;
                string columnName;

                //Get Primary Key Columns
                if (schema != "")
                {
                    keysTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys,
                        new object[]{
						null,
						schema,
						table
					});
                }
                else
                {
                    keysTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys,
                        new object[]{
						null,
						null,
						table
					});
                }

                ordinal = 0;
                // Ordinal here is the position within the key rowset, so a key on the third table
                // column can still get ordinal 1.
                foreach (DataRow row in keysTable.Rows)
                {
                    ordinal++;
                    columnName = row[StringTable.bob()].ToString();
                    // Each key column triggers its own Columns rowset query and its own reader
                    // query.
                    LoadPrimaryKeyColumn(connection, schema, table, columnName, ordinal, loadChildren);
                }
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// Builds the ADOColumn for one named key column, taking provider metadata from the Columns
        /// rowset filtered to that name and size and flag details from the reader schema.
        /// </summary>
        private void LoadPrimaryKeyColumn(OleDbConnection connection, string schema, string table, string columnName, int ordinal, bool loadChildren)
        {
            try
            {
                DataTable columnsTable = null;

                // Filtered to the one column name, so only reader rows with exactly that name are
                // kept.
                ArrayList schemaInfos = GetColumnSchemaInfo(connection, schema, table, columnName);

                ColumnSchemaInfo schemaInfo;
                ADOColumn column;
                bool isFixed;
                int flags, dataTypeCode;
                string dataType;
                bool allowDBNull;
                int characterMaximumLength, numericScale, numericPrecision;
                bool isPrimaryKey;

                if (schema != "")
                {
                    columnsTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns,
                        new object[]{
						null,
						schema,
						table,
						columnName
					});
                }
                else
                {
                    columnsTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns,
                        new object[]{
						null,
						null,
						table,
						columnName
					});
                }

                foreach (DataRow row in columnsTable.Rows)
                {
                    // The first reader entry is used for every row; if the list is null or empty,
                    // the resulting exception is caught below and nothing is added for this key
                    // column.
                    schemaInfo = (ColumnSchemaInfo)schemaInfos[0];
                    column = new ADOColumn(connectionItem);

                    ToInt32(row[StringTable.bnu()]);

                    isFixed = false;

                    flags = ToInt32(row[StringTable.bnv()]);
                    if ((flags & ColumnFlagIsFixedLength) == ColumnFlagIsFixedLength)
                    {
                        isFixed = true;
                    }
                    else
                    {
                        isFixed = false;
                    }

                    dataTypeCode = ToInt32(row[StringTable.bnw()]);
                    dataType = GetDataTypeName(dataTypeCode, isFixed);

                    allowDBNull = false;
                    if ((bool)row[StringTable.bnx()])
                    {
                        allowDBNull = true;
                    }
                    else
                    {
                        allowDBNull = false;
                    }
                    characterMaximumLength = ToInt32(row[StringTable.bny()]);
                    numericScale = ToInt32(row[StringTable.bnz()]);
                    numericPrecision = ToInt32(row[StringTable.boa()]);

                    // Every column loaded on this path is flagged as a primary key column.
                    isPrimaryKey = true;

                    column.Schema = schema;
                    column.TableName = table;
                    column.OrdinalPosition = ordinal;
                    column.ColumnName = columnName;
                    column.DataType = dataType;
                    column.IsFixed = isFixed;
                    column.AllowDBNull = allowDBNull;

                    column.ColumnSize = schemaInfo.ColumnSize;
                    column.IsLong = schemaInfo.IsLong;
                    column.IsReadOnly = schemaInfo.IsReadOnly;
                    column.IsRowVersion = schemaInfo.IsRowVersion;
                    column.IsUnique = schemaInfo.IsUnique;
                    column.IsKey = schemaInfo.IsKey;
                    column.IsAutoIncrement = schemaInfo.IsAutoIncrement;

                    column.CharacterMaximumLength = characterMaximumLength;
                    column.NumericScale = numericScale;
                    column.NumericPrecision = numericPrecision;
                    column.IsPrimaryKeyColumn = isPrimaryKey;

                    column.CLRFullDataType = schemaInfo.CLRFullDataType;
                    column.CLRDataType = schemaInfo.CLRDataType;

                    FixColumnType(column);

                    Add(column);
                }
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        /// <summary>
        /// Examples: "42" gives 42; a DBNull prints as "" and fails to parse, giving 0; "12.5" also
        /// fails and gives 0; a null value throws on ToString and is caught, giving 0.
        /// </summary>
        private int ToInt32(Object value)
        {
            //given an object, this will convert it to a Int32 if it can.  Otherwise returns
            //0
            try
            {
                return int.Parse(value.ToString());
            }
            catch
            {
                return 0;
            }
        }

        // Return a list of columns and their associated metadata
        private ArrayList GetColumnSchemaInfo(OleDbConnection connection, string schema, string table, string columnName)
        {
            // Runs a query against the table only to read its result schema, turning each schema
            // row into a ColumnSchemaInfo; it returns null after any failure.
            DataTable schemaTable;
            OleDbCommand command;
            OleDbDataReader reader = null;
            string sql;

            ArrayList infos;
            ColumnSchemaInfo info;
            string fullDataType;

            ArrayList result;

            try
            {
                command = new OleDbCommand();

                sql = "";
                infos = new ArrayList();

                if (schema != "")
                {
                    // The query text joins fixed pieces with the schema and table names; only the
                    // reader's schema table is used, never its data rows.
                    sql = StringTable.bnc() + schema + StringTable.bnd() + table + StringTable.ReadStringAt2438Len2();
                }
                else
                {
                    sql = StringTable.bnc() + table + StringTable.ReadStringAt2438Len2();
                }

                command.Connection = connection;
                command.CommandText = sql;

                // KeyInfo asks the provider to add key and base-table details to the schema table,
                // which the IsKey, IsUnique and Base* fields read.
                reader = command.ExecuteReader(CommandBehavior.KeyInfo);
                schemaTable = reader.GetSchemaTable();

                foreach (DataRow row in schemaTable.Rows)
                {
                    info = new ColumnSchemaInfo();

                    info.ColumnName = row[StringTable.bne()].ToString();
                    info.ColumnSize = ToInt32(row[StringTable.bnf()]);
                    info.NumericPrecision = ToInt32(row[StringTable.bng()]);
                    info.NumericScale = ToInt32(row[StringTable.bnh()]);
                    info.CharacterMaximumLength = ToInt32(row[StringTable.bni()]);

                    fullDataType = row[StringTable.bni()].ToString();
                    info.CLRFullDataType = fullDataType;
                    info.CLRDataType = fullDataType.Replace(StringTable.bnj(), "");

                    info.IsLong = (bool)row[StringTable.bnk()];
                    info.IsFixed = (bool)row[StringTable.bnl()];
                    info.IsReadOnly = (bool)row[StringTable.bnm()];
                    info.IsRowVersion = (bool)row[StringTable.bnn()];
                    info.IsUnique = (bool)row[StringTable.bno()];
                    info.IsKey = (bool)row[StringTable.bnp()];
                    info.IsAutoIncrement = (bool)row[StringTable.bnq()];
                    info.BaseTableName = row[StringTable.bnr()].ToString();
                    info.BaseColumnName = row[StringTable.bns()].ToString();
                    info.BaseSchemaName = row[StringTable.bnt()].ToString();
                    // An empty columnName keeps every row; otherwise only a row whose name matches
                    // exactly, case included, is kept.
                    if (columnName != "")
                    {
                        if (columnName == info.ColumnName)
                        {
                            infos.Add(info);
                        }
                    }
                    else
                    {
                        infos.Add(info);
                    }
                }

                // The reader is closed here on success, and in the catch below after an exception.
                reader.Close();

                result = infos;
            }
            catch (Exception exc)
            {
                // Returning null makes LoadAllColumns fall back to its defaults, while
                // LoadPrimaryKeyColumn fails on its first index and logs instead.
                if (reader != null) reader.Close();
                ExceptionLogger.PublishCATException(exc);
                result = null;
            }

            return result;
        }


        //DataType fixing section

        private enum ADOColumnType
        {
            /// <summary>
            /// Maps the provider's numeric type codes to the names that GetDataTypeName returns; a
            /// code outside this list has no name here.
            /// </summary>
            smallint = 2,
            @int = 3,
            real = 4,
            @float = 5,
            money = 6,
            timestamp = 7,
            bit = 11,
            sql_variant = 12,
            tinyint = 17,
            bigint = 20,
            uniqueidentifier = 72,
            binary = 128,
            @char = 129,
            nchar = 130,
            numeric = 131,
            datetime = 135,
            varnumeric = 139,
            xml = 141,
            varchar = 200,
            text = 201,
            nvarchar = 202,
            ntext = 203,
            varbinary = 204,
            image = 205,
        }
        //ADO ColumnType


        //Take Original Datatype and local fullDataType and 
        //return the locally used DataType
        private static string GetDataTypeName(int dataTypeCode, bool isFixed)
        {
            // Casting an int to an enum never rejects the value, so an unlisted code such as 999
            // gets the name "999" from ToString.
            string typeName = "";
            try
            {
                ADOColumnType columnType = (ADOColumnType)dataTypeCode;
                typeName = columnType.ToString().Replace(StringTable.Text20538L2(), "");
            }
            catch
            {
                typeName = StringTable.bmz();
            }

            // When the fixed-length bit is clear, three of the names are swapped for their
            // variable-length counterparts; a fixed column keeps the name from the enum.
            if (typeName == StringTable.Text4992L12() && !isFixed)
            {
                typeName = StringTable.Text4986L18();
            }
            else if (typeName == StringTable.bna() && !isFixed)
            {
                typeName = StringTable.Text13594L14();
            }
            else if (typeName == StringTable.bnb() && !isFixed)
            {
                typeName = StringTable.Text14212L16();
            }
            return typeName;
        }

        // Fix some types based on attributes
        private static void FixColumnType(ADOColumn column)
        {
            // A ColumnSize of -1 or above 1,000,000,000 marks an unbounded column and swaps in the
            // large-object name; for example -1 is replaced, while 8000 keeps the name.
            if (column.DataType == StringTable.Text4986L18())
            {
                if (column.ColumnSize > 1000000000 || column.ColumnSize == -1)
                {
                    column.DataType = StringTable.Text35208L10();
                }
            }
            if (column.DataType == StringTable.Text14212L16())
            {
                if (column.ColumnSize > 1000000000 || column.ColumnSize == -1)
                {
                    column.DataType = StringTable.Text35698L10();
                }
            }
            if (column.DataType == StringTable.Text13594L14())
            {
                if (column.ColumnSize > 1000000000 || column.ColumnSize == -1)
                {
                    column.DataType = StringTable.Text9008L8();
                }
            }
            // Low-precision values get another name; for example precision 10 is under 13 and is
            // replaced, while 18 is kept.
            if (column.DataType == StringTable.ReadStringAt23700Len10() && column.NumericPrecision < 13)
            {
                column.DataType = StringTable.Text23690L20();
            }
            // Needs all three conditions together: this name, a size of exactly 8 and a read-only
            // column.
            if (column.DataType == StringTable.Text4992L12() && column.ColumnSize == 8 && column.IsReadOnly)
            {
                column.DataType = StringTable.Text34882L18();
            }

        }


        /// <summary>
        /// Adds a column supplied by the caller rather than read from the provider, storing the
        /// object returned by Clone instead of the argument itself.
        /// </summary>
        public void LoadManualPKColumn(ADOColumn adoColumn)
        {
            try
            {
                ADOColumn column = (ADOColumn)adoColumn.Clone();
                Add(column);
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }

        #region public properties

        /// <summary>
        /// Looks up a column by four names with case-sensitive comparisons; the loop never breaks,
        /// so the last match wins, and no match throws IndexOutOfRangeException.
        /// </summary>
        public ADOColumn this[string ConnectionName, string Schema, string TableName, string ColumnName]
        {
            get
            {
                ADOColumn found = null;
                for (int i = 0; i < Count; i++)
                {
                    ADOColumn column = (ADOColumn)base[i];
                    if (column.ConnectionName == ConnectionName && column.Schema == Schema && column.TableName == TableName && column.ColumnName == ColumnName)
                        found = column;
                }
                if (found == null)
                    throw new IndexOutOfRangeException();
                return found;
            }
        }

        /// <summary>
        /// Casts the base collection's entry at this position; positions follow the order in which
        /// columns were added.
        /// </summary>
        public ADOColumn this[int Index]
        {
            get
            {
                return (ADOColumn)base[Index];
            }

        }
        #endregion

    }
}

namespace SchemaDialogs
{
    //Properties for the columns from the DataSchema
    class ColumnSchemaInfo
    {
        /// <summary>
        /// Holds one row of the reader's schema table; the string fields start as "" so name
        /// comparisons never meet a null.
        /// </summary>
        public string ColumnName = "";
        public int ColumnSize;
        public int NumericPrecision;
        public int NumericScale;
        public int CharacterMaximumLength;
        public string CLRDataType;
        public string CLRFullDataType;
        public bool IsLong;
        public bool IsFixed;
        public bool IsReadOnly;
        public bool IsRowVersion;
        public bool IsUnique;
        public bool IsKey;
        public bool IsAutoIncrement;
        public string BaseTableName = "";
        public string BaseColumnName = "";
        public string BaseSchemaName = "";
    }
}
