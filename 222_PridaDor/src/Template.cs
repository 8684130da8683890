/*
 * Writes a Visual Basic source file for one table into the generator's output: a commented header
 * block, Imports lines, and an empty partial class named after the table with a "Data" suffix. All
 * text comes from generator parameters, the current table's names and today's date. Every line is
 * appended in order through Write and WriteLine, so the order of the calls is the layout of the
 * emitted file.
 */
using System;
using PelnoBex.SchemaHandler.SchemaHandlerADO;
using PelnoBex.BaseServices.Generator;

namespace PridaDor
{
    ///<summary>
    ///This is class that does the processing for the DataLayerCustom file generation.
    ///</summary>
    public class Template
    {
        public void GenerateCode(ref SchemaGenerator Generator)
        {
            string sDatabaseClient = Generator.Parameters("ADONETDatabaseClient");
            if (string.CompareOrdinal(sDatabaseClient, "SqlClient") == 0)
            {
                sDatabaseClient = "Sql";
            }
            if (string.CompareOrdinal(sDatabaseClient, "SqlServerCe") == 0)
            {
                sDatabaseClient = "SqlCe";
            }
            // Padding with 20 spaces and then cutting to 20 characters gives a fixed-width "By"
            // column: "jsmith" becomes "jsmith" plus 14 spaces, and longer names are cut off. A
            // null parameter concatenates as empty, which yields 20 spaces.
            string sUserName = (Generator.Parameters("UserName") + "                    ");
            sUserName = sUserName.Substring(0, 20);
            Generator.WriteLine("' ===============================================================================");
            Generator.Write("' Class Name:   ");
            Generator.Write(Generator.Table.PascalCaseName);
            Generator.WriteLine("Data");
            Generator.WriteLine("'");
            Generator.Write("' Project Name: ");
            Generator.Write(Generator.Parameters("SystemDescription"));
            Generator.WriteLine("");
            Generator.WriteLine("'");
            Generator.WriteLine("' Description:  Custom extension class for the Data Layer class for the");
            Generator.Write("'               ");
            Generator.Write(Generator.Table.TableName);
            Generator.WriteLine(" Table");
            Generator.WriteLine("' ===============================================================================");
            Generator.WriteLine("'");
            Generator.WriteLine("' Date         Build#  By                   Modifications");
            Generator.WriteLine("' ===============================================================================");
            Generator.Write("' ");
            // The "MMM" month abbreviation follows the current culture, so the header text depends
            // on the machine that runs the generator.
            Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"));
            // These ten spaces leave the Build# column empty before the padded user name.
            Generator.Write("          ");
            Generator.Write(sUserName);
            Generator.WriteLine(" Initial release");
            Generator.WriteLine("'");
            Generator.WriteLine("' ===============================================================================");
            Generator.WriteLine("Imports System ");
            Generator.WriteLine("Imports System.Data ");
            Generator.Write("Imports System.Data.");
            // The raw parameter is used here, so a value of "SqlClient" emits "Imports
            // System.Data.SqlClient".
            Generator.Write(Generator.Parameters("ADONETDatabaseClient"));
            Generator.WriteLine(" ");
            Generator.WriteLine("Imports System.Collections ");
            Generator.Write("Imports ");
            Generator.Write(Generator.Parameters("Namespace"));
            Generator.WriteLine(" ");
            Generator.WriteLine("Imports System.Runtime.InteropServices ");
            // The namespace is built as the Namespace parameter, a dot, then DLNamespace. The
            // Namespace parameter alone is also imported above.
            Generator.Write("Namespace ");
            Generator.Write(Generator.Parameters("Namespace"));
            Generator.Write(".");
            Generator.Write(Generator.Parameters("DLNamespace"));
            Generator.WriteLine("");
            Generator.WriteLine("");
            Generator.WriteLine(" <ComVisible(False)> _ ");
            // The class name matches the "Class Name" header line: PascalCaseName followed by
            // "Data".
            Generator.Write(" Public Partial Class ");
            Generator.Write(Generator.Table.PascalCaseName);
            Generator.WriteLine("Data ");
            Generator.WriteLine("");
            Generator.WriteLine("   Shared Sub New() ");
            Generator.WriteLine("   End Sub ");
            Generator.WriteLine(" End Class ");
            Generator.WriteLine("End Namespace");
        }
    }
}
