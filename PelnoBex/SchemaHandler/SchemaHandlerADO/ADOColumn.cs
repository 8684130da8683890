/*
 * Holds one table column's schema facts in public fields and derives from them, on each read, the
 * strings that code templates need: delimited and escaped names, SQL declarations with length or
 * precision, C# type names with nullability, ADO.NET parameter type expressions and default UI
 * control names. Most derivations go through the private ClrType, resolved from CLRFullDataType,
 * and the SqlDbType name, parsed from DataType with a fallback through DbType. A DataRow given at
 * construction supplies connection settings such as delimiters, and without one they read as empty
 * strings. Custom parameters are stored and looked up in ParamCache.GlobalWizardParams under the
 * connection, schema, table and column names, and any exception there is logged and replaced by a
 * fallback value.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;

using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.TextManipulation;
using PelnoBex.BaseServices.ExceptionHandler;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	#region ADOColumn class
	/// <summary>
	/// Class contains all the information about one column of a table as read from the
	/// OLE DB schema, plus the names and types the templates derive from it.
	/// </summary>
    public class ADOColumn
    {
        /// <summary>
        /// Connection settings row. It may be null, and then every Connection* property returns an
        /// empty string. Copies made by the copy constructor share this same row object.
        /// </summary>
        private DataRow mConnectionItem;

		/// <summary>
		/// column constructor
		/// </summary>
        public ADOColumn(DataRow ConnectionItem)
        {
            // Only the connection row is set here; all schema fields keep their defaults until the
            // caller fills them in.
            mConnectionItem = ConnectionItem;
        }

		/// <summary>
		/// copies another column, used by the templates' column extenders
		/// </summary>
        public ADOColumn(ADOColumn Column)
        {
            // Field-by-field copy. The connection row is shared by reference, and
            // mSimpleBusinessRules is not copied, so the copy builds its rules anew until
            // LoadSimpleBusinessRules is called on it. A field added to the class must also be
            // added here, or copies will not carry it.
            mConnectionItem = Column.mConnectionItem;
            Schema = Column.Schema;
            TableName = Column.TableName;
            OrdinalPosition = Column.OrdinalPosition;
            ColumnName = Column.ColumnName;
            DataType = Column.DataType;
            IsFixed = Column.IsFixed;
            AllowDBNull = Column.AllowDBNull;
            CharacterMaximumLength = Column.CharacterMaximumLength;
            NumericScale = Column.NumericScale;
            NumericPrecision = Column.NumericPrecision;
            IsPrimaryKeyColumn = Column.IsPrimaryKeyColumn;
            ColumnSize = Column.ColumnSize;
            IsLong = Column.IsLong;
            IsReadOnly = Column.IsReadOnly;
            IsRowVersion = Column.IsRowVersion;
            IsUnique = Column.IsUnique;
            IsKey = Column.IsKey;
            IsAutoIncrement = Column.IsAutoIncrement;
            CLRFullDataType = Column.CLRFullDataType;
            CLRDataType = Column.CLRDataType;
            DefaultValue = Column.DefaultValue;
        }

        /// <summary>
        /// Returns object, so callers cast the result back to ADOColumn.
        /// </summary>
        public object Clone()
        {
            return new ADOColumn(this);
        }

        ///<summary>owner/schema of the column's table</summary>
        public string Schema;
        ///<summary>name of the column's table</summary>
        public string TableName;
        ///<summary>1-based position</summary>
        public int OrdinalPosition;
        ///<summary>name of column</summary>
        public string ColumnName;
        ///<summary>database type name</summary>
        public string DataType;
        /// <summary>
        /// Set by the caller. IsFixed picks WChar over VarWChar, AllowDBNull drives the nullable
        /// type names, IsLong picks multi-line controls, and ColumnSize, NumericPrecision and
        /// NumericScale drive SQLFullDataType and DefaultDisplayLength.
        /// </summary>
        public bool IsFixed;
        public bool AllowDBNull;
        public int CharacterMaximumLength;
        public int NumericScale;
        public int NumericPrecision;
        public bool IsPrimaryKeyColumn;
        public int ColumnSize;
        public bool IsLong;
        public bool IsReadOnly;
        public bool IsRowVersion;
        public bool IsUnique;
        public bool IsKey;
        public bool IsAutoIncrement;
        ///<summary>full CLR type name (System.Int32)</summary>
        public string CLRFullDataType;
        ///<summary>CLR type name without namespace (Int32)</summary>
        public string CLRDataType;
        ///<summary>default value of the column</summary>
        public string DefaultValue = "";

        /// <summary>
        /// Resolves CLRFullDataType without throwing on an unknown name. An unresolved name falls
        /// back to object, which makes IsNumeric false and DbTypeValue DbType.Object, and makes
        /// OleDbType fall to Variant.
        /// </summary>
        private Type ClrType
        {
            get { return Type.GetType(CLRFullDataType ?? "", false) ?? typeof(object); }
        }

        /// <summary>
        /// name of column enclosed in the connection's delimiters
        /// </summary>
        public string SqlEncodedColumnName
        {
            // For example, with delimiters [ and ] the column Name gives [Name].
            get { return ConnectionDelimiterStartChar + ColumnName + ConnectionDelimiterEndChar; }
        }

        public string SqlEncodedColumnNameEscapedCS
        {
            get { return TextManipulator.EscapeForCS(SqlEncodedColumnName); }
        }

        public string SqlEncodedColumnNameEscapedVB
        {
            get { return TextManipulator.EscapeForVB(SqlEncodedColumnName); }
        }

        /// <summary>
        /// name of column enclosed in the same fixed delimiters as ADOTable.EncodeSqlTableName
        /// </summary>
        public string EncodeSqlColumnName
        {
            // Unlike SqlEncodedColumnName, the delimiters here come from fixed StringTable entries
            // and not from the connection row, so they are the same for every connection.
            get { return StringTable.ReadStringAt2406Len2() + ColumnName + StringTable.ReadStringAt2438Len2(); }
        }

        public string ColumnNameEscapedCS
        {
            get { return TextManipulator.EscapeForCS(ColumnName); }
        }

        public string ColumnNameEscapedVB
        {
            get { return TextManipulator.EscapeForVB(ColumnName); }
        }

        /// <summary>
        /// Returns DataType as it stands, with no length or precision; SQLFullDataType gives the
        /// form used in a declaration.
        /// </summary>
        public string SQLColumnType
        {
            get { return DataType; }
        }

        /// <summary>
        /// schema, table and column, each wrapped in the connection's delimiters
        /// </summary>
        public string SQLColumnFullName
        {
            get
            {
                // Builds the table and column part first, joined by a StringTable separator. For
                // example, with [ and ] delimiters, table Orders and column Id give [Orders], then
                // the separator, then [Id].
                string result = ConnectionDelimiterStartChar + TableName + ConnectionDelimiterEndChar + StringTable.ReadStringAt272Len2() + SqlEncodedColumnName;
                // The schema and a second separator are prepended only when Schema is non-empty,
                // giving schema, table, column in that order.
                if (Schema != "")
                {
                    result = ConnectionDelimiterStartChar + Schema + ConnectionDelimiterEndChar + StringTable.ReadStringAt272Len2() + result;
                }
                return result;
            }
        }

        public string SafeColumnName
        {
            get { return TextManipulator.SafeName(ColumnName); }
        }

        public string CamelCaseName
        {
            // Derived from PascalCaseName, so a pascal-case custom parameter also changes this
            // name.
            get { return TextManipulator.CamelCaseName(PascalCaseName); }
        }

        /// <summary>
        /// pascal-cased column name; a custom parameter under the pascal-case key overrides it
        /// </summary>
        public string PascalCaseName
        {
            get { return FindCustomParamWithDefault(StringTable.PascalCaseNameKey(), TextManipulator.PascalCaseName(ColumnName)); }
        }

        /// <summary>
        /// the database type with its length or precision, as written in a declaration
        /// </summary>
        public string SQLFullDataType
        {
            get
            {
                // The length is added only for string columns and for binary columns that are not
                // row versions, and only for sizes from 1 to 999,999,999. For example, DataType
                // nvarchar with ColumnSize 50 gives nvarchar(50), while a size of 1,000,000,000 or
                // more gives the bare type name.
                if (ColumnSize > 0 && ColumnSize < 1000000000 && (ClrType == typeof(string) || (ClrType == typeof(byte[]) && !IsRowVersion)))
                {
                    return DataType + "(" + ColumnSize + ")";
                }
                // Precision and scale are added only for decimal CLR columns whose SqlDbType name
                // is Decimal; decimal with precision 18 and scale 2 gives decimal(18,2). A money
                // column, whose DataType parses to Money, keeps its bare name.
                if (ClrType == typeof(decimal) && NumericPrecision > 0 && SqlDbType == "Decimal")
                {
                    return DataType + "(" + NumericPrecision + "," + NumericScale + ")";
                }
                return DataType;
            }
        }

        public bool IsNumeric
        {
            get
            {
                TypeCode code = Type.GetTypeCode(ClrType);
                // TypeCode numbers the eleven numeric codes in one block from SByte to Decimal.
                // This range therefore takes all signed, unsigned, floating and decimal types and
                // leaves out Boolean, Char, DateTime and String.
                return code >= TypeCode.SByte && code <= TypeCode.Decimal;
            }
        }

        /// <summary>
        /// a national (two-byte) character column
        /// </summary>
        public bool IsUnicode
        {
            get
            {
                // Read once into a local because SqlDbType parses on every access. When DataType
                // does not parse, a string column falls back through DbType.String to NVarChar and
                // so counts as Unicode.
                string sqlDbType = SqlDbType;
                return sqlDbType == "NChar" || sqlDbType == "NVarChar" || sqlDbType == "NText";
            }
        }

        public bool IsDecimal
        {
            get
            {
                TypeCode code = Type.GetTypeCode(ClrType);
                // Floating types count as well as decimal, so a double column is true here.
                return code == TypeCode.Single || code == TypeCode.Double || code == TypeCode.Decimal;
            }
        }

        /// <summary>
        /// a numeric column that keeps decimal places
        /// </summary>
        public bool IsDecimalColumn
        {
            // For example, decimal(18,2) gives true, decimal(18,0) gives false, and an int column
            // gives false whatever its scale.
            get { return IsDecimal && NumericScale > 0; }
        }

        public bool IsIdentityColumn
        {
            get { return IsAutoIncrement; }
        }

        /// <summary>
        /// false for read-only and row-version columns; identity columns are flagged apart
        /// </summary>
        public bool Updatable
        {
            get { return !IsReadOnly && !IsRowVersion; }
        }

        /// <summary>
        /// the C# name of the CLR type (int, string, System.DateTime, byte[])
        /// </summary>
        public string CLRVariableType
        {
            // A new CSharpCodeProvider is created on each read. Columns whose CLR type did not
            // resolve come out as object.
            get { return new Microsoft.CSharp.CSharpCodeProvider().GetTypeOutput(new System.CodeDom.CodeTypeReference(ClrType)); }
        }

        public string CLRNullableVariableType
        {
            // Adds ? only for value types that allow DB nulls: int with AllowDBNull gives int?,
            // without it int. A string column never gets ? because string is a reference type.
            get { return CLRVariableType + (AllowDBNull && ClrType.IsValueType ? "?" : ""); }
        }

        public string CLRForcedNullableVariableType
        {
            // Ignores AllowDBNull, so every value type gets ?: an int column always gives int?.
            get { return CLRVariableType + (ClrType.IsValueType ? "?" : ""); }
        }

        public string CLRNullableVariableDefaultValue
        {
            // Gives null for nullable value types and for reference types, otherwise default(T); a
            // non-null int column gives default(int), a nullable one gives null.
            get { return CLRNullableVariableType.EndsWith("?") || !ClrType.IsValueType ? "null" : "default(" + CLRVariableType + ")"; }
        }

        public string CLRForcedNullableVariableDefaultValue
        {
            // Always null, which matches CLRForcedNullableVariableType, since that type is either
            // T? or a reference type.
            get { return "null"; }
        }

        /// <summary>
        /// the type name of the Convert.ToXxx call for this column
        /// </summary>
        public string CLRConvertType
        {
            // This is the CLR name, not the C# keyword: an int column gives Int32, matching
            // Convert.ToInt32.
            get { return ClrType.Name; }
        }

        private DbType DbTypeValue
        {
            get
            {
                DbType dbType;
                // byte[] is checked first because its type name, Byte[], matches no DbType member.
                if (ClrType == typeof(byte[])) return DbType.Binary;
                // Otherwise the CLR type name is matched case-sensitively against DbType members,
                // so Int32, String, DateTime, Guid and Decimal map directly. Names with no
                // matching member, such as Char, become DbType.Object.
                if (!Enum.TryParse(ClrType.Name, out dbType)) dbType = DbType.Object;
                return dbType;
            }
        }

        /// <summary>
        /// name of the SqlDbType member for this column (Int, VarChar, ...)
        /// </summary>
        public string SqlDbType
        {
            get
            {
                SqlDbType sqlDbType;
                // DataType is parsed case-insensitively, so int gives Int and nvarchar gives
                // NVarChar. Enum.TryParse also accepts digit strings, so a DataType that is just a
                // number is rejected by the ToString comparison and handled like an unknown name.
                if (DataType == null || !Enum.TryParse(DataType, true, out sqlDbType) || ((int)sqlDbType).ToString() == DataType)
                {
                    // In the fallback, setting DbType on a SqlParameter lets ADO.NET choose the
                    // matching SqlDbType; for example, DbType.Int32 gives Int and DbType.String
                    // gives NVarChar.
                    sqlDbType = new SqlParameter { DbType = DbTypeValue }.SqlDbType;
                }
                return sqlDbType.ToString();
            }
        }

        /// <summary>
        /// name of the OleDbType member for this column
        /// </summary>
        public string OleDbType
        {
            get
            {
                // The mapping starts from the CLR-derived DbType, not from DataType. DbType values
                // not listed here, including Object, become Variant.
                switch (DbTypeValue)
                {
                    case DbType.Int16: return System.Data.OleDb.OleDbType.SmallInt.ToString();
                    case DbType.Int32: return System.Data.OleDb.OleDbType.Integer.ToString();
                    case DbType.Int64: return System.Data.OleDb.OleDbType.BigInt.ToString();
                    case DbType.Byte: return System.Data.OleDb.OleDbType.UnsignedTinyInt.ToString();
                    case DbType.Single: return System.Data.OleDb.OleDbType.Single.ToString();
                    case DbType.Double: return System.Data.OleDb.OleDbType.Double.ToString();
                    case DbType.Decimal: return System.Data.OleDb.OleDbType.Decimal.ToString();
                    case DbType.Boolean: return System.Data.OleDb.OleDbType.Boolean.ToString();
                    case DbType.DateTime: return System.Data.OleDb.OleDbType.DBTimeStamp.ToString();
                    case DbType.Guid: return System.Data.OleDb.OleDbType.Guid.ToString();
                    case DbType.Binary: return System.Data.OleDb.OleDbType.VarBinary.ToString();
                    // Fixed-length strings get WChar and all others get VarWChar.
                    case DbType.String: return (IsFixed ? System.Data.OleDb.OleDbType.WChar : System.Data.OleDb.OleDbType.VarWChar).ToString();
                    default: return System.Data.OleDb.OleDbType.Variant.ToString();
                }
            }
        }

        /// <summary>
        /// the parameter type expression for a provider prefix: "DbType" gives DbType.Xxx,
        /// "OleDb" gives OleDbType.Xxx, any other prefix (Sql, SqlCe) gives SqlDbType.Xxx
        /// </summary>
        public string ParameterDataType(string Prefix)
        {
            // Prefix must not be null, because the StartsWith call below would throw. For an Int32
            // column, DbType gives DbType.Int32, OleDb gives OleDbType.Integer and Sql gives
            // SqlDbType.Int.
            if (Prefix == typeof(DbType).Name) return typeof(DbType).Name + "." + DbTypeValue;
            if (Prefix.StartsWith("OleDb")) return typeof(OleDbType).Name + "." + OleDbType;
            return typeof(SqlDbType).Name + "." + SqlDbType;
        }

        public string SQLParameterDataType
        {
            get { return ParameterDataType("Sql"); }
        }

        public string OleDbParameterDataType
        {
            get { return ParameterDataType("OleDb"); }
        }

        /// <summary>
        /// web control for the column: none, label, checkbox, DatePicker, textarea or text
        /// </summary>
        public string DefaultControlType
        {
            get
            {
                // Order matters here. The row-version and binary check comes first, so a binary
                // auto-increment column still gets none. Auto-increment is tested before bool and
                // date, so an identity column always shows as a label.
                if (IsRowVersion || ClrType == typeof(byte[])) return "none";
                if (IsAutoIncrement) return "label";
                if (ClrType == typeof(bool)) return "checkbox";
                if (ClrType == typeof(DateTime)) return "DatePicker";
                if (IsLong) return "textarea";
                return "text";
            }
        }

        /// <summary>
        /// windows forms control for the column: None, CheckBox, DatePicker, MLTextBox or TextBox
        /// </summary>
        public string WinFormControlType
        {
            get
            {
                // Same order as DefaultControlType but without the auto-increment case, so an
                // identity int column gets a TextBox here.
                if (IsRowVersion || ClrType == typeof(byte[])) return "None";
                if (ClrType == typeof(bool)) return "CheckBox";
                if (ClrType == typeof(DateTime)) return "DatePicker";
                if (IsLong) return "MLTextBox";
                return "TextBox";
            }
        }

        /// <summary>
        /// number of characters shown for the column, as text (written into markup as it is)
        /// </summary>
        public string DefaultDisplayLength
        {
            get
            {
                // For example, a string column of size 50 gives 50.
                if (ClrType == typeof(string) && ColumnSize > 0 && ColumnSize < 1000000000) return ColumnSize.ToString();
                // Numbers with a precision take the precision plus 2 when they have decimal
                // places, else plus 1: decimal(10,2) gives 12, and an int with precision 10 gives
                // 11.
                if (IsNumeric && NumericPrecision > 0) return (NumericPrecision + (NumericScale > 0 ? 2 : 1)).ToString();
                // Anything else uses ColumnSize when it is in range, or 10 otherwise; a DateTime
                // column with ColumnSize 8 gives 8, and one with size 0 gives 10.
                return (ColumnSize > 0 && ColumnSize < 1000000000 ? ColumnSize : 10).ToString();
            }
        }

        /// <summary>
        /// the column's simple business rules as saved by frmSimpleBusinessRules
        /// </summary>
        public SimpleBusinessRules SimpleBusinessRules
        {
            // Until LoadSimpleBusinessRules runs, each read builds a new SimpleBusinessRules, so
            // changes made to one returned object are not seen by the next read.
            get { return mSimpleBusinessRules ?? new SimpleBusinessRules(this); }
        }
        private SimpleBusinessRules mSimpleBusinessRules;

        /// <summary>
        /// reads the saved rules once, so later reads use them
        /// </summary>
        public void LoadSimpleBusinessRules()
        {
            // Caches one instance. Calling this again replaces it with a freshly built one.
            mSimpleBusinessRules = new SimpleBusinessRules(this);
        }

        /// <summary>
        /// name of workspace
        /// </summary>
        public string ConnectionName
        {
            // The row's column key comes from StringTable; the same null check is repeated for
            // each connection setting below.
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ReadStringAt5338Len28()].ToString() : ""; }
        }

        public string ConnectionNameDefault
        {
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ReadStringAt27532Len42()].ToString() : ""; }
        }

        public string ConnectionDelimiterStartChar
        {
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ConnectionDelimiterStartCharColumn()].ToString() : ""; }
        }

        public string ConnectionDelimiterEndChar
        {
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ConnectionDelimiterEndCharColumn()].ToString() : ""; }
        }

        public string ConnectionStoredProcedureStartChar
        {
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ConnectionStoredProcedureStartCharColumn()].ToString() : ""; }
        }

        public string ConnectionBooleanTrueValue
        {
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ConnectionBooleanTrueValueColumn()].ToString() : ""; }
        }

        public string ConnectionBooleanFalseValue
        {
            get { return mConnectionItem != null ? mConnectionItem[StringTable.ConnectionBooleanFalseValueColumn()].ToString() : ""; }
        }

		/// <summary>
		/// Store a custom parameter under the connection, schema, table and column names
		/// </summary>
        public void AddCustomParam(string ParamKey, string ParamValue)
        {
            // The key is the connection, schema, table and column names, so columns that share all
            // four names share parameters. A column without a connection row uses an empty
            // connection name.
            try
            {
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, Schema, TableName, ColumnName, ParamKey, ParamValue);
            }
            catch (Exception ex)
            {
                // Failures are logged and swallowed, and the caller gets no sign that the value
                // was not stored.
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// Same as the string overload, but the value is handed to the cache as an object.
        /// </summary>
        public void AddCustomParam(string ParamKey, object ParamValue)
        {
            try
            {
                ParamCache.GlobalWizardParams.AddCustomParam(ConnectionName, Schema, TableName, ColumnName, ParamKey, ParamValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        public bool CustomParamExists(string ParamKey)
        {
            try
            {
                return ParamCache.GlobalWizardParams.CustomParamExists(ConnectionName, Schema, TableName, ColumnName, ParamKey);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                // A failed lookup reads as not found.
                return false;
            }
        }

        public string FindCustomParam(string ParamKey)
        {
            try
            {
                return ParamCache.GlobalWizardParams.FindCustomParam(ConnectionName, Schema, TableName, ColumnName, ParamKey);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                return "";
            }
        }

        public string FindCustomParamWithDefault(string ParamKey, string DefaultValue)
        {
            try
            {
                return ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ConnectionName, Schema, TableName, ColumnName, ParamKey, DefaultValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                // On failure the caller's default comes back, so callers such as PascalCaseName
                // still get a name.
                return DefaultValue;
            }
        }

        public bool FindCustomParamBooleanWithDefault(string ParamKey, bool DefaultValue)
        {
            try
            {
                return ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ConnectionName, Schema, TableName, ColumnName, ParamKey, DefaultValue);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
                // A failed lookup returns the caller's boolean default, as in the string version
                // above.
                return DefaultValue;
            }
        }
    }
	#endregion
}
