' Stand-in replacement for the outside J4L.RBarcode library: the POSTNET encoding, which ZXing.Net
' has no writer for.

Partial Public Class Rbarcode1D

    ''' <summary>
    ''' The five bars of each digit, True = tall: two tall and three short, weighted 7 4 2 1 0
    ''' (0 is 7 + 4).
    ''' </summary>
    Private Shared ReadOnly svar_strPostnetDigits() As String = {"11000", "00011", "00101", "00110", "01001", "01010", "01100", "10001", "10010", "10100"}

    ''' <summary>
    ''' The bars of a POSTNET code (True = tall): a tall frame bar, five bars a digit, the check
    ''' digit that makes the digits' sum a multiple of 10 when blnCheckDigit, a tall frame bar.
    ''' </summary>
    Private Shared Function EncodePostnet(ByVal strCode As String, ByVal blnCheckDigit As Boolean) As Boolean()
        Dim objBars As New List(Of Boolean), intSum As Integer = 0, ch As Char
        For Each ch In strCode
            If ch < "0"c OrElse ch > "9"c Then Throw New ArgumentException("POSTNET takes digits only.")
            intSum += AscW(ch) - 48
        Next
        If blnCheckDigit Then strCode &= CStr((10 - intSum Mod 10) Mod 10)

        objBars.Add(True)
        For Each ch In strCode
            For Each chBar As Char In svar_strPostnetDigits(AscW(ch) - 48)
                objBars.Add(chBar = "1"c)
            Next
        Next
        objBars.Add(True)
        Return objBars.ToArray()
    End Function
End Class
