' Emits the Visual Basic source of a serializable exception class through the passed generator's
' Write and WriteLine calls, placing it in a namespace taken from the generator's "Namespace"
' parameter.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.COMException


Imports Microsoft.Win32

Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator


Public Class Template


	Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)

		Generator.WriteLine("Imports System ")

		Generator.WriteLine("Imports System.Runtime.Serialization ")

		' Write adds no line break, so the keyword, the parameter value and the trailing WriteLine
		' together form one line of output.
		Generator.Write("Namespace ")

		' The parameter value is inserted as is, so the output compiles only if it is a valid
		' namespace name.
		Generator.Write(Generator.Parameters("Namespace"))

		Generator.WriteLine(" ")

		Generator.WriteLine("")

		Generator.WriteLine(" <Serializable()> _ ")
		Generator.WriteLine(" Public Class Exception ")
		Generator.WriteLine(" Inherits BaseApplicationException ")
		Generator.WriteLine("")
		Generator.WriteLine("   Public Sub New() ")
		Generator.WriteLine("     MyBase.New ")
		Generator.WriteLine("   End Sub ")
		Generator.WriteLine("")
		Generator.WriteLine("   Public Sub New(ByVal message As String) ")
		Generator.WriteLine("     MyBase.New(message) ")
		Generator.WriteLine("   End Sub ")
		Generator.WriteLine("")
		' The emitted class is named Exception, which hides System.Exception inside that
		' namespace, so the inner-exception parameter must stay fully qualified.
		Generator.WriteLine("   Public Sub New(ByVal message As String, ByVal inner As System.Exception) ")
		Generator.WriteLine("     MyBase.New(message, inner) ")
		Generator.WriteLine("   End Sub ")
		Generator.WriteLine("")
		' This protected constructor is what lets the type marked Serializable above be rebuilt
		' during deserialization.
		Generator.WriteLine("   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext) ")
		Generator.WriteLine("     MyBase.New(info, context) ")
		Generator.WriteLine("   End Sub ")
		Generator.WriteLine(" End Class ")
		' This closes the namespace opened earlier, since the writes come out in call order.
		Generator.WriteLine("End Namespace")
		Generator.WriteLine("")

	End Sub

End Class
