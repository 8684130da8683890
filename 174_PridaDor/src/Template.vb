' Reports whether a table named tblname is in an ADOTables collection, stopping at the first
' match.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


Partial Public Class Template
#Region "Edit Section"

    Public Function TableExists(ByVal tblname As String, ByVal tbls As ADOTables) As Boolean
        Dim tbl As ADOTable
        For Each tbl In tbls
            If tbl.TableName = tblname Then
                Return True
            End If
        Next
        ' Reached when the collection is empty or no name matches.
        Return False
    End Function
#End Region
End Class
