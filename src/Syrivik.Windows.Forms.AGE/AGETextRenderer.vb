Imports System.Collections.Specialized

''' <summary>
''' The hidden rich text box that turns a text's RTF into lines of text pieces: one line per
''' paragraph, a new piece at each change of font or colour and one piece for each locked-field
''' token found in the text.
''' </summary>
Public Class AGETextRenderer
    Inherits AGERichTextBoxBase

    Public Function GetTextPieces() As List(Of AGETextLine)
        Dim lstLines As New List(Of AGETextLine)
        Dim intStart As Integer = 0
        mvar_blnHaltRecursion = True
        For Each strParagraph As String In Text.Split(ChrW(10))
            Dim objLine As New AGETextLine
            Dim objPiece As AGETextPiece = Nothing
            Me.Select(intStart, 0)
            objLine.Alignment = SelectionAlignment
            objLine.LineSpacing = ParagraphLineSpacing(lstLines.Count)
            Dim intIndex As Integer = 0
            Do While intIndex < strParagraph.Length
                Me.Select(intStart + intIndex, 1)
                Dim objToken As DictionaryEntry = FindLockedField(strParagraph, intIndex)
                If objToken.Key IsNot Nothing Then
                    objPiece = New AGETextPiece(CStr(objToken.Value), SelectionFont, SelectionColor)
                    objPiece.Key = CStr(objToken.Key)
                    objPiece.Locked = True
                    objLine.Pieces.Add(objPiece)
                    objPiece = Nothing
                    intIndex += CStr(objToken.Value).Length
                Else
                    If objPiece Is Nothing OrElse Not objPiece.Font.Equals(SelectionFont) OrElse _
                       objPiece.ForeColor.ToArgb <> SelectionColor.ToArgb Then
                        objPiece = New AGETextPiece("", SelectionFont, SelectionColor)
                        objLine.Pieces.Add(objPiece)
                    End If
                    objPiece.Text &= strParagraph.Chars(intIndex)
                    objPiece.DisplayText = objPiece.Text
                    intIndex += 1
                End If
            Loop
            ' An empty paragraph still keeps its font, for the line height and for the barcode.
            If objLine.Pieces.Count = 0 Then
                Me.Select(intStart, 0)
                objLine.Pieces.Add(New AGETextPiece("", SelectionFont, SelectionColor))
            End If
            lstLines.Add(objLine)
            intStart += strParagraph.Length + 1
        Next
        mvar_blnHaltRecursion = False
        Return lstLines
    End Function

    ''' <summary>
    ''' The locked field whose token starts at intIndex, or an empty entry.
    ''' </summary>
    Private Function FindLockedField(ByVal strParagraph As String, ByVal intIndex As Integer) As DictionaryEntry
        If LockedFields Is Nothing Then Return Nothing
        For Each objEntry As DictionaryEntry In LockedFields
            Dim strToken As String = CStr(objEntry.Value)
            If Not String.IsNullOrEmpty(strToken) AndAlso intIndex + strToken.Length <= strParagraph.Length AndAlso _
               String.CompareOrdinal(strParagraph, intIndex, strToken, 0, strToken.Length) = 0 Then Return objEntry
        Next
        Return Nothing
    End Function

End Class

''' <summary>
''' One paragraph of a text: its pieces, alignment and line spacing (a multiple of the line
''' height: 1, 1.5, 2).
''' </summary>
Public Class AGETextLine
    Public Pieces As New List(Of AGETextPiece)
    Public Alignment As HorizontalAlignment = HorizontalAlignment.Left
    Public LineSpacing As Single = 1.0!
End Class

''' <summary>
''' A run of text in one font and colour, or one locked field. Text is the text as written (the
''' field's token for a locked piece); DisplayText is what is drawn, set by the TextPieceNeeded
''' handlers for locked pieces. Location is the top-left corner inside the text rectangle and
''' Path the outline along the curve for curved text.
''' </summary>
Public Class AGETextPiece
    Public Text As String
    Public DisplayText As String
    Public Key As String
    Public Locked As Boolean
    ''' <summary>
    ''' True when the text will be used as data (a barcode's code) rather than shown.
    ''' </summary>
    Public UntouchableText As Boolean
    Public Font As Font
    Public ForeColor As Color
    Public Location As PointF
    Public Path As System.Drawing.Drawing2D.GraphicsPath

    Public Sub New(ByVal strText As String, ByVal objFont As Font, ByVal clrForeColor As Color)
        Text = strText
        DisplayText = strText
        Font = objFont
        ForeColor = clrForeColor
    End Sub
End Class
