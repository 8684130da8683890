/*
 * Writes VB.NET source for a business-layer extension class through the generator passed in. It
 * emits a comment header with the project description, today's date and a padded user name, then
 * Imports lines built from the database-client and namespace parameters, then a class holding a
 * commented-out sample rule. StandardCatchBlock builds the text of VB Catch clauses that close a
 * Try, chosen by database prefix and a framework-exception flag.
 */
using System;
using System.Text;
using PelnoBex.BaseServices.Generator;
using PelnoBex.SchemaHandler.SchemaHandlerADO;

namespace PridaDor
{
	/// <summary>
	/// Writes the custom extension class for the Business Layer class for the CatUser Table.
	/// </summary>
	public class Template
	{
		public Template()
		{
		}

		/// <summary>
		/// Output is written strictly in call order, so the sequence of Write and WriteLine calls
		/// below is the layout of the generated file; settings are read by name through Parameters.
		/// </summary>
		public void GenerateCode(ref SchemaGenerator Generator)
		{
			BaseGenerator output = Generator;

			// Padding with twenty spaces and then keeping the first twenty characters gives a
			// fixed-width column: "ann" becomes "ann" plus 17 spaces, and a 25-character name is
			// cut to its first 20.
			string userName = string.Concat(output.Parameters("UserName"), "                    ");
			userName = userName.Substring(0, 20);

			// Only the two known client names are shortened ("SqlClient" to "Sql", "SqlServerCe"
			// to "SqlCe"); any other value passes through unchanged.
			string dbPrefix = output.Parameters("ADONETDatabaseClient");
			if (dbPrefix == "SqlClient")
			{
				dbPrefix = "Sql";
			}
			if (dbPrefix == "SqlServerCe")
			{
				dbPrefix = "SqlCe";
			}

			string catchBlock = StandardCatchBlock(output.Parameters("Namespace"), dbPrefix, output.ParametersBooleanWithDefault("FrameworkException", false));

			output.WriteLine("' ===============================================================================");
			output.WriteLine("' Class Name:   CatUserBusiness");
			output.WriteLine("'");
			output.Write("' Project Name: ");
			output.Write(output.Parameters("SystemDescription"));
			output.WriteLine("");
			output.WriteLine("'");
			output.WriteLine("' Description:  Custom extension class for the Business Layer class for the");
			output.WriteLine("'               CatUser Table");
			output.WriteLine("' ===============================================================================");
			output.WriteLine("'");
			output.WriteLine("' Date         Build#  By                   Modifications");
			output.WriteLine("' ===============================================================================");
			output.Write("' ");
			// The month abbreviation in "dd-MMM-yyyy" comes from the current culture.
			output.Write(DateTime.Today.ToString("dd-MMM-yyyy"));
			output.Write("          ");
			output.Write(userName);
			output.WriteLine(" Initial release");
			output.WriteLine("'");
			output.WriteLine("' ===============================================================================");
			output.WriteLine("");

			output.WriteLine("Imports System ");
			output.WriteLine("Imports System.Data ");
			// This uses the raw client parameter rather than the shortened prefix, so "SqlClient"
			// yields System.Data.SqlClient.
			output.Write("Imports System.Data.");
			output.Write(output.Parameters("ADONETDatabaseClient"));
			output.WriteLine(" ");
			output.WriteLine("Imports System.Collections ");
			output.Write("Imports ");
			output.Write(output.Parameters("Namespace"));
			output.WriteLine(" ");
			output.Write("Imports ");
			output.Write(output.Parameters("Namespace"));
			output.Write(".");
			output.Write(output.Parameters("DLNamespace"));
			output.WriteLine(" ");
			output.WriteLine("Imports System.Runtime.InteropServices ");

			// The generated namespace is the Namespace parameter, a dot, and the BLNamespace
			// parameter.
			output.Write("Namespace ");
			output.Write(output.Parameters("Namespace"));
			output.Write(".");
			output.Write(output.Parameters("BLNamespace"));
			output.WriteLine(" ");
			output.WriteLine("");

			output.WriteLine("\t<ComVisible(False)> _");
			output.WriteLine("\tPublic Class CatUserBusiness");
			output.WriteLine("\t\tInherits CatUserBusiness");
			output.WriteLine("");
			output.WriteLine("\t\tShared Sub New()");
			output.WriteLine("\t\tEnd Sub");
			output.WriteLine("");
			// The sample rule is emitted as VB comment lines, so it does nothing in the generated
			// class. It shows using "Current = 1" alone when the filter is empty and appending "
			// AND Current = 1" otherwise.
			output.WriteLine("\t\t'Example of a business rule:");
			output.WriteLine("\t\t'Only show records with current = true\t");
			output.WriteLine("\t\t'Public Shared Shadows Function LoadAll(ByVal whereClause As String) As ArrayList ");
			output.WriteLine("\t\t' If whereClause.Length = 0 Then ");
			output.WriteLine("\t\t'   whereClause = \"Current = 1\" ");
			output.WriteLine("\t\t' Else ");
			output.WriteLine("\t\t'   whereClause = whereClause + \" AND Current = 1\" ");
			output.WriteLine("\t\t' End If ");
			output.WriteLine("\t\t' Return CatUserData.LoadAll(whereClause) ");
			output.WriteLine("\t\t'End Function");
			output.WriteLine("\tEnd Class");
			output.WriteLine("End Namespace");
		}

		/// <summary>
		/// Returns Catch clauses for a Try block. For "SqlCe", the SqlCeException catch comes
		/// before the general Exception catch so that it is matched first; both publish and
		/// rethrow.
		/// </summary>
		public string StandardCatchBlock(string ProjectNamespace, string DbPrefix, bool FrameworkException)
		{
			StringBuilder block = new StringBuilder();

			if (DbPrefix == "SqlCe")
			{
				block.Append("\t\t\tCatch ex As SqlCeException" + Environment.NewLine);
				block.Append("\t\t\t\tExceptionPublisher.PublishEx(ex, true)" + Environment.NewLine);
				block.Append("\t\t\t\tThrow ex" + Environment.NewLine);
				block.Append("\t\t\tCatch ex As Exception" + Environment.NewLine);
				block.Append("\t\t\t\tExceptionPublisher.PublishEx(ex, true)" + Environment.NewLine);
				block.Append("\t\t\t\tThrow ex" + Environment.NewLine);
			}
			else
			{
				block.Append("\t\t\t   Catch ex As Exception" + Environment.NewLine);
				// With the flag set, "Shop" produces a ShopException wrapping the message, which
				// is published and thrown in place of the original exception.
				if (FrameworkException)
				{
					block.Append(string.Concat(new string[]
					{
						"\t\t\t     Dim exPublish As ",
						ProjectNamespace,
						"Exception = New ",
						ProjectNamespace,
						"Exception(ex.Message)",
						Environment.NewLine
					}));
					block.Append("\t\t\tExceptionManager.Publish(exPublish)" + Environment.NewLine);
					block.Append("\t\t\tThrow exPublish" + Environment.NewLine);
				}
				else
				{
					block.Append("\t\t\tThrow ex" + Environment.NewLine);
				}
			}

			// End Try is appended on every branch, so the returned text always closes the Try.
			block.Append("\t\t\tEnd Try" + Environment.NewLine);
			return block.ToString();
		}
	}
}
