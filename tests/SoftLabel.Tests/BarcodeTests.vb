Imports J4L.RBarcode
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

Public Class BarcodeTests

    ''' <summary>
    ''' Paints the barcode at (20, 10) of a white bitmap, as the label does after its translation.
    ''' </summary>
    Private Shared Function PaintToBitmap(ByVal objBC As Rbarcode1D) As Bitmap
        Dim bmp As New Bitmap(400, 120)
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.White)
            gr.TranslateTransform(20, 10)
            objBC.paintBarcode(gr)
        End Using
        Return bmp
    End Function

    Private Shared Function ReadBack(ByVal bmp As Bitmap, ByVal enuFormat As ZXing.BarcodeFormat) As String
        Dim objReader As New ZXing.BarcodeReader()
        objReader.Options.PossibleFormats = New List(Of ZXing.BarcodeFormat) From {enuFormat}
        objReader.Options.TryHarder = True
        Dim objResult As ZXing.Result = objReader.Decode(bmp)
        Return If(objResult Is Nothing, Nothing, objResult.Text)
    End Function

    ''' <summary>
    ''' A 3 x 1.5 inch label holding one barcode whose text is strCode, typed as the editor types
    ''' it, drawn as the printer draws it at 300 dpi (3 pixels a hundredth of an inch).
    ''' </summary>
    Private Shared Function DrawLabel(ByVal strCode As String, ByVal blnPrintableOnly As Boolean) As Bitmap
        Dim objEditor As New TorviTix()
        Dim objContext As New AGEContext()
        objContext.SetMeasurementUnit(AGEContext.MeasurementUnits.Inches)
        objContext.SetWorldSize(New SizeF(3, 1.5))
        objContext.SetTemporaryEditor(objEditor)
        Dim objBC As New AGEDrawableBarcode()
        objBC.BarcodeType = Rbarcode1D.tbarType.tbarEAN13
        ' A white frame keeps the quiet zone after the end guard free.
        objBC.PenColor = Color.White
        objBC.Left = 20 : objBC.Top = 20 : objBC.Width = 100 : objBC.Height = 80
        Using rtb As New AGERichTextBox()
            rtb.Text = strCode
            objBC.RtfText = rtb.Rtf
        End Using
        objContext.AddNew(objBC)

        Dim bmp As New Bitmap(900, 450)
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.White)
            gr.ScaleTransform(3, 3)
            objContext.Draw(gr, blnPrintableOnly)
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub LabelWithAnEan13BarcodeReadsBackWithItsCheckDigit()
        Using bmp As Bitmap = DrawLabel("400638133393", True)
            Assert.Equal("4006381333931", ReadBack(bmp, ZXing.BarcodeFormat.EAN_13))
        End Using
    End Sub

    <Fact>
    Public Sub LettersInAnEan13BarcodeShowTheRedCross()
        Using bmp As Bitmap = DrawLabel("40063813339A", False)
            Assert.Null(ReadBack(bmp, ZXing.BarcodeFormat.EAN_13))
            ' The cross runs from the top left corner (20, 20) to (120, 100).
            Dim clr As Color = bmp.GetPixel(3 * 70, 3 * 60)
            Assert.True(clr.R > 200 AndAlso clr.G < 100, "red at the centre, not " & clr.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub Code128IsDrawnInTheSetChosen()
        Dim objBC As New Rbarcode1D With {.BarType = Rbarcode1D.tbarType.bc_Code128, .BarCode128Set = Rbarcode1D.tCode128Type.tCode128TypeB, .Code = "Label-42", .Xsize = 2, .BarHeight = 60, .BarleftMargin = 1}
        Using bmp As Bitmap = PaintToBitmap(objBC)
            Assert.Equal("Label-42", ReadBack(bmp, ZXing.BarcodeFormat.CODE_128))
        End Using
        ' Set C holds digit pairs only.
        objBC.BarCode128Set = Rbarcode1D.tCode128Type.tCode128TypeC
        Assert.ThrowsAny(Of ArgumentException)(Sub() PaintToBitmap(objBC).Dispose())
    End Sub

    <Fact>
    Public Sub PostnetHasFiveBarsADigitAndACheckDigit()
        Dim objBC As New Rbarcode1D With {.BarType = Rbarcode1D.tbarType.tbarPOSTNET, .Code = "12345", .Xsize = 2, .Nsize = 1, .BarPostnetHeightTallBar = 20, .BarPostnetHeightShortBar = 8, .BarDrawText = False, .BarleftMargin = 0}
        Dim strBars As String = ""
        Using bmp As Bitmap = PaintToBitmap(objBC)
            ' Bar i covers x = 20 + 4i; a tall bar is dark 15 pixels above the common bottom line.
            For i As Integer = 0 To 31
                Assert.True(bmp.GetPixel(21 + 4 * i, 29).R < 128, "bar " & i)
                Assert.True(bmp.GetPixel(23 + 4 * i, 29).R >= 128, "space after bar " & i)
                strBars &= If(bmp.GetPixel(21 + 4 * i, 15).R < 128, "1", "0")
            Next
            Assert.True(bmp.GetPixel(21 + 4 * 32, 29).R >= 128, "no 33rd bar")
        End Using
        ' Frame, 1 2 3 4 5, check digit 5 (15 + 5 = 20), frame.
        Assert.Equal("1" & "00011" & "00101" & "00110" & "01001" & "01010" & "01010" & "1", strBars)
    End Sub
End Class
