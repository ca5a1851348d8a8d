' Stand-in replacement for the outside J4L.RBarcode library, which can't be had here. It holds only
' the members that SoftLabel calls (AGEDrawableBarcode, BarcodePropertySheet). The encoding into
' modules is ZXing.Net's (POSTNET, which ZXing.Net can't write, is encoded in Rbarcode1D.Postnet.vb);
' the bars and the human-readable text are drawn here.
Imports ZXing
Imports ZXing.OneD

''' <summary>
''' A linear barcode. paintBarcode draws it at the origin of a Graphics, in that Graphics' own
''' units; as a Control it paints itself (a preview). A code that its type refuses makes
''' paintBarcode throw, after it has set nothing.
''' </summary>
Partial Public Class Rbarcode1D
    Inherits Control

    ''' <summary>
    ''' The types have two names each where both callers name them: the tbar names come first, so
    ''' they are the ones that a saved design holds.
    ''' </summary>
    Public Enum tbarType
        tbarEAN13 = 0
        tbarEAN8 = 1
        tbarUPCA = 2
        tbarUPCE = 3
        tbarPOSTNET = 4
        bc_Code128 = 5
        bc_Code93 = 6
        bc_CODABAR = 7
        bc_EAN13 = tbarEAN13
        bc_EAN8 = tbarEAN8
        bc_UPCA = tbarUPCA
        bc_UPCE = tbarUPCE
    End Enum

    Public Enum tCode128Type
        tCode128TypeA = 0
        tCode128TypeB = 1
        tCode128TypeC = 2
    End Enum

    ''' <summary>
    ''' The number system (0 or 1) put before a UPC-E code of six digits.
    ''' </summary>
    Public Enum tUPCESystem
        tUPCE0No2 = 0
        tUPCE1No2 = 1
    End Enum

    Private mvar_strCode As String = ""
    Private mvar_enuBarType As tbarType = tbarType.tbarEAN13
    Private mvar_blnBarCheckCharacter As Boolean = True
    Private mvar_strBarCODABARStartChar As String = "A"
    Private mvar_strBarCODABARStopChar As String = "B"
    Private mvar_enuBarCode128Set As tCode128Type = tCode128Type.tCode128TypeB
    Private mvar_enuBarUPCESytem As tUPCESystem = tUPCESystem.tUPCE0No2
    Private mvar_dblXsize As Double = 1.0R
    Private mvar_intNsize As Integer = 2
    Private mvar_dblBarPostnetHeightTallBar As Double = 12.5R
    Private mvar_dblBarPostnetHeightShortBar As Double = 5.0R
    Private mvar_dblBarHeight As Double = 40.0R
    Private mvar_dblBartopMargin As Double = 0.0R
    Private mvar_dblBarleftMargin As Double = 10.0R
    Private mvar_dblBarExtraHeight As Double = 5.0R
    Private mvar_blnBarDrawText As Boolean = True
    Private mvar_blnBarTextOnTop As Boolean = False
    Private mvar_objBarFont As Font = New Font(FontFamily.GenericSansSerif, 8.0!)
    Private mvar_clrBarFontColor As Color = Color.Black
    Private mvar_clrBarBackColor As Color = Color.White
    Private mvar_dblPaintedWidth As Double = 0.0R
    Private mvar_dblPaintedHeight As Double = 0.0R

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

#Region "Properties"
    Public Property Code As String
        Get
            Return mvar_strCode
        End Get
        Set(value As String)
            mvar_strCode = If(value, "")
            Invalidate()
        End Set
    End Property
    Public Property BarType As tbarType
        Get
            Return mvar_enuBarType
        End Get
        Set(value As tbarType)
            mvar_enuBarType = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Adds the optional check digit of POSTNET. EAN and UPC always carry theirs, and Code 128 and
    ''' Code 93 their check characters.
    ''' </summary>
    Public Property BarCheckCharacter As Boolean
        Get
            Return mvar_blnBarCheckCharacter
        End Get
        Set(value As Boolean)
            mvar_blnBarCheckCharacter = value
            Invalidate()
        End Set
    End Property
    Public Property BarCODABARStartChar As String
        Get
            Return mvar_strBarCODABARStartChar
        End Get
        Set(value As String)
            mvar_strBarCODABARStartChar = value
            Invalidate()
        End Set
    End Property
    Public Property BarCODABARStopChar As String
        Get
            Return mvar_strBarCODABARStopChar
        End Get
        Set(value As String)
            mvar_strBarCODABARStopChar = value
            Invalidate()
        End Set
    End Property
    Public Property BarCode128Set As tCode128Type
        Get
            Return mvar_enuBarCode128Set
        End Get
        Set(value As tCode128Type)
            mvar_enuBarCode128Set = value
            Invalidate()
        End Set
    End Property
    Public Property BarUPCESytem As tUPCESystem
        Get
            Return mvar_enuBarUPCESytem
        End Get
        Set(value As tUPCESystem)
            mvar_enuBarUPCESytem = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Width of one module (the narrow bar), in the Graphics' units.
    ''' </summary>
    Public Property Xsize As Double
        Get
            Return mvar_dblXsize
        End Get
        Set(value As Double)
            mvar_dblXsize = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' POSTNET: the space between two bars, in bar widths.
    ''' </summary>
    Public Property Nsize As Integer
        Get
            Return mvar_intNsize
        End Get
        Set(value As Integer)
            mvar_intNsize = value
            Invalidate()
        End Set
    End Property
    Public Property BarPostnetHeightTallBar As Double
        Get
            Return mvar_dblBarPostnetHeightTallBar
        End Get
        Set(value As Double)
            mvar_dblBarPostnetHeightTallBar = value
            Invalidate()
        End Set
    End Property
    Public Property BarPostnetHeightShortBar As Double
        Get
            Return mvar_dblBarPostnetHeightShortBar
        End Get
        Set(value As Double)
            mvar_dblBarPostnetHeightShortBar = value
            Invalidate()
        End Set
    End Property
    Public Property BarHeight As Double
        Get
            Return mvar_dblBarHeight
        End Get
        Set(value As Double)
            mvar_dblBarHeight = value
            Invalidate()
        End Set
    End Property
    Public Property BartopMargin As Double
        Get
            Return mvar_dblBartopMargin
        End Get
        Set(value As Double)
            mvar_dblBartopMargin = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Room left of the bars; EAN-13, UPC-A and UPC-E write their first digit in it.
    ''' </summary>
    Public Property BarleftMargin As Double
        Get
            Return mvar_dblBarleftMargin
        End Get
        Set(value As Double)
            mvar_dblBarleftMargin = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' How far the guard bars of EAN and UPC reach below the others.
    ''' </summary>
    Public Property BarExtraHeight As Double
        Get
            Return mvar_dblBarExtraHeight
        End Get
        Set(value As Double)
            mvar_dblBarExtraHeight = value
            Invalidate()
        End Set
    End Property
    Public Property BarDrawText As Boolean
        Get
            Return mvar_blnBarDrawText
        End Get
        Set(value As Boolean)
            mvar_blnBarDrawText = value
            Invalidate()
        End Set
    End Property
    Public Property BarTextOnTop As Boolean
        Get
            Return mvar_blnBarTextOnTop
        End Get
        Set(value As Boolean)
            mvar_blnBarTextOnTop = value
            Invalidate()
        End Set
    End Property
    Public Property BarFont As Font
        Get
            Return mvar_objBarFont
        End Get
        Set(value As Font)
            mvar_objBarFont = value
            Invalidate()
        End Set
    End Property
    Public Property BarFontColor As Color
        Get
            Return mvar_clrBarFontColor
        End Get
        Set(value As Color)
            mvar_clrBarFontColor = value
            Invalidate()
        End Set
    End Property
    Public Property BarBackColor As Color
        Get
            Return mvar_clrBarBackColor
        End Get
        Set(value As Color)
            mvar_clrBarBackColor = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Size of the last paintBarcode, text and margins included; it is set even when the clip is
    ''' empty, so a paint into an empty clip measures.
    ''' </summary>
    Public ReadOnly Property paintedWidth As Double
        Get
            Return mvar_dblPaintedWidth
        End Get
    End Property
    Public ReadOnly Property paintedHeight As Double
        Get
            Return mvar_dblPaintedHeight
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Draws the barcode at the origin. Throws (ArgumentException mostly) when the type refuses
    ''' the code or its settings; the painted size is then left as it was.
    ''' </summary>
    Public Sub paintBarcode(ByVal gr As Graphics)
        PaintCode(gr, mvar_strCode)
    End Sub

    Private Sub PaintCode(ByVal gr As Graphics, ByVal strCode As String)
        If String.IsNullOrEmpty(strCode) Then Throw New ArgumentException("No code to draw.")

        Dim blnModules() As Boolean, strTexts() As String = Nothing
        If mvar_enuBarType = tbarType.tbarPOSTNET Then
            blnModules = EncodePostnet(strCode, mvar_blnBarCheckCharacter)
            strTexts = New String() {strCode}
        Else
            blnModules = Encode(strCode, strTexts)
        End If

        ' Geometry: the bars start at the left margin and at the top margin.
        Dim sngX0 As Single = CSng(mvar_dblBarleftMargin), sngY0 As Single = CSng(mvar_dblBartopMargin)
        Dim sngPitch As Single, sngBarWidth As Single, sngBarsWidth As Single, sngBarsHeight As Single
        If mvar_enuBarType = tbarType.tbarPOSTNET Then
            sngBarWidth = CSng(mvar_dblXsize)
            sngPitch = CSng(mvar_dblXsize * (1 + mvar_intNsize))
            sngBarsWidth = sngPitch * (blnModules.Length - 1) + sngBarWidth
            sngBarsHeight = CSng(System.Math.Max(mvar_dblBarPostnetHeightTallBar, mvar_dblBarPostnetHeightShortBar))
        Else
            sngBarWidth = CSng(mvar_dblXsize)
            sngPitch = sngBarWidth
            sngBarsWidth = sngPitch * blnModules.Length
            sngBarsHeight = CSng(mvar_dblBarHeight)
        End If
        Dim intGuards() As Integer = GuardModules(mvar_enuBarType)
        Dim sngGuardHeight As Single = If(intGuards Is Nothing, 0.0!, CSng(mvar_dblBarExtraHeight))

        ' The text: one line under the bars (or over them), split around the guards for EAN/UPC.
        Dim sngTextHeight As Single = 0.0!, sngTextTop As Single, sngTrailWidth As Single = 0.0!
        If mvar_blnBarDrawText Then
            sngTextHeight = mvar_objBarFont.GetHeight(gr)
            If strTexts.Length = 4 AndAlso strTexts(3) <> "" Then sngTrailWidth = gr.MeasureString(strTexts(3), mvar_objBarFont).Width
        End If
        If mvar_blnBarTextOnTop Then
            sngTextTop = sngY0 - sngTextHeight
        Else
            sngTextTop = sngY0 + sngBarsHeight
        End If

        mvar_dblPaintedWidth = sngX0 + sngBarsWidth + sngTrailWidth
        If mvar_blnBarDrawText AndAlso mvar_blnBarTextOnTop Then
            mvar_dblPaintedHeight = sngY0 + sngBarsHeight + sngGuardHeight + System.Math.Max(0.0!, -sngTextTop)
        Else
            mvar_dblPaintedHeight = sngY0 + sngBarsHeight + System.Math.Max(sngGuardHeight, sngTextHeight)
        End If

        Using brBack As New SolidBrush(mvar_clrBarBackColor)
            gr.FillRectangle(brBack, 0.0!, 0.0!, CSng(mvar_dblPaintedWidth), CSng(mvar_dblPaintedHeight))
        End Using

        ' The bars: a run of dark modules is one rectangle, so no seams show between them.
        Dim i As Integer, j As Integer, sngTop As Single, sngHeight As Single
        If mvar_enuBarType = tbarType.tbarPOSTNET Then
            For i = 0 To blnModules.Length - 1
                sngHeight = CSng(If(blnModules(i), mvar_dblBarPostnetHeightTallBar, mvar_dblBarPostnetHeightShortBar))
                gr.FillRectangle(Brushes.Black, sngX0 + i * sngPitch, sngY0 + sngBarsHeight - sngHeight, sngBarWidth, sngHeight)
            Next
        Else
            i = 0
            Do While i < blnModules.Length
                If blnModules(i) Then
                    j = i
                    Do While j + 1 < blnModules.Length AndAlso blnModules(j + 1)
                        j += 1
                    Loop
                    sngHeight = sngBarsHeight
                    If (Not intGuards Is Nothing) AndAlso System.Array.IndexOf(intGuards, i) >= 0 Then sngHeight += sngGuardHeight
                    gr.FillRectangle(Brushes.Black, sngX0 + i * sngPitch, sngY0, (j - i + 1) * sngPitch, sngHeight)
                    i = j + 1
                Else
                    i += 1
                End If
            Loop
        End If

        If mvar_blnBarDrawText Then DrawTexts(gr, strTexts, sngX0, sngTextTop, sngBarsWidth, sngTextHeight, sngPitch)
    End Sub

    ''' <summary>
    ''' One text centred under the bars; or, for EAN/UPC, {leading digit, left half, right half,
    ''' trailing digit}, the first and last ones outside the bars.
    ''' </summary>
    Private Sub DrawTexts(ByVal gr As Graphics, ByVal strTexts() As String, ByVal sngX0 As Single, ByVal sngTop As Single, ByVal sngBarsWidth As Single, ByVal sngHeight As Single, ByVal sngModule As Single)
        Using brText As New SolidBrush(mvar_clrBarFontColor), sf As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
            sf.Alignment = StringAlignment.Center
            If strTexts.Length = 1 Then
                gr.DrawString(strTexts(0), mvar_objBarFont, brText, New RectangleF(sngX0, sngTop, sngBarsWidth, sngHeight), sf)
                Exit Sub
            End If
            ' The halves lie between the guards: 3 modules from each end, 5 in the middle (UPC-E has
            ' one half only, which ends 6 modules from the end).
            Dim sngHalf As Single
            If strTexts(2) = "" Then
                gr.DrawString(strTexts(1), mvar_objBarFont, brText, New RectangleF(sngX0 + 3 * sngModule, sngTop, sngBarsWidth - 9 * sngModule, sngHeight), sf)
            Else
                sngHalf = (sngBarsWidth - 11 * sngModule) / 2
                gr.DrawString(strTexts(1), mvar_objBarFont, brText, New RectangleF(sngX0 + 3 * sngModule, sngTop, sngHalf, sngHeight), sf)
                gr.DrawString(strTexts(2), mvar_objBarFont, brText, New RectangleF(sngX0 + 8 * sngModule + sngHalf, sngTop, sngHalf, sngHeight), sf)
            End If
            If strTexts(0) <> "" Then
                sf.Alignment = StringAlignment.Far
                gr.DrawString(strTexts(0), mvar_objBarFont, brText, New RectangleF(0.0!, sngTop, sngX0, sngHeight), sf)
            End If
            If strTexts(3) <> "" Then
                sf.Alignment = StringAlignment.Near
                gr.DrawString(strTexts(3), mvar_objBarFont, brText, New RectangleF(sngX0 + sngBarsWidth, sngTop, gr.MeasureString(strTexts(3), mvar_objBarFont).Width, sngHeight), sf)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The first module of each guard bar (start, centre, end) of the EAN/UPC types, Nothing for
    ''' the others.
    ''' </summary>
    Private Shared Function GuardModules(ByVal enuType As tbarType) As Integer()
        Select Case enuType
            Case tbarType.tbarEAN13, tbarType.tbarUPCA
                Return New Integer() {0, 2, 46, 48, 92, 94}
            Case tbarType.tbarEAN8
                Return New Integer() {0, 2, 32, 34, 64, 66}
            Case tbarType.tbarUPCE
                Return New Integer() {0, 2, 46, 48, 50}
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The modules of the code (True = dark) from ZXing.Net's writers, and the texts to show.
    ''' </summary>
    Private Function Encode(ByVal strCode As String, ByRef strTexts() As String) As Boolean()
        Dim strFull As String
        Select Case mvar_enuBarType
            Case tbarType.tbarEAN13
                Encode = New EAN13Writer().encode(strCode)
                strFull = WithCheckDigit(strCode, 13)
                strTexts = New String() {strFull.Substring(0, 1), strFull.Substring(1, 6), strFull.Substring(7), ""}
            Case tbarType.tbarEAN8
                Encode = New EAN8Writer().encode(strCode)
                strFull = WithCheckDigit(strCode, 8)
                strTexts = New String() {"", strFull.Substring(0, 4), strFull.Substring(4), ""}
            Case tbarType.tbarUPCA
                ' UPC-A is EAN-13 with a leading 0.
                If strCode.Length <> 11 AndAlso strCode.Length <> 12 Then Throw New ArgumentException("UPC-A takes 11 or 12 digits.")
                Encode = New EAN13Writer().encode("0" & strCode)
                strFull = WithCheckDigit(strCode, 12)
                strTexts = New String() {strFull.Substring(0, 1), strFull.Substring(1, 5), strFull.Substring(6, 5), strFull.Substring(11)}
            Case tbarType.tbarUPCE
                ' Six digits take the number system from BarUPCESytem.
                If strCode.Length = 6 Then strCode = CStr(CInt(mvar_enuBarUPCESytem)) & strCode
                Encode = New UPCEWriter().encode(strCode)
                strFull = strCode
                If strFull.Length = 7 Then strFull &= WithCheckDigit(UPCEReader.convertUPCEtoUPCA(strFull), 12).Substring(11)
                strTexts = New String() {strFull.Substring(0, 1), strFull.Substring(1, 6), "", strFull.Substring(7)}
            Case tbarType.bc_Code128
                Dim objHints As New Dictionary(Of EncodeHintType, Object)
                objHints(EncodeHintType.FORCE_CODE_SET) = "ABC".Substring(CInt(mvar_enuBarCode128Set), 1)
                Encode = New Code128Writer().encode(strCode, objHints)
                strTexts = New String() {strCode}
            Case tbarType.bc_Code93
                Encode = New Code93Writer().encode(strCode)
                strTexts = New String() {strCode}
            Case tbarType.bc_CODABAR
                Encode = New CodaBarWriter().encode(mvar_strBarCODABARStartChar & strCode & mvar_strBarCODABARStopChar)
                strTexts = New String() {strCode}
            Case Else
                Throw New ArgumentException("Unknown barcode type " & CInt(mvar_enuBarType) & ".")
        End Select
    End Function

    ''' <summary>
    ''' The EAN/UPC code with its modulo 10 check digit; a code of full length is kept as it is
    ''' (the writer has checked it).
    ''' </summary>
    Private Shared Function WithCheckDigit(ByVal strCode As String, ByVal intFullLength As Integer) As String
        If strCode.Length = intFullLength Then Return strCode
        Dim intSum As Integer = 0, i As Integer
        For i = 0 To strCode.Length - 1
            ' Weights 3, 1, 3, ... from the rightmost digit.
            intSum += (AscW(strCode(strCode.Length - 1 - i)) - 48) * If(i Mod 2 = 0, 3, 1)
        Next
        Return strCode & CStr((10 - intSum Mod 10) Mod 10)
    End Function

    ''' <summary>
    ''' As a control (the property sheet's preview) it shows a sample code of its type while no
    ''' Code is set, and an empty background when the type refuses the code.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(mvar_clrBarBackColor)
        Try
            PaintCode(e.Graphics, If(mvar_strCode = "", SampleCode(mvar_enuBarType), mvar_strCode))
        Catch ex As Exception
        End Try
        MyBase.OnPaint(e)
    End Sub

    Private Shared Function SampleCode(ByVal enuType As tbarType) As String
        Select Case enuType
            Case tbarType.tbarEAN8
                Return "1234567"
            Case tbarType.tbarUPCA
                Return "12345678901"
            Case tbarType.tbarUPCE
                Return "123456"
            Case Else
                Return "123456789012"
        End Select
    End Function
End Class
