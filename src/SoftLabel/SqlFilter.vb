Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The filter of the database link: either free SQL text (Usage Free, the text in SqlUsed) or a
''' list of conditions (Rows) composed into SQL by ComposeSql. It is kept in the project as the
''' XML of SaveToXmlString.
''' </summary>
<Serializable()> _
Public Class SqlFilter

#Region " Nested Enums "
    Public Enum SqlFilterUsage
        Composed
        Free
    End Enum
#End Region

#Region " Members "
    Public SqlUsed As String = ""
    Public Usage As SqlFilterUsage = SqlFilterUsage.Composed
    Public Rows As New List(Of SqlFilterRow)
#End Region

#Region " Instance Methods "
    ''' <summary>
    ''' The WHERE text of the conditions, e.g. "name = 'Pears' AND price > 2". Given a list in
    ''' colParameters, each operand is a "?" instead and its value is added to the list, converted
    ''' to the type of its column where it can be.
    ''' </summary>
    Public Function ComposeSql(ByVal collDataColumns As DataColumnCollection, Optional ByVal colParameters As List(Of Object) = Nothing) As String
        Dim objSB As New System.Text.StringBuilder
        For Each r As SqlFilterRow In Rows
            If objSB.Length > 0 Then objSB.Append(" " & New SqlFilterRow.SqlFilterConcatenationValue(r.Concat).ToSql() & " ")
            objSB.Append(r.ColumnName & " " & New SqlFilterRow.SqlFilterOperatorValue(r.Op).ToSql())
            If r.Op = SqlFilterRow.SqlFilterOperator.NotNull Then Continue For

            Dim typColumn As Type = GetType(String)
            If collDataColumns IsNot Nothing AndAlso r.ColumnName IsNot Nothing AndAlso collDataColumns.Contains(r.ColumnName) Then typColumn = collDataColumns(r.ColumnName).DataType
            Dim strOperand As String = IIf(r.Operand Is Nothing, "", r.Operand)
            Dim objValue As Object = strOperand
            If typColumn IsNot GetType(String) Then
                Try
                    objValue = Convert.ChangeType(strOperand, typColumn)
                Catch ex As Exception
                    objValue = strOperand
                End Try
            End If

            If colParameters IsNot Nothing Then
                objSB.Append(" ?")
                colParameters.Add(objValue)
            ElseIf TypeOf objValue Is String OrElse TypeOf objValue Is Date Then
                objSB.Append(" '" & strOperand.Replace("'", "''") & "'")
            Else
                objSB.Append(" " & Convert.ToString(objValue, Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return objSB.ToString
    End Function

    Public Function SaveToXmlString() As String
        Dim objWriter As New StringWriter
        Dim objSerializer As New XmlSerializer(GetType(SqlFilter))
        objSerializer.Serialize(objWriter, Me)
        Return objWriter.ToString
    End Function
#End Region

#Region " Shared Methods "
    ''' <summary>
    ''' The filter saved by SaveToXmlString; Nothing for an empty or unreadable text.
    ''' </summary>
    Public Shared Function LoadFromXmlString(ByVal strXml As String) As SqlFilter
        If String.IsNullOrEmpty(strXml) Then Return Nothing
        Try
            Dim objSerializer As New XmlSerializer(GetType(SqlFilter))
            Return CType(objSerializer.Deserialize(New StringReader(strXml)), SqlFilter)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

End Class
