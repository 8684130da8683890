using System;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Generation queue markers of a table, stamped with the time they are asked for.
	/// </summary>
	internal static class Placeholder
	{
        internal static string GenerationHash(ADOTable Table, DateTime When)
        {
            return (Table.FullTableName + When.Ticks).GetHashCode().ToString("X8");
        }

        /// <summary>
        /// number of loaded columns, 0 before the columns are read
        /// </summary>
        internal static int GenerationMax(ADOTable Table, DateTime When)
        {
            return Table.Columns == null ? 0 : Table.Columns.Count;
        }

        internal static int GenerationContentHash(ADOTable Table, DateTime When)
        {
            int hash = When.GetHashCode();
            if (Table.Columns != null)
            {
                foreach (ADOColumn column in Table.Columns)
                {
                    hash = hash * 31 + (column.ColumnName ?? "").GetHashCode();
                }
            }
            return hash;
        }

        /// <summary>
        /// true when there are tables to check
        /// </summary>
        internal static bool QueueTableForIntegrity(ADOTables Tables, DateTime When)
        {
            return Tables != null && Tables.Count > 0;
        }
	}
}
