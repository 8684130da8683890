' Writes a fixed HTML help front page through the supplied generator, putting the generator's
' "Namespace" parameter into the title, heading and intro sentence. The order of the Write and
' WriteLine calls is the page's text order. Write keeps the current line open, so the parameter
' value joins the text around it.
Imports System
Public Class Template
	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
		Generator.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
		Generator.WriteLine("<html>")
		Generator.WriteLine("<head>")
		Generator.Write("<title>Help for the ")
		' The same "Namespace" key is read again at the heading and intro, so all three places
		' show one name, inserted as-is without HTML escaping.
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(" web application</title>")
		Generator.WriteLine("<meta name=""GENERATOR"" content=""Microsoft Visual Studio .NET 7.1"">")
		Generator.WriteLine("<meta name=ProgId content=VisualStudio.HTML>")
		Generator.WriteLine("<meta name=Originator content=""Microsoft Visual Studio .NET 7.1"">")
		Generator.WriteLine("<link href=""help.css"" type=""text/css"" rel=""stylesheet"">")
		Generator.WriteLine("</head>")
		Generator.WriteLine("<body>")
		Generator.Write("<h1>")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine(" web application</h1>")
		Generator.Write("This screen is the front screen for the '")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("' web application.")
		Generator.WriteLine("<br/>")
		' The left-hand menu is not written here.
		Generator.WriteLine("Use the menu on the left of the screen to navigate this system.")
		Generator.WriteLine("</body>")
		Generator.WriteLine("</html>")
	End Sub 'GenerateCode

End Class
