/*
 * Exports the first table of a DataSet as delimited text, either to a file on disk or as a
 * download sent through the current HTTP response. The CSV, web CSV and tab methods only choose
 * the quote, field and line delimiters, then call one of the two writers. Each writer replaces
 * empty delimiters with defaults and rejects a null DataSet or one with no tables or no columns.
 * It then writes an optional header row and one line per data row, wrapping each value in the
 * string delimiter and doubling any delimiter inside it.
 */
using System;
using System.IO;
using System.Data;
using System.Web;

namespace Cyralor.Framework
{
	public class DataSetTextFile
	{
		/// <summary>
		/// Every member is static, so the private constructor keeps the class from being
		/// instantiated.
		/// </summary>
		private DataSetTextFile()
		{
		}

		public static void DataSetToCSVFile(DataSet InputDataSet, string OutputFilePath, bool HasHeaderRow)
		{
			DataSetToTextFile(InputDataSet,OutputFilePath,HasHeaderRow,"\"",",",Environment.NewLine);
		}

		public static void DataSetToWebCSVFile(DataSet InputDataSet, string OutputFilePath, bool HasHeaderRow)
		{
			DataSetToWebFile(InputDataSet,OutputFilePath,HasHeaderRow,"\"",",",Environment.NewLine);
		}

		public static void DataSetToTabFile(DataSet InputDataSet, string OutputFilePath, bool HasHeaderRow)
		{
			DataSetToTextFile(InputDataSet,OutputFilePath,HasHeaderRow,"\"","\t",Environment.NewLine);
		}

		public static void DataSetToTextFile(DataSet InputDataSet, string OutputFilePath, bool HasHeaderRow, string StringDelimiter, string FieldDelimiter, string LineDelimiter)
		{
			string stringToWrite="";
			FileStream myStream=null;
			StreamWriter myWriter = null;

			if (StringDelimiter=="") StringDelimiter="\"";
			if (FieldDelimiter=="") FieldDelimiter=",";
			if (LineDelimiter=="") LineDelimiter=Environment.NewLine;

			// TrimEnd treats this as a set of characters and strips every trailing match, so only
			// the final delimiter goes when the string delimiter shares no characters with it.
			char[] cFieldDelimiter = FieldDelimiter.ToCharArray();
		
			// Validate the dataset
			if (InputDataSet==null || InputDataSet.Tables.Count==0) throw new Exception("DataSet is empty");

			// Validate the dataset
			if (InputDataSet.Tables[0].Columns.Count==0) throw new Exception("DataSet has no columns");

			// Open the stream for writing
			myStream = new FileStream(OutputFilePath,FileMode.Create,FileAccess.Write);

			// Construct the stream writer
			myWriter = new StreamWriter(myStream);
			// WriteLine ends each line with LineDelimiter rather than the platform default.
			myWriter.NewLine = LineDelimiter;

			// Print the header row?
			if (HasHeaderRow)
			{
				for (int i=0; i < InputDataSet.Tables[0].Columns.Count; i++)
				{
					// Example with quote and comma delimiters: a column named He said "x" is
					// written as "He said ""x""", and the trailing comma is trimmed after the
					// loop.
					stringToWrite = stringToWrite + StringDelimiter + InputDataSet.Tables[0].Columns[i].ToString().Replace(StringDelimiter,StringDelimiter + StringDelimiter) + StringDelimiter + FieldDelimiter;
				}
				// Remove the ending delimiter character
				stringToWrite = stringToWrite.TrimEnd(cFieldDelimiter);
				myWriter.WriteLine(stringToWrite);
			}

			// Cycle through the rows
			foreach (DataRow InputRow in InputDataSet.Tables[0].Rows)
			{
				stringToWrite="";
				for (int i=0; i < InputDataSet.Tables[0].Columns.Count; i++)
				{
					stringToWrite = stringToWrite + StringDelimiter + InputRow[i].ToString().Replace(StringDelimiter,StringDelimiter + StringDelimiter) + StringDelimiter + FieldDelimiter;
				}
				stringToWrite = stringToWrite.TrimEnd(cFieldDelimiter);
				myWriter.WriteLine(stringToWrite);
			}
			// Closing the writer flushes its buffered text before the underlying stream is closed.
			myWriter.Close();
			myStream.Close();
		}

		public static void DataSetToWebFile(DataSet InputDataSet, string OutputFilePath, bool HasHeaderRow, string StringDelimiter, string FieldDelimiter, string LineDelimiter)
		{
			string stringToWrite="";
			// Needs a current HTTP request, because nothing is written to disk on this path.
			HttpResponse Response = System.Web.HttpContext.Current.Response;
			try
			{
				// Clear buffer
				Response.Clear();
				Response.ClearHeaders();
				Response.ClearContent();
				Response.ContentType = "application/dat";
				// OutputFilePath is used here only as the file name suggested to the browser.
				Response.AddHeader("content-disposition", "attachment; filename="+OutputFilePath);

				if (StringDelimiter=="") StringDelimiter="\"";
				if (FieldDelimiter=="") FieldDelimiter=",";
				if (LineDelimiter=="") LineDelimiter=Environment.NewLine;

				char[] cFieldDelimiter = FieldDelimiter.ToCharArray();
		
				// Validate the dataset
				if (InputDataSet==null || InputDataSet.Tables.Count==0) throw new Exception("DataSet is empty");

				// Validate the dataset
				if (InputDataSet.Tables[0].Columns.Count==0) throw new Exception("DataSet has no columns");

				// Byte[] columns are left out of this list, and both the header and every row are
				// built from it, so header and data columns stay aligned.
				System.Collections.ArrayList headerColumnNames = new System.Collections.ArrayList();
				for (int i=0; i < InputDataSet.Tables[0].Columns.Count; i++)
				{
					string strType = InputDataSet.Tables[0].Columns[i].DataType.ToString().Replace("System.","");
					if (strType!="Byte[]")
						headerColumnNames.Add(InputDataSet.Tables[0].Columns[i].ColumnName);
				}

				// Print the header row?
				if (HasHeaderRow)
				{
					foreach (string colName in headerColumnNames)
					{
						stringToWrite = stringToWrite + StringDelimiter + InputDataSet.Tables[0].Columns[colName].ToString().Replace(StringDelimiter,StringDelimiter + StringDelimiter) + StringDelimiter + FieldDelimiter;
					}
					// Remove the ending delimiter character
					stringToWrite = stringToWrite.TrimEnd(cFieldDelimiter);
					Response.Write(stringToWrite);
					Response.Write(LineDelimiter);
				}

				// Cycle through the rows
				foreach (DataRow InputRow in InputDataSet.Tables[0].Rows)
				{
					stringToWrite="";
					foreach (string colName in headerColumnNames)
					{
						stringToWrite = stringToWrite + StringDelimiter + InputRow[colName].ToString().Replace(StringDelimiter,StringDelimiter + StringDelimiter) + StringDelimiter + FieldDelimiter;
					}
					stringToWrite = stringToWrite.TrimEnd(cFieldDelimiter);
					Response.Write(stringToWrite);
					Response.Write(LineDelimiter);
				}
				// Response.End stops the request by throwing ThreadAbortException, which the catch
				// below swallows; the earlier validation exceptions are not caught there and still
				// reach the caller.
				Response.End();
			}
			catch (System.Threading.ThreadAbortException)
			{
			}
		}
	}
}
