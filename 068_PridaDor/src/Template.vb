' Emits the C# source of a page-information class and its typed collection as text through the
' supplied generator, in exactly the order the calls appear. Three generator parameters are read:
' one for the user name in the change-log row, one for the project description and one for the
' namespace. The header also stamps the date on which the generator runs. The output needs no
' schema data, so every run with the same parameters and date yields the same text.
Imports System
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

    ''' <summary>
    ''' Everything is streamed sequentially into the generator, so moving any call moves that text
    ''' in the output; Write continues the current line and WriteLine ends it.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

' Pads then cuts the user name to exactly 20 characters so the "Modifications" column stays
' aligned: a 5-character name gets 15 trailing spaces, and a 25-character name loses its last 5.
Dim UserName As String = Generator.Parameters("UserName") & "                    "
UserName = UserName.Substring(0, 20)

Generator.WriteLine("// ===============================================================================")
Generator.WriteLine("// Class Name:   PageInfo")
Generator.WriteLine("//")
' The description is spliced into the header line, and the empty WriteLine below closes that line.
Generator.Write("// Project Name: ")
Generator.Write(Generator.Parameters("SystemDescription"))
Generator.WriteLine("")
Generator.WriteLine("//")
Generator.WriteLine("// Description:  Object class for PageInfo and Collection Class for PageInfo objects")
Generator.WriteLine("// ===============================================================================")
Generator.WriteLine("//")
Generator.WriteLine("// Date         Build#  By                   Modifications")
Generator.WriteLine("// ===============================================================================")
Generator.Write("// ")
' The date is taken at generation time, not when the emitted class runs, and the month
' abbreviation follows the current culture.
Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
' Ten spaces skip the empty Build# column so the padded name lands under "By".
Generator.Write("          ")
Generator.Write(UserName)
Generator.WriteLine(" Initial release")
Generator.WriteLine("//")
Generator.WriteLine("// ===============================================================================")
Generator.WriteLine("using System;")
Generator.WriteLine("using System.Data;")
Generator.WriteLine("using System.Configuration;")
Generator.WriteLine("using System.Web;")
Generator.WriteLine("using System.Web.Security;")
Generator.WriteLine("using System.Web.UI;")
Generator.WriteLine("using System.Web.UI.WebControls;")
Generator.WriteLine("using System.Web.UI.WebControls.WebParts;")
Generator.WriteLine("using System.Web.UI.HtmlControls;")
Generator.WriteLine("using System.Collections;")
Generator.WriteLine("")
' The namespace comes straight from the parameters, so it must already be a valid C# namespace for
' the output to compile.
Generator.Write("namespace ")
Generator.Write(Generator.Parameters("NameSpace"))
Generator.WriteLine("")
Generator.WriteLine("{")
Generator.WriteLine(vbTab & "/// <summary>")
Generator.WriteLine(vbTab & "/// Class to hold information about a page")
Generator.WriteLine(vbTab & "/// </summary>")
Generator.WriteLine(vbTab & "public class PageInfo")
Generator.WriteLine(vbTab & "{")
Generator.WriteLine(vbTab & vbTab & "#region Constructors")
Generator.WriteLine("")
Generator.WriteLine(vbTab & vbTab & "/// <summary>")
Generator.WriteLine(vbTab & vbTab & "/// Initializes the PageInfo object.")
Generator.WriteLine(vbTab & vbTab & "/// </summary>")
Generator.WriteLine(vbTab & vbTab & "/// <remarks>")
Generator.WriteLine(vbTab & vbTab & "/// Base Constructor")
Generator.WriteLine(vbTab & vbTab & "/// </remarks>")
Generator.WriteLine(vbTab & vbTab & "public PageInfo()")
Generator.WriteLine(vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & "#endregion Constructors")
Generator.WriteLine("")
Generator.WriteLine(vbTab & vbTab & "#region Private members")
' Both backing fields start as empty strings, so the getters return "" rather than null until a
' value is set.
Generator.WriteLine(vbTab & vbTab & "private string mDescription = """";")
Generator.WriteLine(vbTab & vbTab & "private string mURL = """";")
Generator.WriteLine(vbTab & vbTab & "#endregion Private members")
Generator.WriteLine("")
Generator.WriteLine(vbTab & vbTab & "#region Public properties")
Generator.WriteLine(vbTab & vbTab & "public string Description")
Generator.WriteLine(vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & "get")
Generator.WriteLine(vbTab & vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return mDescription;")
Generator.WriteLine(vbTab & vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & vbTab & "set")
Generator.WriteLine(vbTab & vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "mDescription = value;")
Generator.WriteLine(vbTab & vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & "}")
Generator.WriteLine("")
Generator.WriteLine(vbTab & vbTab & "public string URL")
Generator.WriteLine(vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & "get")
Generator.WriteLine(vbTab & vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return mURL;")
Generator.WriteLine(vbTab & vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & vbTab & "set")
Generator.WriteLine(vbTab & vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "mURL = value;")
Generator.WriteLine(vbTab & vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & "#endregion Public properties")
Generator.WriteLine(vbTab & "}")
Generator.WriteLine("")
Generator.WriteLine(vbTab & "/// <summary>")
Generator.WriteLine(vbTab & "/// Collection class of PageInfo objects")
Generator.WriteLine(vbTab & "/// </summary>")
' The collection inherits its storage, Count, Clear and RemoveAt from CollectionBase and only adds
' typed Add and indexer members.
Generator.WriteLine(vbTab & "public class PageInfoItems : System.Collections.CollectionBase")
Generator.WriteLine(vbTab & "{")
Generator.WriteLine(vbTab & vbTab & "public void Add(PageInfo mPageInfo)")
Generator.WriteLine(vbTab & vbTab & "{")
' Adding through base.List runs CollectionBase's validation hooks, which reject a null item by
' default.
Generator.WriteLine(vbTab & vbTab & vbTab & "base.List.Add(mPageInfo);")
Generator.WriteLine(vbTab & vbTab & "}")
Generator.WriteLine("")
' The emitted indexer has only a getter, so items can be read but not replaced by index.
Generator.WriteLine(vbTab & vbTab & "public PageInfo this[int Index]")
Generator.WriteLine(vbTab & vbTab & "{")
Generator.WriteLine(vbTab & vbTab & vbTab & "// The appropriate item is retrieved from the List object and")
Generator.WriteLine(vbTab & vbTab & vbTab & "// explicitly cast to the PageInfo type, then returned to the ")
Generator.WriteLine(vbTab & vbTab & vbTab & "// caller.")
Generator.WriteLine(vbTab & vbTab & vbTab & "get")
Generator.WriteLine(vbTab & vbTab & vbTab & "{")
' An index outside the list throws from the underlying list before the cast is reached.
Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return (PageInfo)List[Index];")
Generator.WriteLine(vbTab & vbTab & vbTab & "}")
Generator.WriteLine(vbTab & vbTab & "}" & vbTab & vbTab)
Generator.WriteLine(vbTab & "}")
' This brace closes the namespace, which ends the generated text.
Generator.WriteLine("}")

End Sub


End Class
