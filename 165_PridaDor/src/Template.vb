' Helpers for a code-generation template. They map a type name to the name of a conversion routine
' to emit, split dotted "schema.table" names into their parts, and test whether a table name
' appears in a table collection. HasTabChildrenCheck uses TableExists and the generator's XML
' lookup to decide whether the current table has qualifying child relationships.
Imports PelnoBex
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator

Partial Public Class Template

  ''' <summary>
  ''' Returns the routine name as text for the generated code, not something callable here. Matching
  ''' is exact string comparison, so unlisted names such as "decimal" or "char" fall to Else and get
  ''' ConvertToString, the same as "string".
  ''' </summary>
  Public Function ConvertToFunction(ByVal CLRNullableVariableType As String) As String
    Dim ConvertFunctionName As String = ""

    Select Case CLRNullableVariableType
      Case "bool"
        ConvertFunctionName = "TypeConversion.ConvertToBoolean"
      Case "bool?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableBoolean"
      Case "int"
        ConvertFunctionName = "TypeConversion.ConvertToInt"
      Case "int?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableInt"
      Case "long"
        ConvertFunctionName = "TypeConversion.ConvertToLong"
      Case "long?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableLong"
      Case "short"
        ConvertFunctionName = "TypeConversion.ConvertToShort"
      Case "short?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableShort"
      Case "float"
        ConvertFunctionName = "TypeConversion.ConvertToFloat"
      Case "float?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableFloat"
      Case "double"
        ConvertFunctionName = "TypeConversion.ConvertToDouble"
      Case "double?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableDouble"
      Case "DateTime"
        ConvertFunctionName = "TypeConversion.ConvertToDateTime"
      Case "DateTime?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableDateTime"
      Case "Decimal"
        ConvertFunctionName = "TypeConversion.ConvertToDecimal"
      Case "Decimal?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableDecimal"
      Case "Byte"
        ConvertFunctionName = "TypeConversion.ConvertToByte"
      Case "Byte?"
        ConvertFunctionName = "TypeConversion.ConvertToNullableByte"
      Case "string"
        ConvertFunctionName = "TypeConversion.ConvertToString"
      Case Else
        ConvertFunctionName = "TypeConversion.ConvertToString"
    End Select
    Return ConvertFunctionName
  End Function

  Function TableExists(ByVal tblname As String, ByVal tbls As ADOTables) As Boolean
    ' Scans the collection in order and stops at the first equal name. An empty collection returns
    ' False.
    For Each tbl As ADOTable In tbls
       If tbl.TableName = tblname Then
          Return True
       End If
    Next
    Return False
  End Function

  Function GetSchemaName(ByVal TableName As String) As String
    Dim schema As String = String.Empty
    Dim lPos As Integer
    ' Splits at the first dot, so "dbo.Orders" gives "dbo" and "a.b.c" gives "a". A name without a
    ' dot gives String.Empty.
    lPos = TableName.IndexOf(".")
    If (lPos <> -1) Then
        schema = TableName.Substring(0, lPos)
    End If
    Return schema
  End Function

  Function GetTableName(ByVal TableName As String) As String
    Dim table As String = TableName
    Dim lPos As Integer
    ' Also splits at the first dot, so "dbo.Orders" gives "Orders" and "a.b.c" gives "b.c". A name
    ' without a dot is returned unchanged.
    lPos = TableName.IndexOf(".")
    If (lPos <> -1) Then
        table = TableName.Substring(lPos + 1)
    End If
    Return table
  End Function

   Function HasTabChildrenCheck(ByRef Generator as SchemaGenerator) As Boolean
      Dim CountTabRelationship As Integer = 0
      For Each rel As ADORelationship In Generator.Table.ChildRelationships
          ' Relationships whose foreign-key table is not among Generator.Tables are skipped
          ' without reading their settings.
          If TableExists(rel.FKTableName, Generator.Tables) Then
             Dim CustomParam As String = rel.FindCustomParam("SelectRelationship")
             Dim relationShipValue As String = Generator.GetXMLElement(CustomParam,"RelationshipSelect", "True")
             Dim collectionValue As String = Generator.GetXMLElement(CustomParam,"RelationshipChildCollection", "True")
             Dim ChildValue As String = Generator.GetXMLElement(CustomParam, "RelationshipChildTabControl")
             ' All three settings must match exactly. A relationship with the tab setting but
             ' RelationshipSelect "False" is not counted.
             If relationShipValue = "True" AndAlso collectionValue = "True" AndAlso ChildValue = "Show As Tab" Then
                CountTabRelationship = CountTabRelationship + 1
             End If
          End If
       Next
      ' A single qualifying relationship is enough to return True. The count itself is not
      ' returned.
      If CountTabRelationship > 0 Then
          Return True
      Else
          Return False
      End If
    End Function
End Class
