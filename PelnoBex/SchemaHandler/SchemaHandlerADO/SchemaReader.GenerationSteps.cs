using System;
using System.Collections;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
    {
    /// <summary>
    /// The steps the orchestrator runs on the schema before generating: connect, indices,
    /// relationships, stored procedures and the validation list TableErrorForm shows.
    /// </summary>
    public partial class SchemaReader
        {
        private string csDataContextPath = "";
        private ArrayList storedProcedures = new ArrayList();
        private DataSet validation;

        /// <summary>
        /// Reads the table list of every configured connection
        /// </summary>
        internal void ConnectDBSchemaReader()
            {
            LoadSchema(false, false);
            }

        /// <summary>
        /// Path of the shared data context file made by the setup step
        /// </summary>
        internal void SetCSDataContextPath(string Path)
            {
            csDataContextPath = Path;
            }

        private ArrayList ConnectionRows()
            {
            ArrayList rows = new ArrayList();
            DataSet dsDatabase = (DataSet) ParamCache.GlobalWizardParams.FindCustomParamObject(StringTable.ReadStringAt37064Len30());
            foreach (DataRow dr in dsDatabase.Tables[0].Rows)
                {
                rows.Add(dr);
                }
            return rows;
            }

        private DataTable ReadProcedures(DataRow Connection)
            {
            using (OleDbConnection conn = new OleDbConnection(Connection[StringTable.ReadStringAt36442Len34()].ToString()))
                {
                conn.Open();
                return conn.GetOleDbSchemaTable(OleDbSchemaGuid.Procedures, null);
                }
            }

        /// <summary>
        /// Writes the stored procedures of every connection to the debug output
        /// </summary>
        internal void DebugStoredProocs()
            {
            try
                {
                foreach (DataRow dr in ConnectionRows())
                    {
                    foreach (DataRow proc in ReadProcedures(dr).Rows)
                        {
                        Trace.WriteLine(proc["PROCEDURE_SCHEMA"] + "." + proc["PROCEDURE_NAME"]);
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Marks the columns of unique indexes as unique
        /// </summary>
        internal void LoadDBAIndices()
            {
            try
                {
                foreach (ADOTable adotable in Tables)
                    {
                    if (adotable.Columns == null) continue;
                    using (OleDbConnection conn = new OleDbConnection(adotable.ConnectionString1))
                        {
                        conn.Open();
                        ApplyIndexes(adotable, conn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes,
                            new object[] { null, adotable.Schema == "" ? null : adotable.Schema, null, null, adotable.TableName }));
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Applies rows of the Indexes rowset (COLUMN_NAME, UNIQUE) to the table's columns
        /// </summary>
        internal static void ApplyIndexes(ADOTable adotable, DataTable Indexes)
            {
            foreach (DataRow row in Indexes.Rows)
                {
                if (row["UNIQUE"] is bool && (bool) row["UNIQUE"])
                    {
                    foreach (ADOColumn column in adotable.Columns)
                        {
                        if (column.ColumnName == row["COLUMN_NAME"].ToString())
                            {
                            column.IsUnique = true;
                            }
                        }
                    }
                }
            }

        /// <summary>
        /// Gives the loaded relationships their data dictionary names
        /// </summary>
        internal void MigrateTableRelationships()
            {
            InitialiseRelationships();
            }

        /// <summary>
        /// Collects the stored procedures of every connection
        /// </summary>
        internal void AnalyzeStoredProcs()
            {
            storedProcedures.Clear();
            try
                {
                foreach (DataRow dr in ConnectionRows())
                    {
                    foreach (DataRow proc in ReadProcedures(dr).Rows)
                        {
                        storedProcedures.Add(proc["PROCEDURE_NAME"].ToString());
                        }
                    }
                }
            catch (Exception ex)
                {
                ExceptionLogger.PublishCATException(ex);
                }
            }

        /// <summary>
        /// Lists the loaded tables without a primary key in the validation table
        /// </summary>
        internal void AnalyzeMetaData()
            {
            DataTable rows = ValidationResults().Tables[Appendix.VALIDATION_TABLE_NAME];
            rows.Clear();
            foreach (ADOTable adotable in Tables)
                {
                if (adotable.PKColumns != null && adotable.PKColumns.Count == 0)
                    {
                    rows.Rows.Add(adotable.FullTableName, "No primary key", adotable.TableType, "Add a primary key or mark key columns");
                    }
                }
            }

        /// <summary>
        /// The validation results: table, description, item and solution
        /// </summary>
        internal DataSet ValidationResults()
            {
            if (validation == null)
                {
                validation = new DataSet();
                DataTable table = validation.Tables.Add(Appendix.VALIDATION_TABLE_NAME);
                table.Columns.Add(CultureDependantStrings.VALIDATION_COL_KEY1HEAD);
                table.Columns.Add(CultureDependantStrings.VALIDATION_COL_DESCRHEAD);
                table.Columns.Add(CultureDependantStrings.VALIDATION_COL_KEY2HEAD);
                table.Columns.Add(CultureDependantStrings.VALIDATION_COL_SOLHEAD);
                }
            return validation;
            }
        }
    }
