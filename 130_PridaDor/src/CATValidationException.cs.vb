' Writes, line by line through the supplied generator, C# source for a sealed exception carrying a
' list of validation errors, inside the namespace given by the generator's "Namespace" parameter.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Public Class Template
	 Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
	 Generator.WriteLine("using System;")
	Generator.WriteLine("using System.Text;")
	Generator.WriteLine("using System.Collections;")
	Generator.WriteLine("using System.Collections.Specialized;")
	Generator.WriteLine("using System.Web;")
	Generator.WriteLine("using System.IO;")
	Generator.WriteLine("using System.Xml;" & vbTab)
	Generator.WriteLine("")
	Generator.WriteLine("")
	' Write leaves the line open so the namespace value lands on it; the empty WriteLine then ends
	' that line.
	Generator.Write("namespace ")
	Generator.Write(Generator.Parameters("Namespace"))
	Generator.WriteLine("")
	Generator.WriteLine("{")
	Generator.WriteLine(vbTab & "/// <summary>")
	Generator.WriteLine(vbTab & "/// Class to implement the CATValidationException")
	Generator.WriteLine(vbTab & "/// </summary>")
	Generator.WriteLine("    public sealed class CATValidationException : Exception")
	Generator.WriteLine("    {")
	Generator.WriteLine("        public ArrayList ErrorCollection = new ArrayList();")
	Generator.WriteLine("")
	Generator.WriteLine("        public CATValidationException(string message, ArrayList ErrorCollection)")
	Generator.WriteLine("            : base(message)")
	Generator.WriteLine("        {")
	' The generated constructor copies the caller's items into the field's own list, so later
	' changes to the caller's list don't reach the exception.
	Generator.WriteLine("            this.ErrorCollection.AddRange(ErrorCollection);")
	Generator.WriteLine("        }")
	Generator.WriteLine("    }")
	Generator.WriteLine("}")
	End Sub
End Class
