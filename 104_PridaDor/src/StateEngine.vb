''' <summary>
''' Generates the C# source for a serializable StateEngine class derived from SortedList and writes
''' it line by line through the supplied SchemaGenerator. GenerateCode reads the generator
''' parameters, emits a header and using directives, and then emits the class body. StateEngine
''' stores every key in upper case and swallows lookup and removal errors. StandardCatchBlock
''' returns the catch clauses as one string, and GenerateCode writes that string straight after the
''' try block of AddItem. The database prefix and the FrameworkException flag decide both which
''' using directives are emitted and which catch clauses are built.
''' </summary>
Public Class Template

  Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

    ' Format User Name to fit in the header
    Dim UserName As String = Generator.Parameters("UserName") & _
      "                    "
    ' Appending twenty spaces before taking the first twenty characters makes the header column
    ' exactly 20 wide without Substring ever running short. For example, "jsmith" becomes "jsmith"
    ' followed by 14 spaces, and a 25-character name is cut to its first 20.
    UserName = UserName.Substring(0, 20)
    ' Get the Database Prefix
    Dim DbPrefix As String = Generator.Parameters("ADONETDatabaseClient")
    ' Maps the ADO.NET client names onto the shorter prefixes tested later; any other client name
    ' passes through unchanged.
    If DbPrefix = "SqlClient" Then DbPrefix = "Sql"
    If DbPrefix = "SqlServerCe" Then DbPrefix = "SqlCe"
    ' Build the Catch Block
    Dim CatchBlock As String = StandardCatchBlock(Generator.Parameters("Namespace"), DbPrefix, _
                                                  Generator.ParametersBooleanWithDefault("FrameworkException", False))

    ' File Header
    Generator.WriteLine("// ===============================================================================")
    Generator.WriteLine("// Class Name:   StateEngine")
    Generator.WriteLine("//")
    Generator.Write("// Project Name: ")
    Generator.Write(Generator.Parameters("SystemDescription"))
    Generator.WriteLine("")
    Generator.WriteLine("//")
    Generator.WriteLine("// Description:  State Engine wrapper class")
    Generator.WriteLine("// ===============================================================================")
    Generator.WriteLine("//")
    Generator.WriteLine("// Date         Build#  By                   Modifications")
    Generator.WriteLine("// ===============================================================================")
    Generator.Write("// ")
    ' Writes today's date, such as 05-Mar-2024, as the initial release entry of the header.
    Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
    Generator.Write("          ")
    Generator.Write(UserName)
    Generator.WriteLine(" Initial release")
    Generator.WriteLine("//")
    Generator.WriteLine("// ===============================================================================")
    Generator.WriteLine("using System;")
    Generator.WriteLine("using System.Collections;")
    Generator.Write("using ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.WriteLine(";")
    Generator.Write("using ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.Write(".")
    Generator.Write(Generator.Parameters("BLNamespace"))
    Generator.WriteLine(";")
    Generator.Write("using ")
    Generator.Write(Generator.Parameters("Namespace"))
    Generator.Write(".")
    Generator.Write(Generator.Parameters("DLNamespace"))
    Generator.WriteLine(";")
    ' The Enterprise Library using directive is needed only when the catch block calls
    ' ExceptionPolicy, which it does when this flag is set.
    If Generator.ParametersBoolean("FrameworkException") Then
      Generator.WriteLine("using Microsoft.Practices.EnterpriseLibrary.ExceptionHandling;")
    End If
    ' SqlServerCe is imported only for the SqlCe prefix, because only that branch of
    ' StandardCatchBlock catches SqlCeException.
    If DbPrefix = "SqlCe" Then
      Generator.WriteLine("using System.Data.SqlServerCe;")
    End If
    Generator.WriteLine("")
    Generator.Write("namespace ")
    Generator.Write(Generator.Parameters("NameSpace"))
    Generator.WriteLine("")
    Generator.WriteLine("{")
    Generator.WriteLine("/// <summary>")
    Generator.WriteLine("	/// State Engine wrapper class.")
    Generator.WriteLine("	/// </summary>")
    Generator.WriteLine("	[Serializable()]")
    ' Inheriting SortedList keeps the entries ordered by their upper-cased key, and this ordering
    ' is what the integer indexer below walks.
    Generator.WriteLine("	public class StateEngine : SortedList")
    Generator.WriteLine("	{")

    Generator.WriteLine("		#region Add / Remove overloaded Methods		")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Adds a parameter and its value to the hash table")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <param name=""Key"">The parameter's key name</param>")
    Generator.WriteLine("		/// <param name=""Value"">The parameter's value</param>")
    Generator.WriteLine("		public void AddItem(string Key, string Value)")
    Generator.WriteLine("		{")
    Generator.WriteLine("			try")
    Generator.WriteLine("			{")
    ' SortedList.Add throws ArgumentException on a duplicate key, so AddItem first removes any
    ' existing entry and ignores the error when none exists. As a result, adding an existing key
    ' replaces its value.
    Generator.WriteLine("				this.Remove(Key.ToUpper());")
    Generator.WriteLine("			}")
    Generator.WriteLine("			catch {}")
    Generator.WriteLine("			try")
    Generator.WriteLine("			{")
    ' Keys are stored upper-cased, so AddItem("name", "x") followed by this["Name"] returns "x".
    Generator.WriteLine("				this.Add(Key.ToUpper(), Value);")
    Generator.WriteLine("			}")
    ' The catch text ends without a newline. It completes the preceding try statement, and the
    ' WriteLine that follows ends the line.
    Generator.Write(CatchBlock)
    Generator.WriteLine("")
    Generator.WriteLine("		}")
    Generator.WriteLine("	")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Remove named key")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <param name=""Key""></param>")
    ' This overload upper-cases the key so that it matches the stored form, then hides any
    ' failure, so removing a missing key is silent.
    Generator.WriteLine("		public void Remove(string Key)")
    Generator.WriteLine("		{")
    Generator.WriteLine("			try")
    Generator.WriteLine("			{")
    Generator.WriteLine("				base.Remove(Key.ToUpper());")
    Generator.WriteLine("			}")
    Generator.WriteLine("			catch {}")
    Generator.WriteLine("		}")
    Generator.WriteLine("		#endregion Add / Remove overloaded Methods		")
    Generator.WriteLine("		")
    Generator.WriteLine("		#region Indexers")
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Collection Indexer based on key string")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <param name=""Key"">Key string for the sorted list</param>")
    Generator.WriteLine("		public string this[string Key]")
    Generator.WriteLine("		{")
    Generator.WriteLine("			get")
    Generator.WriteLine("			{")
    Generator.WriteLine("				string returnValue = """";")
    Generator.WriteLine("				try")
    Generator.WriteLine("				{					")
    ' IndexOfKey returns -1 for a missing key, and GetByIndex(-1) then throws. That exception is
    ' caught, so a missing key, as well as a null stored value, yields an empty string.
    Generator.WriteLine("					returnValue = this.GetByIndex(this.IndexOfKey(Key.ToUpper())).ToString();")
    Generator.WriteLine("				}")
    Generator.WriteLine("				catch {}")
    Generator.WriteLine("				return returnValue;")
    Generator.WriteLine("")
    Generator.WriteLine("			}")
    Generator.WriteLine("		}")
    Generator.WriteLine("")
    Generator.WriteLine("		/// <summary>")
    Generator.WriteLine("		/// Collection Indexer based on an integer position number")
    Generator.WriteLine("		/// </summary>")
    Generator.WriteLine("		/// <param name=""Index"">Position number in the index</param>")
    Generator.WriteLine("		public string this[int Index]")
    Generator.WriteLine("		{")
    Generator.WriteLine("			get")
    Generator.WriteLine("			{")
    Generator.WriteLine("				string returnValue = """";")
    Generator.WriteLine("				try")
    Generator.WriteLine("				{")
    ' An index outside 0 to Count-1 throws and is caught here, so it returns an empty string
    ' instead of failing.
    Generator.WriteLine("					returnValue = this.GetByIndex(Index).ToString();")
    Generator.WriteLine("				}")
    Generator.WriteLine("				catch {}")
    Generator.WriteLine("				return returnValue;")
    Generator.WriteLine("			}")
    Generator.WriteLine("		}")
    Generator.WriteLine("")
    Generator.WriteLine("		#endregion Indexers")
    Generator.WriteLine("")
    Generator.WriteLine("	}")
    Generator.WriteLine("}")

  End Sub

  ''' <summary>
  ''' Builds C# catch clauses indented with three tabs to line up with the generated try. Clauses
  ''' for the more specific exception come first because C# rejects a catch of a derived type placed
  ''' after a catch of its base type.
  ''' </summary>
  Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String

    Dim builder As New System.Text.StringBuilder

    ' For SqlCe, both clauses publish the exception through ExceptionPublisher and always rethrow,
    ' and ProjectNamespace is not used.
    If DbPrefix = "SqlCe" Then
      ' SqlCe publishes the exception and rethrows it
      builder.Append("			catch (SqlCeException ex)" & Environment.NewLine)
      builder.Append("			{" & Environment.NewLine)
      builder.Append("				ExceptionPublisher.PublishEx(ex, true);" & Environment.NewLine)
      builder.Append("				throw;" & Environment.NewLine)
      builder.Append("			}" & Environment.NewLine)
      builder.Append("			catch (Exception ex)" & Environment.NewLine)
      builder.Append("			{" & Environment.NewLine)
      builder.Append("				ExceptionPublisher.PublishEx(ex, true);" & Environment.NewLine)
      builder.Append("				throw;" & Environment.NewLine)
      builder.Append("			}")
    Else
      ' Generate a standard catch block
      builder.Append("			catch (ArgumentException ex)" & Environment.NewLine)
      builder.Append("			{" & Environment.NewLine)
      ' The namespace is joined directly to the class name with no dot, so "Acme" produces
      ' AcmeExceptionProcessor.ProcessException(ex).
      builder.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & Environment.NewLine)
      If FrameworkException Then
        ' With the framework option, the exception is rethrown only when the "Global Policy"
        ' handler returns true; otherwise the generated method swallows it after processing.
        builder.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & Environment.NewLine)
        builder.Append("				if (rethrow)" & Environment.NewLine)
        builder.Append("				{" & Environment.NewLine)
        builder.Append("					throw;" & Environment.NewLine)
        builder.Append("				}" & Environment.NewLine)
      Else
        ' Without the framework option, every exception is processed and then always rethrown.
        builder.Append("				throw;" & Environment.NewLine)
      End If
      builder.Append("			}" & Environment.NewLine)
      builder.Append("			catch (Exception ex)" & Environment.NewLine)
      builder.Append("			{" & Environment.NewLine)
      builder.Append("				" & ProjectNamespace & "ExceptionProcessor.ProcessException(ex);" & Environment.NewLine)
      If FrameworkException Then
        builder.Append("				bool rethrow = ExceptionPolicy.HandleException(ex, ""Global Policy"");" & Environment.NewLine)
        builder.Append("				if (rethrow)" & Environment.NewLine)
        builder.Append("				{" & Environment.NewLine)
        builder.Append("					throw;" & Environment.NewLine)
        builder.Append("				}" & Environment.NewLine)
      Else
        builder.Append("				throw;" & Environment.NewLine)
      End If
      ' The final brace has no trailing newline, so the caller decides how the line ends.
      builder.Append("			}")
    End If
    Return builder.ToString

  End Function

End Class
