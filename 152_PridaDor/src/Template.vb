Partial Public Class Template

    ''' <summary>
    ''' Returns generated VB source text for the catch clauses of a Try block, closed with End Try;
    ''' FrameworkException only matters when DbPrefix is not "SqlCe".
    ''' </summary>
    Public Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal DbPrefix As String, ByVal FrameworkException As Boolean) As String

	    Dim strCatch As New System.Text.StringBuilder 

           If DbPrefix = "SqlCe" Then

               ' The SqlCeException clause must come before the general Exception clause, because
               ' VB tests catch clauses in order.
               strCatch.Append("			Catch ex As SqlCeException" & System.Environment.NewLine)
               strCatch.Append("				ExceptionPublisher.PublishEx(ex, true)" & System.Environment.NewLine)
               strCatch.Append("				Throw ex" & System.Environment.NewLine)
               strCatch.Append("			Catch ex As Exception" & System.Environment.NewLine)
               strCatch.Append("				ExceptionPublisher.PublishEx(ex, true)" & System.Environment.NewLine)
               strCatch.Append("				Throw ex" & System.Environment.NewLine)

           Else

       		strCatch.Append("			   Catch ex As Exception" & System.Environment.NewLine)

	    If FrameworkException

		    ' The exception type name is the namespace plus "Exception", so "Shop" yields
		    ' ShopException, built from the original message only.
		    strCatch.Append("			     Dim exPublish As " + ProjectNamespace + "Exception = New " & ProjectNamespace & "Exception(ex.Message)" + System.Environment.NewLine)
		    strCatch.Append("			ExceptionManager.Publish(exPublish)" + System.Environment.NewLine)
		    strCatch.Append("			Throw exPublish" + System.Environment.NewLine)
	    Else
		    strCatch.Append("			Throw ex" + System.Environment.NewLine)
	    End If

           End If

	    ' Appended on every path, so the caller must already have emitted the matching Try and its
	    ' body.
	    strCatch.Append("			End Try" + System.Environment.NewLine)

	    Return strCatch.ToString

    End Function


   End Class
