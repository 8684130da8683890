/*
 * Emits VB.NET source text for an ExceptionPublisher class through a schema generator, splicing
 * the generator's "Namespace" and "ExceptionLogFilePath" parameters into fixed lines. The emitted
 * class implements IExceptionPublisher. It formats any additional name/value info and the
 * exception text, then appends them to a log file.
 */
using PelnoBex.BaseServices.Generator;
using PelnoBex.SchemaHandler.SchemaHandlerADO;

namespace PridaDor {
	public class Template {
		public Template() {
		}

		/// <summary>
		/// Output order matters: each bare Write puts a parameter value right after the fragment
		/// before it, so "Namespace " and its value share one line.
		/// </summary>
		public void GenerateCode(ref SchemaGenerator Generator) {
			// The SchemaGenerator argument is used only through its BaseGenerator view.
			BaseGenerator output = Generator;

			WriteLines(output,
				"Imports System ",
				"Imports System.Text ",
				"Imports System.Collections ",
				"Imports System.Collections.Specialized ",
				"Imports System.Web ",
				"Imports System.IO ",
				"Imports System.Xml ",
				"Imports System.Security ",
				"Imports System.Diagnostics ");

			output.Write("Namespace ");
			output.Write(output.Parameters("Namespace"));

			WriteLines(output,
				" ",
				"",
				" Public NotInheritable Class ExceptionPublisher ",
				" Implements IExceptionPublisher ");

			output.Write("   Private m_LogName As String = \"");
			// The path is written inside an open VB string literal; the first line of the next
			// WriteLines call supplies the closing quote.
			output.Write(output.Parameters("ExceptionLogFilePath"));

			// In the emitted Publish, a non-empty "fileName" setting overwrites the m_LogName
			// field, so later calls keep using it. The text is appended with FileMode.Append, and
			// nested Finally blocks dispose the writer before the stream.
			WriteLines(output,
				"\" ",
				"",
				"   Public Sub New() ",
				"   End Sub ",
				"",
				"\t Sub Publish(ByVal exception As Exception, ByVal AdditionalInfo As NameValueCollection, ByVal ConfigSettings As NameValueCollection) Implements IExceptionPublisher.Publish",
				"     Dim strMessage As String = \"\" ",
				"     If Not (ConfigSettings Is Nothing) Then ",
				"       If Not (ConfigSettings(\"fileName\") Is Nothing) AndAlso ConfigSettings(\"fileName\").Length > 0 Then ",
				"         m_LogName = ConfigSettings(\"fileName\") ",
				"       End If ",
				"     End If ",
				"     Dim strInfo As StringBuilder = New StringBuilder ",
				"     If Not (AdditionalInfo Is Nothing) Then ",
				"       strInfo.AppendFormat(\"{0}General Information{0}\", Environment.NewLine) ",
				"       strInfo.AppendFormat(\"{0}Additonal Info:\", Environment.NewLine) ",
				"       For Each i As String In AdditionalInfo ",
				"         strInfo.AppendFormat(\"{0}{1}: {2}\", Environment.NewLine, i, AdditionalInfo.Get(i)) ",
				"       Next ",
				"     End If ",
				"     strInfo.AppendFormat(\"{0}{0}Exception Information{0}{1}\", Environment.NewLine, exception.ToString) ",
				"     Try ",
				"       strMessage += exception.InnerException.ToString ",
				"     Catch ",
				"     End Try ",
				"     ' Using ",
				"     Dim fs As FileStream = File.Open(m_LogName, FileMode.Append, FileAccess.Write) ",
				"     Try ",
				"       ' Using ",
				"       Dim sw As StreamWriter = New StreamWriter(fs) ",
				"       Try ",
				"         sw.Write(strInfo.ToString) ",
				"       Finally ",
				"         CType(sw, IDisposable).Dispose() ",
				"       End Try ",
				"     Finally ",
				"       CType(fs, IDisposable).Dispose() ",
				"     End Try ",
				"   End Sub ",
				" End Class ",
				"End Namespace",
				"");
		}

		/// <summary>
		/// Writes each line in argument order; an empty list writes nothing.
		/// </summary>
		private static void WriteLines(BaseGenerator output, params string[] lines) {
			foreach (string line in lines) {
				output.WriteLine(line);
			}
		}
	}
}
