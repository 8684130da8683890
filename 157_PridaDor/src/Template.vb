' Writes a static HTML project notes page through the supplied SchemaGenerator, emitting markup in
' document order. Write is used for inline fragments and WriteLine to finish a line. GenerateCode
' is the single entry point. It reads wizard settings from Generator.Parameters and
' ParametersBooleanWithDefault to fill in the solution name and database user, and to decide which
' list items and sections appear. Each optional block is tested independently, so any combination
' of flags yields a page whose fixed headings and closing tags are still written. The class holds
' no fields, so all state lives in the generator passed in.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Generator is passed ByRef, but only its members are called here and the reference itself is
	''' never reassigned. All output therefore goes through the caller's generator.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
		Generator.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
		Generator.WriteLine("<html>")
		Generator.WriteLine("	<head>")
		' The title is built from three calls so that the solution name lands inline. For example,
		' a SolutionName of Orders renders as "Project Orders Notes".
		Generator.Write("		<title>Project ")
		Generator.Write(Generator.Parameters("SolutionName"))
		Generator.WriteLine(" Notes</title>")
		Generator.WriteLine("		<meta content=""(c) 2003 Brightpath Pty Ltd (www.brightpath.example)"" name=""GENERATOR"">")
		Generator.WriteLine("		<LINK href=""ie4.css"" type=""text/css"" rel=""stylesheet"">")
		Generator.WriteLine("		<LINK href=""ie5.css"" type=""text/css"" rel=""stylesheet"">")
		Generator.WriteLine("	</head>")
		Generator.WriteLine("	<body topMargin=""10"">")
		' Repeats the title text as the visible page heading, so both read from the same
		' SolutionName parameter.
		Generator.Write("		<h1 class=""dtH1"">Project ")
		Generator.Write(Generator.Parameters("SolutionName"))
		Generator.WriteLine(" Notes</h1>")
		Generator.WriteLine("		<p><img alt=""Brightpath Pty Ltd"" src=""fenleTor.gif""></p>")
		Generator.WriteLine("		<br>")
		Generator.WriteLine("		<p>These project notes provides background for the elements used in your project including links to the Microsoft Patterns and Practices web site for individual code blocks and patterns used.  The notes also provides further details which can assist you in configuring or further developing your application.</p>")
		Generator.WriteLine("		<br>")
		Generator.WriteLine("		<p>Version 1.0.0</p>")
		Generator.WriteLine("		<p><a href=""http://www.microsoft.com/resources/practices/completelist.asp""><font color=""gray"">Complete List of patterns &amp; practices</font></a></p>")
		Generator.WriteLine("		<p>")
		Generator.Write("		<p>")
		' Uses the local date of the machine running the generator, formatted as a two-digit day,
		' abbreviated month name and four-digit year. The month abbreviation follows the current
		' culture.
		Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
		Generator.WriteLine("</p>")
		Generator.WriteLine("		<p>")
		Generator.WriteLine("			<H2 class=""dtH1"">")
		Generator.WriteLine("				<p>Introduction</p>")
		Generator.WriteLine("			</H2>")
		Generator.WriteLine("		<p>The generated application represents the first step in developing your new application.  ")
		Generator.WriteLine("		The <i>CAT Automation Framework</i> includes a range of elements that can be configured through ")
		Generator.WriteLine("		the wizard or through the generated application</p>")
		Generator.WriteLine("		<P></P>")
		Generator.WriteLine("		<p>To change parameters that have been set in the wizard simply right click on the solution name ")
		Generator.WriteLine("		using the Solution Explorer in Visual Studio - select Add New Item - this will allow you to add a CAT Blank Web page - a simple")
		Generator.WriteLine("		aspx page which you can quickly modify to meet your requirements - and CAT Web Item - which will allow you to re-run the wizard.  ")
		Generator.WriteLine("		Note that some aspects will be pre-set and can not be changed.</p>")
		Generator.WriteLine("		<P></P>")
		Generator.WriteLine("		<p>The code includes numerous code preservation regions where you can add your own code and have it preserved across re-generation of the application.</p>")
		Generator.WriteLine("		<P></P>")
		Generator.WriteLine("		<H2 class=""dtH1"">")
		Generator.WriteLine("			<p>Component Notes</p>")
		Generator.WriteLine("		</H2>")
		Generator.WriteLine("		<p>The following notes can be useful for background information on the selected ")
		Generator.WriteLine("			code blocks:</p>")
		' Component list: each application block link appears only when its flag is true.
		' ParametersBooleanWithDefault treats a missing flag as False, so with no flags set the
		' list is written empty.
		Generator.WriteLine("		<ul>")
		If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
			Generator.WriteLine("			<li><a href=""http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dnbda/html/cmab.asp"">Configuration ")
			Generator.WriteLine("					Management Application Block</a>.</li>")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
			Generator.WriteLine("			<li><a href=""http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dnbda/html/emab-rm.asp"">Exception ")
			Generator.WriteLine("					Management Application Block</a>.</li>")
		End If
		If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
			Generator.WriteLine("			<li><a href=""http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dnbda/html/uip.asp"">User Interface ")
			Generator.WriteLine("					Process Application Block</a>.</li>")
		End If
		Generator.WriteLine("		</ul>")
		Generator.WriteLine("		<H2 class=""dtH1"">")
		Generator.WriteLine("			Configuration Notes")
		Generator.WriteLine("		</H2>")
		Generator.WriteLine("		<p>The following notes can be useful for configuring/reconfiguring your system:</p>")
		' Configuration list: same pattern as the component list, and it is closed unconditionally
		' after the last optional item.
		Generator.WriteLine("		<ul>")
		If Generator.ParametersBooleanWithDefault("SchemaADO", False) Then
			Generator.WriteLine("			<li><a href=""http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dndotnet/html/adonetprogmsdn.asp"">ADO.NET Programming Notes</a>.</li>")
		End If
		' Unlike the other checks, this reads the raw string parameter and upper-cases it before
		' comparing. Any casing of "registry" therefore matches, and no default is supplied here.
		If Generator.Parameters("ConfigBlockType").ToUpper = "REGISTRY" Then
			Generator.WriteLine("			<li><a href=""http://www.microsoft.com/technet/treeview/default.asp?url=/technet/prodtechnol/windowsserver2003/proddocs/standard/regedit_assign_specacc.asp"">How To: Maintain Registry Security</a>.</li>")
		End If
		' Security note is written only when FrameworkSecurity is true and is emitted as a single
		' list item.
		If Generator.ParametersBooleanWithDefault("FrameworkSecurity", False) Then
			Generator.WriteLine("			")
			Generator.WriteLine("			<li>You have chosen to implement security in this project.")
			Generator.WriteLine("			<br>")
			Generator.WriteLine("			Your initial administration account is set to 'admin@test.com' with a password of 'password!' and a test user account of 'user@test.com' with a password of 'password!'.")
			Generator.WriteLine("			<br>More details on security can be found here:-<a href=""http://msdn.microsoft.com/security/"">Security Setup and Notes</a>.")
			Generator.WriteLine("			</li>			")
		End If
		' The stored procedure note tells the reader to run the creation script before the
		' permissions script, since the grants apply to procedures the first script creates.
		' DatabaseUser is spliced between single quotes, so webuser renders as 'webuser'.
		If Generator.ParametersBooleanWithDefault("GenerateStoredProcedures", False) Then
			Generator.WriteLine("			")
			Generator.WriteLine("			<li>You have selected Stored Procedures as your database access method.")
			Generator.WriteLine("			<br />")
			Generator.WriteLine("			2 sql scripts have been created in an 'SqlScripts' directory under your new applications web directory.")
			Generator.WriteLine("			<br />")
			Generator.WriteLine("			Please run the 'SQLServerStoredProcs.sql' script first in order to create the stored procedures necessary to allow your site to access the database.")
			Generator.WriteLine("			<br />")
			Generator.Write("			Then run the 'SQLServerStoredProcsGrantPermissions.sql' script in order to allow the '")
			Generator.Write(Generator.Parameters("DatabaseUser"))
			Generator.WriteLine("' user to access these new stored procedures.")
			Generator.WriteLine("			<br />")
			Generator.WriteLine("			Failure to follow these steps will leave your new application in a defective state.")
			Generator.WriteLine("			</li>")
		End If
		' Written regardless of flags, and it only affects whitespace in the output.
		Generator.WriteLine("			")
		' The SMTP link depends on the exception e-mail option rather than on the exception block
		' flag, so either can appear without the other.
		If Generator.ParametersBooleanWithDefault("ExceptionSendEmail", False) Then
			Generator.WriteLine("			<li><a href=""http://www.microsoft.com/technet/treeview/default.asp?url=/technet/prodtechnol/windowsserver2003/proddocs/standard/smtp_admin_configuring_virtual_server.asp"">SMTP Configuration</a>.</li>")
		End If
		Generator.WriteLine("		</ul>")
		' The Sub Systems heading appears only with ResourceSubSystem. The inner check tests the
		' same flag, so the inner list is written exactly when the heading is.
		If Generator.ParametersBooleanWithDefault("ResourceSubSystem", False) Then
			Generator.WriteLine("		<h2 class=""dtH1"">")
			Generator.WriteLine("			Sub Systems")
			Generator.WriteLine("		</h2>		")
			If Generator.ParametersBooleanWithDefault("ResourceSubSystem", False) Then
				Generator.WriteLine("			<ul>")
				Generator.WriteLine("				<li>")
				Generator.WriteLine("					You have chosen to include the Content Management sub system.")
				Generator.WriteLine("					<br />")
				Generator.WriteLine("					You can set up new resources by selecting the Admin > Maintain Resources screen from the menu.")
				Generator.WriteLine("					<br />")
				Generator.WriteLine("					Your users can search for resources using the Find Resources screen from the menu.")
				Generator.WriteLine("				</li>")
				Generator.WriteLine("			</ul>")
			End If
		End If
		' Body and html are closed outside every conditional, so each flag combination ends with
		' the same closing tags.
		Generator.WriteLine("	</body>")
		Generator.WriteLine("</html>")
	End Sub

End Class
