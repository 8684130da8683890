' Emits Visual Basic source for a CatUserEntity class that inherits CatUserDomain, writing it line
' by line through the Generator's Write and WriteLine calls. GenerateCode reads its settings from
' Generator.Parameters and first pads the user name to a fixed width. It then reduces the ADO.NET
' client name to a short prefix before writing the header comment, the imports, the namespace and
' the class body. StandardCatchBlock returns a Catch…End Try fragment as a string. The prefix and
' a flag decide its contents, and all its inputs come in as arguments.
Imports System.Text
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

Public Class Template
	Public Sub GenerateCode(ByRef Generator as SchemaGenerator)

		Dim DbPrefix As String

		'REM Fix UserName so its string length is always 20
		Dim UserName As String = Generator.Parameters("UserName") & "                    "
		' Padding before the cut keeps Substring from throwing on short names. For example, "bob"
		' plus 20 spaces is 23 chars and is cut to "bob" and 17 spaces, while a 25-char name keeps
		' only its first 20 chars. This keeps the Build# and Modifications columns of the header
		' aligned.
		UserName = UserName.Substring(0, 20)

		'REM DbPrefix will be used throughout the template acting as a CASE condition
		DbPrefix = Generator.Parameters("ADONETDatabaseClient")
		' Only these two client names are shortened. Any other value, such as "OracleClient",
		' passes through unchanged as the prefix.
		If DbPrefix = "SqlClient" Then
			DbPrefix = "Sql"
		End If
		If DbPrefix = "SqlServerCe" Then
			DbPrefix = "SqlCe"
		End If

		Dim CatchBlock As String = StandardCatchBlock(Generator.Parameters("Namespace"), DbPrefix, Generator.ParametersBooleanWithDefault("FrameworkException", false) )



Generator.WriteLine("' ===============================================================================")
Generator.WriteLine("' Class Name:   CatUserEntity")
Generator.WriteLine("'")
Generator.Write("' Project Name: ")
Generator.write(Generator.Parameters("SystemDescription"))
Generator.WriteLine("")
Generator.WriteLine("'")
Generator.WriteLine("' Description:  Custom extension class for the Domain wrapper class for the")
Generator.WriteLine("'               CatUser Table")
Generator.WriteLine("' ===============================================================================")
Generator.WriteLine("'")
Generator.WriteLine("' Date         Build#  By                   Modifications")
Generator.WriteLine("' ===============================================================================")
Generator.Write("' ")
' The month abbreviation from "MMM" follows the current culture of the machine running the
' generator.
Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
Generator.Write("          ")
Generator.Write(UserName)
Generator.WriteLine(" Initial release")
Generator.WriteLine("'")
Generator.WriteLine("' ===============================================================================")
Generator.WriteLine("")
Generator.WriteLine("Imports System ")
Generator.WriteLine("Imports System.Data ")
Generator.Write("Imports System.Data.")
' This uses the raw client name rather than DbPrefix, so the import becomes a full namespace such
' as System.Data.SqlClient.
Generator.Write(Generator.Parameters("ADONETDatabaseClient"))
Generator.WriteLine("")
Generator.WriteLine("Imports System.Collections ")
Generator.Write("Imports ")
Generator.Write(Generator.Parameters("Namespace"))
Generator.WriteLine(" ")
Generator.WriteLine("Imports System.Runtime.InteropServices ")
' The generated namespace is Namespace.DLNamespace, while the import above brings in only the root
' Namespace.
Generator.Write("Namespace ")
Generator.Write(Generator.Parameters("Namespace"))
Generator.Write(".")
Generator.Write(Generator.Parameters("DLNamespace"))
Generator.WriteLine("")
Generator.WriteLine("")
Generator.WriteLine(" <Serializable(), ComVisible(False)> _")
Generator.WriteLine(" Public Class CatUserEntity ")
Generator.WriteLine("	Inherits CatUserDomain")
Generator.WriteLine("")
Generator.WriteLine("	Public Sub New()")
Generator.WriteLine("		MyBase.New()")
Generator.WriteLine("	End Sub")
Generator.WriteLine("	")
Generator.WriteLine("	'Example of a business rule:")
Generator.WriteLine("	'Limit ShipAddress lenth to 256 chars")
Generator.WriteLine("	'Public Shadows Property ShipAddress() As String")
Generator.WriteLine("	'	Get")
Generator.WriteLine("	'		If MyBase.ShipAddress.Length > 50 Then")
Generator.WriteLine("	'			Return MyBase.ShipAddress.Substring(0, 50)")
Generator.WriteLine("	'		Else")
Generator.WriteLine("	'			Return MyBase.ShipAddress")
Generator.WriteLine("	'		End If")
Generator.WriteLine("	'	End Get")
Generator.WriteLine("	'	Set(ByVal Value As String)")
Generator.WriteLine("	'		MyBase.ShipAddress = value")
Generator.WriteLine("	'	End Set")
Generator.WriteLine("	'End Property")
Generator.WriteLine(" End Class ")
Generator.WriteLine("End Namespace")


	End Sub


	Public Function StandardCatchBlock(ByVal ProjectNamespace as String, ByVal DbPrefix As String, ByVal FrameworkException as Boolean) as String
		'Helper Function which generates a catch block

		Dim builder As New StringBuilder

		' Catch clauses are tested top to bottom, so SqlCeException must come before Exception or
		' it would never be reached. The FrameworkException flag has no effect in this branch.
		If DbPrefix = "SqlCe" Then
			builder.Append("			Catch ex As SqlCeException" & Environment.NewLine)
			builder.Append("				ExceptionPublisher.PublishEx(ex, true)" & Environment.NewLine)
			builder.Append("				Throw ex" & Environment.NewLine)
			builder.Append("			Catch ex As Exception" & Environment.NewLine)
			builder.Append("				ExceptionPublisher.PublishEx(ex, true)" & Environment.NewLine)
			builder.Append("				Throw ex" & Environment.NewLine)
		Else
			builder.Append("			   Catch ex As Exception" & Environment.NewLine)
			If FrameworkException Then
				' The exception type name is built by appending "Exception" to the namespace, so
				' "Acme" gives AcmeException. Only ex.Message is passed to it.
				builder.Append("			     Dim exPublish As " & ProjectNamespace & "Exception = New " & ProjectNamespace & "Exception(ex.Message)" & Environment.NewLine)
				builder.Append("			ExceptionManager.Publish(exPublish)" & Environment.NewLine)
				builder.Append("			Throw exPublish" & Environment.NewLine)
			Else
				builder.Append("			Throw ex" & Environment.NewLine)
			End If
		End If

		' The fragment starts at Catch and ends at End Try, so the caller must already have
		' written the Try and its body.
		builder.Append("			End Try" & Environment.NewLine)
		Return builder.tostring
	End Function

End Class
