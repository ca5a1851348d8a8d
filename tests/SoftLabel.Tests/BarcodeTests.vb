Imports J4L.RBarcode
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

Public Class BarcodeTests

    ''' <summary>
    ''' Restricts the reader to the one format under test and sets TryHarder, which makes it search
    ''' the image more thoroughly, so a failure means the barcode really can't be read. When nothing
    ''' decodes, Decode returns Nothing and so does this function, which lets a test assert that a
    ''' label is unreadable.
    ''' </summary>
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
    Private Shared Function DrawLabel(ByVal strCode As String, ByVal blnPrintableOnly As Boolean, _
            Optional ByVal enuType As Rbarcode1D.tbarType = Rbarcode1D.tbarType.tbarEAN13, _
            Optional ByVal enuSet As Rbarcode1D.tCode128Type = Rbarcode1D.tCode128Type.tCode128TypeC) As Bitmap
        Dim objEditor As New TorviTix()
        Dim objContext As New AGEContext()
        objContext.SetMeasurementUnit(AGEContext.MeasurementUnits.Inches)
        objContext.SetWorldSize(New SizeF(3, 1.5))
        objContext.SetTemporaryEditor(objEditor)
        Dim objBC As New AGEDrawableBarcode()
        objBC.BarcodeType = enuType
        objBC.BarCode128Set = enuSet
        ' A white frame keeps the quiet zone after the end guard free.
        objBC.PenColor = Color.White
        ' Placement is in hundredths of an inch. The box runs from (20, 20) to (120, 100), which
        ' the ScaleTransform below turns into pixels 60 to 360 across and 60 to 300 down.
        objBC.Left = 20 : objBC.Top = 20 : objBC.Width = 100 : objBC.Height = 80
        Using rtb As New AGERichTextBox()
            ' The code reaches the barcode as RTF, made here by a rich text box from plain text,
            ' because the drawable takes its content through RtfText.
            rtb.Text = strCode
            objBC.RtfText = rtb.Rtf
        End Using
        objContext.AddNew(objBC)

        ' 900 by 450 pixels is the 3 by 1.5 inch label at 300 dpi.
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
        ' EAN-13 check digit: weights 1 and 3 alternate over 4 0 0 6 3 8 1 3 3 3 9 3, giving a sum
        ' of 89. Ten minus 9 is 1, so the reader returns the twelve typed digits with 1 appended.
        Using bmp As Bitmap = DrawLabel("400638133393", True)
            Assert.Equal("4006381333931", ReadBack(bmp, ZXing.BarcodeFormat.EAN_13))
        End Using
    End Sub

    <Fact>
    Public Sub LettersInAnEan13BarcodeShowTheRedCross()
        ' The printable-only flag is False here, unlike in the read-back tests, and the letter A
        ' makes the text no valid EAN-13, so the reader must find nothing.
        Using bmp As Bitmap = DrawLabel("40063813339A", False)
            Assert.Null(ReadBack(bmp, ZXing.BarcodeFormat.EAN_13))
            ' The cross runs from the top left corner (20, 20) to (120, 100).
            Dim clr As Color = bmp.GetPixel(3 * 70, 3 * 60)
            ' Pixel (210, 180) is (70, 60) in hundredths, the middle of the box where both strokes
            ' of the cross meet. The colour is judged by ranges, not by an exact value.
            Assert.True(clr.R > 200 AndAlso clr.G < 100, "red at the centre, not " & clr.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub LabelWithACode128BarcodeReadsBackInTheSetChosen()
        ' Set B is chosen because the text holds letters and a hyphen, while set C encodes only
        ' pairs of digits.
        Using bmp As Bitmap = DrawLabel("Label-42", True, Rbarcode1D.tbarType.bc_Code128, Rbarcode1D.tCode128Type.tCode128TypeB)
            Assert.Equal("Label-42", ReadBack(bmp, ZXing.BarcodeFormat.CODE_128))
        End Using
    End Sub
End Class
