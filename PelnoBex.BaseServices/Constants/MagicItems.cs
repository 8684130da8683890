/*
 * Exposes SQL Server type names and column clauses as static methods rather than constants. Their
 * values are not copied into calling assemblies, so an edited value takes effect without
 * rebuilding the callers, but they cannot be used where a constant is required, such as a case
 * label. Callers build column definitions by joining the returned pieces.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// SQL Server column types and clauses of the sub-system packs (SubSystemPackTable, SubSystemPack).
	/// </summary>
	public class MagicItems
	{
		private MagicItems()
		{
		}

		/// <summary>
		/// A column name, ColumnTokenSeparator, a type, AutoIncrementClause and NotNullClause give
		/// Id bigint IDENTITY(1,1) NOT NULL; both clauses bring their own leading space.
		/// </summary>
		public static string AutoIncrementClause() { return " IDENTITY(1,1)"; }
		public static string BooleanTestType() { return "BOOLEAN"; }
		/// <summary>
		/// A .NET custom numeric format that gives whole numbers with no group separators, so 4000
		/// formats as 4000 and 12.6 rounds to 13.
		/// </summary>
		public static string ColumnSizeFormat() { return "0"; }
		public static string ColumnTokenSeparator() { return " "; }
		public static string ConditionParameterType() { return "CONDITION"; }
		/// <summary>
		/// DataType1 to DataType26 number the types in alphabetical order, but the methods are
		/// declared in text order of their names, so DataType10 follows DataType1.
		/// </summary>
		public static string DataType1() { return "bigint"; }
		public static string DataType10() { return "money"; }
		public static string DataType11() { return "nchar"; }
		public static string DataType12() { return "ntext"; }
		public static string DataType13() { return "numeric"; }
		public static string DataType14() { return "nvarchar"; }
		public static string DataType15() { return "real"; }
		public static string DataType16() { return "smalldatetime"; }
		public static string DataType17() { return "smallint"; }
		public static string DataType18() { return "smallmoney"; }
		public static string DataType19() { return "sql_variant"; }
		public static string DataType2() { return "binary"; }
		public static string DataType20() { return "text"; }
		public static string DataType21() { return "timestamp"; }
		public static string DataType22() { return "tinyint"; }
		public static string DataType23() { return "uniqueidentifier"; }
		public static string DataType24() { return "varbinary"; }
		public static string DataType25() { return "varchar"; }
		public static string DataType26() { return "xml"; }
		public static string DataType3() { return "bit"; }
		public static string DataType4() { return "char"; }
		public static string DataType5() { return "datetime"; }
		public static string DataType6() { return "decimal"; }
		public static string DataType7() { return "float"; }
		public static string DataType8() { return "image"; }
		public static string DataType9() { return "int"; }
		/// <summary>
		/// Same text as ConditionParameterType.
		/// </summary>
		public static string DefaultConditionParameterType() { return "CONDITION"; }
		public static string GenerateOnMatchValue() { return "TRUE"; }
		public static string NamespaceConnectionParam() { return "NamespaceConnection"; }
		public static string NotNullClause() { return " NOT NULL"; }
		public static string NullClause() { return " NULL"; }
		public static string PrecisionScaleSeparator() { return ", "; }
		/// <summary>
		/// PrecisionTypePrefix1, 18, PrecisionScaleSeparator, 2 and TypeDefinitionEnd give
		/// decimal(18, 2).
		/// </summary>
		public static string PrecisionTypePrefix1() { return "decimal("; }
		public static string PrecisionTypePrefix2() { return "numeric("; }
		/// <summary>
		/// A sized prefix, a length and TypeDefinitionEnd give, for example, nvarchar(50).
		/// </summary>
		public static string SizedTypePrefix1() { return "binary("; }
		public static string SizedTypePrefix2() { return "char("; }
		public static string SizedTypePrefix3() { return "nchar("; }
		public static string SizedTypePrefix4() { return "nvarchar("; }
		public static string SizedTypePrefix5() { return "varbinary("; }
		public static string SizedTypePrefix6() { return "varchar("; }
		public static string StringTestType() { return "STRING"; }
		public static string TypeDefinitionEnd() { return ")"; }
		/// <summary>
		/// Same text as MagicConstants.DATABASETYPE_SQLSERVER and
		/// CommonConstants.strConst_SQLSERVER.
		/// </summary>
		public static string TypedColumnDatabaseType() { return "SQLSERVER"; }
	}
}
