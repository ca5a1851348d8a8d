' Holds one condition of a SQL filter: how it joins the previous condition (AND/OR), a column
' name, a comparison operator and the operand text. The two nested wrapper classes convert the
' enum values to and from their SQL keyword text, and ToSql returns that same text. Text that
' isn't recognized maps to SqlNoOp, which in turn renders as an empty string.
Option Explicit On

Imports System.Data.SqlClient
Imports Syrivik.Windows.Forms.PrintPreview
Imports Syrivik.Windows.Forms.Registry
Imports Syrivik.Windows.Forms.AGE.Barcode
Imports Syrivik.Windows.Forms.MDI

<Serializable()> _
Public Class SqlFilterRow
#Region " Members "
  Public Concat As SqlFilterConcatenation
  Public ColumnName As String
  Public Op As SqlFilterOperator
  Public Operand As String
#End Region

#Region " Constructors "
  ''' <summary>
  ''' Leaves ColumnName and Operand as Nothing; because both enums default to 0, Concat starts as
  ''' SqlAnd and Op as Eq, not SqlNoOp.
  ''' </summary>
  Public Sub New()
  End Sub
  ''' <summary>
  ''' Stores the four arguments unchanged, with no validation, so a Nothing column name or operand
  ''' is kept as given.
  ''' </summary>
  Public Sub New(ByVal enuConcat As SqlFilterConcatenation, _
                 ByVal strColumnName As String, _
                ByVal enuOp As SqlFilterOperator, _
                 ByVal strOperand As String)
    Me.Concat = enuConcat
    Me.ColumnName = strColumnName
    Me.Op = enuOp
    Me.Operand = strOperand
  End Sub
#End Region

#Region " Nested Classes "
  Public Class SqlFilterConcatenationValue
    Public Value As SqlFilterConcatenation

#Region " Shared Methods "
    ''' <summary>
    ''' Matching is exact and case-sensitive, so "and" or " AND" falls through to SqlNoOp.
    ''' </summary>
    Public Shared Function FromString(ByVal strValue As String) As SqlFilterConcatenation
      Select Case strValue
        Case "AND"
          Return SqlFilterConcatenation.SqlAnd
        Case "OR"
          Return SqlFilterConcatenation.SqlOr
        Case Else
          Return SqlFilterConcatenation.SqlNoOp
      End Select
    End Function
#End Region

#Region " Instance Methods "
    Public Overrides Function ToString() As String
      Select Case Me.Value
        Case SqlFilterConcatenation.SqlAnd
          Return "AND"
        Case SqlFilterConcatenation.SqlOr
          Return "OR"
        ' SqlNoOp and any undefined numeric value give "", and FromString("") maps back to
        ' SqlNoOp.
        Case Else
          Return ""
      End Select
    End Function
    Public Function ToSql() As String
      Return Me.ToString
    End Function
#End Region

#Region " Constructor "
    Public Sub New(ByVal enuVal As SqlFilterConcatenation)
      Me.Value = enuVal
    End Sub
#End Region
  End Class

  Public Class SqlFilterOperatorValue
    Public Value As SqlFilterOperator

#Region " Shared Methods "
    Public Shared Function FromString(ByVal strValue As String) As SqlFilterOperator
      Select Case strValue
        Case "="
          Return SqlFilterOperator.Eq
        Case ">="
          Return SqlFilterOperator.GE
        Case ">"
          Return SqlFilterOperator.GT
        Case "<="
          Return SqlFilterOperator.LE
        Case "<"
          Return SqlFilterOperator.LT
        Case "<>"
          Return SqlFilterOperator.NotEq
        ' Must match with single spaces and upper case; "is not null" yields SqlNoOp.
        Case "IS NOT NULL"
          Return SqlFilterOperator.NotNull
        Case Else
          Return SqlFilterOperator.SqlNoOp
      End Select
    End Function
#End Region

#Region " Instance Methods "
    Public Overrides Function ToString() As String
      Select Case Me.Value
        Case SqlFilterOperator.Eq
          Return "="
        Case SqlFilterOperator.GE
          Return ">="
        Case SqlFilterOperator.GT
          Return ">"
        Case SqlFilterOperator.LE
          Return "<="
        Case SqlFilterOperator.LT
          Return "<"
        Case SqlFilterOperator.NotEq
          Return "<>"
        Case SqlFilterOperator.NotNull
          Return "IS NOT NULL"
        ' Returns "" for SqlNoOp or an out-of-range value such as 7.
        Case Else
          Return ""
      End Select
    End Function
    Public Function ToSql() As String
      Return Me.ToString
    End Function
#End Region

#Region " Constructor "
    Public Sub New(ByVal enuVal As SqlFilterOperator)
      Me.Value = enuVal
    End Sub
#End Region
  End Class
#End Region

#Region " Nested Enums "
  ''' <summary>
  ''' SqlNoOp is -1, so the following members count from 0: SqlAnd = 0, SqlOr = 1.
  ''' </summary>
  Public Enum SqlFilterConcatenation
    SqlNoOp = -1
    SqlAnd
    SqlOr
  End Enum
  ''' <summary>
  ''' With SqlNoOp at -1, Eq = 0, NotEq = 1 and so on up to GE = 5 and NotNull = 6.
  ''' </summary>
  Public Enum SqlFilterOperator
    SqlNoOp = -1
    Eq
    NotEq
    LT
    LE
    GT
    GE
    NotNull
  End Enum
#End Region

End Class
