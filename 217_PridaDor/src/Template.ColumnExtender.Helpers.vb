' Helper routines for a column wrapper that turn raw text into values a template can use. One
' parses an integer with a silent fallback to zero, and two others split a "schema.table" name at
' its first dot into its parts. A private mapper turns a C# type name into the name of a matching
' TypeConversion method. It returns that name as text and does not convert any data itself.
Imports System.Xml.Serialization
Imports CommonObjects
Imports PelnoBex
Imports CSharpClassTemplates
Imports SchemaHandlerADO
Imports System.Windows.Forms
Imports TemplateData


Imports BaseServices
Imports System.Configuration.ConfigurationManager

Partial Public Class Template
    Partial Public Class ColumnExtender
        Inherits PelnoBex.SchemaHandler.SchemaHandlerADO.ADOColumn


        ''' <summary>
        ''' Any text that Integer.Parse rejects returns 0, whether it is empty, non-numeric, Nothing
        ''' or out of range. A result of 0 therefore cannot tell "0" apart from a failed parse. For
        ''' example, "42" gives 42 and "4x" gives 0.
        ''' </summary>
        Public Function ExtractInteger(ByVal RawText As String) As Integer
            Dim RightNum As Integer = 0
            Try
                RightNum = Integer.Parse(RawText)
            Catch
                RightNum = 0
            End Try

            Return RightNum
        End Function

        Public Function GetSchemaName(ByVal TableName As String) As String
            Dim SchemaName As String = String.Empty

            ' Only the first dot counts, so "a.b.c" gives schema "a". A Nothing argument throws
            ' here, because IndexOf is called on it.
            Dim Location As Integer = TableName.IndexOf(".")

            ' A name with no dot has no schema, so the result is String.Empty rather than a
            ' default schema.
            If (Location <> -1) Then
                SchemaName = TableName.Substring(0, Location)
            End If

            Return SchemaName
        End Function

        ''' <summary>
        ''' This is the counterpart of GetSchemaName. "dbo.Orders" gives "Orders", and a name with
        ''' no dot comes back unchanged.
        ''' </summary>
        Public Function GetTableName(ByVal TableName As String) As String
            Dim RealTableName As String = TableName

            Dim Location As Integer = TableName.IndexOf(".")

            If (Location <> -1) Then
                ' The split is at the first dot, so "a.b.c" gives "b.c" and keeps any later dots.
                RealTableName = TableName.Substring(Location + 1)
            End If

            Return RealTableName
        End Function


        ''' <summary>
        ''' Each plain type keyword and its "?" nullable form map to separate Convert and
        ''' ConvertToNullable method names.
        ''' </summary>
        Private Function ConvertToFunction(ByVal CLRNullableVariableType As String) As String
            Dim TypeConversionString As String = ""
            Select Case CLRNullableVariableType
                Case "bool"
                    TypeConversionString = "TypeConversion.ConvertToBoolean"
                Case "bool?"
                    TypeConversionString = "TypeConversion.ConvertToNullableBoolean"
                Case "int"
                    TypeConversionString = "TypeConversion.ConvertToInt"
                Case "int?"
                    TypeConversionString = "TypeConversion.ConvertToNullableInt"
                Case "long"
                    TypeConversionString = "TypeConversion.ConvertToLong"
                Case "long?"
                    TypeConversionString = "TypeConversion.ConvertToNullableLong"
                Case "short"
                    TypeConversionString = "TypeConversion.ConvertToShort"
                Case "short?"
                    TypeConversionString = "TypeConversion.ConvertToNullableShort"
                Case "float"
                    TypeConversionString = "TypeConversion.ConvertToFloat"
                Case "float?"
                    TypeConversionString = "TypeConversion.ConvertToNullableFloat"
                Case "double"
                    TypeConversionString = "TypeConversion.ConvertToDouble"
                Case "double?"
                    TypeConversionString = "TypeConversion.ConvertToNullableDouble"
                Case "DateTime"
                    TypeConversionString = "TypeConversion.ConvertToDateTime"
                Case "DateTime?"
                    TypeConversionString = "TypeConversion.ConvertToNullableDateTime"
                Case "Decimal"
                    TypeConversionString = "TypeConversion.ConvertToDecimal"
                Case "Decimal?"
                    TypeConversionString = "TypeConversion.ConvertToNullableDecimal"
                Case "Byte"
                    TypeConversionString = "TypeConversion.ConvertToByte"
                Case "Byte?"
                    TypeConversionString = "TypeConversion.ConvertToNullableByte"
                Case "string"
                    TypeConversionString = "TypeConversion.ConvertToString"
                ' Any type name not listed above falls back to ConvertToString, so the result is
                ' never empty.
                Case Else
                    TypeConversionString = "TypeConversion.ConvertToString"
            End Select

            Return TypeConversionString
        End Function

    End Class
End Class
