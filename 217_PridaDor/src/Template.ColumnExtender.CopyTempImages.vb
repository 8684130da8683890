' Builds C# source text for the ImageField display type that copies a temporary image into the row
' identified by the table's primary key. The emitted code fills a where-clause string from every
' primary key column, sets connection, table, key and caption properties on an object named by
' DisplayTypeName, adds a preservation region, then calls CopyTemporaryImage. The Generator,
' adoTable and ColumnDisplayType fields feed this output.
Imports PelnoBex.BaseServices
Imports PelnoBex.SchemaHandler


Partial Public Class Template


	Partial Public Class ColumnExtender
		Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn
		''' <summary>
		''' In the ImageField case, adoTable supplies the primary key columns and table names and
		''' Generator supplies the preservation region, so both must be set before the call.
		''' </summary>
		Dim Generator As SchemaHandlerADO.SchemaGenerator
		Dim adoTable As SchemaHandlerADO.ADOTable
		Dim ColumnDisplayType As String

		Public Function CopyTempImagesCS() As String
      Dim strView As String = ""
      
      ' Only "ImageField" produces output; any other value returns the empty string.
      Select Case ColumnDisplayType
        Case "ImageField"
          strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "// Copy Temporary Image" & vbCrLf
          strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "string " & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause = """";" & vbCrLf
				' The separator is empty for the first predicate and " AND " afterwards, so the
				' clause never starts with AND.
				Dim strSeparator As String = ""
				For Each CurColumn As SchemaHandlerADO.ADOColumn In adoTable.PKColumns
					If CurColumn.DefaultControlType = "checkbox" Then
            ' Checkbox keys compare with a quoted value from EncodeSqlBoolean.
            strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause += """ & strSeparator & CurColumn.SqlEncodedColumnNameEscapedCS & " = '"" + StringHandling.EncodeSqlBoolean(obj." & CurColumn.PascalCaseName & ") + ""'"";" & vbCrLf
					ElseIf CurColumn.DefaultControlType = "DatePicker" Then
            ' A DatePicker key becomes a whole-day range, so one column adds two predicates: ">=
            ' date" and then "<= date-only 23:59:59.999".
            strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause += """ & strSeparator & CurColumn.SqlEncodedColumnNameEscapedCS & " >= '"" + StringHandling.MakeSqlServerDate(obj." & CurColumn.PascalCaseName & ".ToString()) + ""'"";" & vbCrLf
            ' The separator is set here because the upper bound always follows the lower bound.
            strSeparator = " AND "
            strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause += """ & strSeparator & CurColumn.SqlEncodedColumnNameEscapedCS & " <= '"" + StringHandling.MakeSqlServerDateOnly(obj." & CurColumn.PascalCaseName & ".ToString()) + "" 23:59:59.999'"";" & vbCrLf
					Else
						If CurColumn.IsNumeric Then
              ' Numeric keys are appended unquoted, straight from the object property.
              strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause += """ & strSeparator & CurColumn.SqlEncodedColumnNameEscapedCS & " = "" + obj." & CurColumn.PascalCaseName & ";" & vbCrLf
						Else
              ' Other keys are quoted and passed through EncodeSql.
              strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause += """ & strSeparator & CurColumn.SqlEncodedColumnNameEscapedCS & " = '"" + StringHandling.EncodeSql(obj." & CurColumn.PascalCaseName & ") + ""'"";" & vbCrLf
						End If
					End If
					strSeparator = " AND "
				Next
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".ConnectionName = """ & Me.ConnectionNameDefault & "ConnectionString"";" & vbCrLf
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".QualifiedTableName = """ & adoTable.SqlEncodedFullTableNameEscapedCS & """;" & vbCrLf
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".TableName = """ & adoTable.TableName & """;" & vbCrLf
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".WhereClause = " & Me.DisplayTypeName(ColumnDisplayType) & "WhereClause;" & vbCrLf
        ' KeyID, KeyField and Caption use only the first primary key column, so PKColumns needs at
        ' least one entry or Item(0) fails. With a composite key, only the where clause uses the
        ' rest.
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".KeyID = txtOriginalValue" & adoTable.PKColumns.Item(0).PascalCaseName & ".Text;" & vbCrLf
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".ImageFieldName = """ & Me.PascalCaseName & """;" & vbCrLf
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".KeyField = """ & adoTable.PKColumns.Item(0).PascalCaseName & """;" & vbCrLf
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".Caption = ""Photo for " & adoTable.PKColumns.Item(0).PascalCaseName & " ID:"" + obj." & adoTable.PKColumns.Item(0).PascalCaseName & ";" & vbCrLf
        ' The preservation region sits after all property assignments and before the copy call, so
        ' any settings placed in it apply first.
        strView &= Generator.CodePreservationRegion("CopyTempImage" & Me.DisplayTypeName(ColumnDisplayType) & "AdditionalSettings") & vbCrLf

        ' The copy runs only after the where clause and every property have been assigned.
        strView &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Me.DisplayTypeName(ColumnDisplayType) & ".CopyTemporaryImage();" & vbCrLf
      End Select

      Return strView
		End Function



	End Class

End Class
