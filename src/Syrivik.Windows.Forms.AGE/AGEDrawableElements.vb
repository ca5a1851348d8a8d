' Defines several drawable shapes: an ellipse that can be forced to a circle, a base class that
' asks for its image through an event when dirty, an image box that scales its image to fit, and a
' barcode painted by the RBarcode library. Every barcode object shares one Rbarcode1D instance, so
' each object pushes its own settings through SetBarcodeParameters before every paint.
' OnPrepareTextPieces joins the text into the code and sizes the bars by painting into an empty
' clip. It then sets the object's width to fit the painted barcode. Draw paints into the inner
' area, or draws a red crossed box when there is no code or painting fails.
Imports System
Imports Microsoft.VisualBasic

Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Syrivik.Drawing.Drawing2D

Imports J4L.RBarcode

''' <summary>
''' Ellipse drawn inside its bounds; with IsCircle set, drawing and outlines use the largest circle
''' centred in the bounds instead.
''' </summary>
<Serializable()> _
Public Class AGEDrawableEllipse
    Inherits AGEDrawable

    Public Sub New()
        IsCircle = False
    End Sub

    <XmlAttribute()> Public IsCircle As Boolean

    ''' <summary>
    ''' Centres a square with the shorter side inside the rectangle: 100 wide by 60 high at X 0
    ''' becomes X 20 and width 60. Without IsCircle the rectangle is returned unchanged.
    ''' </summary>
    Private Function AdjustRectangle(objR As RectangleF) As RectangleF
        If IsCircle Then
            If objR.Width < objR.Height Then
                objR.Y += (objR.Height - objR.Width) / 2 : objR.Height = objR.Width
            Else
                objR.X += (objR.Width - objR.Height) / 2 : objR.Width = objR.Height
            End If
        End If
        Return objR
    End Function
    ''' <summary>
    ''' The setter writes the field directly instead of going through the base setter, and derived
    ''' classes cannot override it.
    ''' </summary>
    <XmlAttribute()> Public NotOverridable Overrides Property IsMask As Boolean
        Get
            Return MyBase.IsMask
        End Get
        Set(value As Boolean)
            mvar_blnIsMask = value
        End Set
    End Property

    ''' <summary>
    ''' The mask is the ellipse over the full bounds, without the circle adjustment.
    ''' </summary>
    Friend Overrides Function GetMaskPath() As Drawing2D.GraphicsPath
        Dim p As New Drawing2D.GraphicsPath
        p.AddEllipse(Bounds)
        Return p
    End Function
    ''' <summary>
    ''' Unlike the other shapes here, Draw has no ghost check; the saved state undoes the rotation
    ''' once painting ends.
    ''' </summary>
    Public Overrides Sub Draw(gr As Graphics, blnPrintableOnly As Boolean, Optional blnUseMask As Boolean = True)
        Dim save As GraphicsState
        Dim R As RectangleF
        If (blnPrintableOnly AndAlso (Printable = False)) Then
            Exit Sub
        End If
        save = gr.Save
        R = AdjustRectangle(Bounds)
        RotateTransform(gr, R)
        gr.FillEllipse(Me.Brush, R)
        gr.DrawEllipse(mvar_objPen, R)
        gr.Restore(save)
    End Sub
    Public Overrides Sub DrawMovedOutline(gr As Graphics, sngDeltaX As Single, sngDeltaY As Single)
        Dim save As GraphicsState
        Dim rect As RectangleF
        save = gr.Save
        gr.TranslateTransform(sngDeltaX, sngDeltaY)
        rect = AdjustRectangle(Bounds)
        RotateTransform(gr, rect)
        gr.DrawEllipse(svar_objOutlinePen, rect)
        gr.Restore(save)
    End Sub
    ''' <summary>
    ''' Circles use the base resize logic, while other ellipses only compute ResizedBounds. In both
    ''' cases the outline gets the circle adjustment, but the returned rectangle does not.
    ''' </summary>
    Friend Overloads Overrides Function DrawResizedOutline(gr As Graphics, enuWhichGrab As AGEContext.GrabHandle, sngHI_X As Single, sngHI_Y As Single) As RectangleF
        Dim save As GraphicsState
        Dim R As RectangleF
        save = gr.Save
        If IsCircle Then
            R = MyBase.DrawResizedOutline(gr, enuWhichGrab, sngHI_X, sngHI_Y)
        Else
            R = ResizedBounds(enuWhichGrab, sngHI_X, sngHI_Y)
        End If
        RotateTransform(gr, R)
        gr.DrawEllipse(svar_objOutlinePen, AdjustRectangle(R))
        gr.Restore(save)
        Return R
    End Function
    Public Overrides Function Pick(sngHI_X As Single, sngHI_Y As Single) As Boolean
        If Editable = False Then
            Return False
        Else
            Return PickAsEllipse(sngHI_X, sngHI_Y)
        End If
    End Function

End Class

''' <summary>
''' Base for shapes whose image is supplied from outside through ImageNeeded.
''' </summary>
<Serializable()> _
Public MustInherit Class AGEDrawableDynamicImageBase
    Inherits AGEDrawableRectangle

    Friend Event ImageNeeded(sender As AGEDrawableDynamicImageBase)
    Protected Friend Sub RaiseImageNeeded()
        RaiseEvent ImageNeeded(Me)
    End Sub

    ''' <summary>
    ''' Raises ImageNeeded only while the dirty flag is set, then clears the flag, so a handler must
    ''' supply the image during the event. A property change the handler makes itself is cleared
    ''' too, so it does not cause a second request.
    ''' </summary>
    Friend Overridable Sub UpdateImage()
        If mvar_blnInternalStructureDirty Then
            RaiseImageNeeded()
            mvar_blnInternalStructureDirty = False
        End If
    End Sub
End Class
''' <summary>
''' Where a dynamic image comes from, for AGEDrawableDynamicImage.SourceType: a file path, a
''' path read from a database field, or an image stored in a database field.
''' </summary>
Public Enum SourceTypeEnum
    AbsolutePath = 0
    DBPath = 1
    Blob = 2
End Enum

<Serializable()> _
Public Class AGEDrawableDynamicImage
    Inherits AGEDrawableDynamicImageBase

    ''' <summary>
    ''' Wraps the image in an AGEDrawableImage that does the actual drawing; assigning Nothing
    ''' removes it, and Draw then falls back to the rectangle.
    ''' </summary>
    <XmlIgnore()> Public Property Image As Image
        Get
            If mvar_objDrImage Is Nothing Then Return Nothing Else Return mvar_objDrImage.Image
        End Get
        Set(value As Image)
            If value Is Nothing Then
                mvar_objDrImage = Nothing
            Else
                mvar_objDrImage = New AGEDrawableImage(value)
            End If
        End Set
    End Property
    <XmlAttribute> Public SourceType As Integer
    <XmlAttribute> Public SourceName As String
    <XmlAttribute> Public SourceOffset As Integer

    Protected Friend mvar_objDrImage As AGEDrawableImage

    ''' <summary>
    ''' Asks for the image if the object is dirty, then fits it at the object's location with one
    ''' scale, the smaller of the width and height ratios. For example, a 200 by 100 box and a 400
    ''' by 100 image give ratios of 0.5 and 1, so the image is drawn 200 by 50 from the top-left
    ''' corner.
    ''' </summary>
    Public Overrides Sub Draw(gr As Graphics, blnPrintableOnly As Boolean, Optional blnUseMask As Boolean = True)
        Dim hfScale As Double, hfScaleY As Double
        Dim hfX As Double, hfY As Double

        If (blnPrintableOnly AndAlso (Printable = False)) Then
            Exit Sub
        End If
        UpdateImage()

        If mvar_objDrImage Is Nothing Then
            MyBase.Draw(gr, blnPrintableOnly, blnUseMask)
        Else
            Try
                ' The inner image drawable takes this object's pen, brush and location on every
                ' paint, so changes to them show without resetting Image.
                mvar_objDrImage.Pen = Me.mvar_objPen
                mvar_objDrImage.Brush = Me.Brush
                mvar_objDrImage.Location = Me.Location

                hfX = mvar_objDrImage.Image.Width
                hfY = mvar_objDrImage.Image.Height
                hfScale = Width / hfX
                hfScaleY = Height / hfY
                hfScale = CDbl(IIf(hfScale < hfScaleY, hfScale, hfScaleY))
                mvar_objDrImage.Width = CSng(hfScale * hfX)
                mvar_objDrImage.Height = CSng(hfScale * hfY)

                mvar_objDrImage.Draw(gr, blnPrintableOnly, blnUseMask)
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class

''' <summary>
''' Barcode whose code is the object's text and whose width follows the painted barcode.
''' </summary>
<Serializable()> Public Class AGEDrawableBarcode
    Inherits AGEDrawableText

    ''' <summary>
    ''' One library instance serves every barcode object, so it holds the settings of whichever
    ''' object last called SetBarcodeParameters.
    ''' </summary>
    Private Shared TheBarcode As J4L.RBarcode.Rbarcode1D = Nothing
    ''' <summary>
    ''' Library defaults captured when the instance is created; they are the base values for the
    ''' left margin and the font size.
    ''' </summary>
    Private Shared svar_dblBarcodeLeftMargin As Double = 0.0R
    Private Shared svar_sngInitialFontSize As Single = 8.0F

    Private Shared const_sngDefaultNarrowLineWidth As Single = 1.2992126!
    ''' <summary>
    ''' Creates the shared instance on the first call. If construction throws, it stays Nothing, the
    ''' call returns False, and the next call tries again.
    ''' </summary>
    Public Shared Function BarcodeCreationAllowed() As Boolean
        Try
            If TheBarcode Is Nothing Then
                TheBarcode = New Rbarcode1D
                svar_dblBarcodeLeftMargin = TheBarcode.BarleftMargin
                svar_sngInitialFontSize = TheBarcode.BarFont.Size
            End If
        Catch ex As Exception
        End Try
        Return Not (TheBarcode Is Nothing)
    End Function
    Public Shared Function BarcodeTypeNames() As String()
        Return System.Enum.GetNames(GetType(Rbarcode1D.tbarType))
    End Function

    ''' <summary>
    ''' Shadows the base class's code field; this one holds the text joined for the barcode.
    ''' </summary>
    Private Shadows mvar_strCode As String = ""

    Private mvar_dblWantedHeightHI As Double = 0.0R
    Private mvar_dblCurrentHeightHI As Double = 0.0R
    Private mvar_dblCurrentLeftMargin As Double = 0.0R
    Private mvar_objBarFont As Font
    Private mvar_clrBarFontColor As Color = Color.Black

    Private mvar_enuBarcodeType As Rbarcode1D.tbarType = Rbarcode1D.tbarType.tbarEAN13

    Private mvar_sngNarrowLineWidth As Single = const_sngDefaultNarrowLineWidth

    Private mvar_blnBarCheckCharacter As Boolean = True
    Private mvar_strBarCODABARStartChar As String = "A"
    Private mvar_strBarCODABARStopChar As String = "B"
    Private mvar_enuBarCode128Set As Rbarcode1D.tCode128Type = Rbarcode1D.tCode128Type.tCode128TypeC
    Private mvar_blnBarDrawText As Boolean = True
    Private mvar_blnBarguardBars As Boolean = True
    Private mvar_blnBarTextOnTop As Boolean = False
    Private mvar_enuBarUPCESytem As Rbarcode1D.tUPCESystem = Rbarcode1D.tUPCESystem.tUPCE0No2

    Public Sub New()
        Margins = New SizeF(0.0!, 0.0!)
    End Sub

    ''' <summary>
    ''' Each barcode setting below sets the dirty flag when assigned.
    ''' </summary>
    <XmlAttribute> Public Property BarcodeType As Rbarcode1D.tbarType
        Get
            Return mvar_enuBarcodeType
        End Get
        Set(value As Rbarcode1D.tbarType)
            mvar_enuBarcodeType = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property NarrowLineWidth() As Single
        Get
            Return mvar_sngNarrowLineWidth
        End Get
        Set(value As Single)
            mvar_sngNarrowLineWidth = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarCheckCharacter As Boolean
        Get
            Return mvar_blnBarCheckCharacter
        End Get
        Set(value As Boolean)
            mvar_blnBarCheckCharacter = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarCODABARStartChar As String
        Get
            Return mvar_strBarCODABARStartChar
        End Get
        Set(value As String)
            mvar_strBarCODABARStartChar = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarCODABARStopChar As String
        Get
            Return mvar_strBarCODABARStopChar
        End Get
        Set(value As String)
            mvar_strBarCODABARStopChar = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarCode128Set As Rbarcode1D.tCode128Type
        Get
            Return mvar_enuBarCode128Set
        End Get
        Set(value As Rbarcode1D.tCode128Type)
            mvar_enuBarCode128Set = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarDrawText As Boolean
        Get
            Return mvar_blnBarDrawText
        End Get
        Set(value As Boolean)
            mvar_blnBarDrawText = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarTextOnTop As Boolean
        Get
            Return mvar_blnBarTextOnTop
        End Get
        Set(value As Boolean)
            mvar_blnBarTextOnTop = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute> Public Property BarUPCESytem As Rbarcode1D.tUPCESystem
        Get
            Return mvar_enuBarUPCESytem
        End Get
        Set(value As Rbarcode1D.tUPCESystem)
            mvar_enuBarUPCESytem = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Copies this object's settings onto the shared instance, so it must run before each paint. On
    ''' Error Resume Next lets the later settings still apply when one assignment fails.
    ''' </summary>
    Private Sub SetBarcodeParameters()
        On Error Resume Next

        TheBarcode.BarFont = mvar_objBarFont


        ' POSTNET uses fixed bar sizes and ignores NarrowLineWidth.
        If BarcodeType = Rbarcode1D.tbarType.tbarPOSTNET Then
            TheBarcode.Xsize = 2.0R
            TheBarcode.BarPostnetHeightTallBar = 12.5
            TheBarcode.BarPostnetHeightShortBar = 5.0R
            TheBarcode.Nsize = 1
        Else
            TheBarcode.Xsize = CDbl(NarrowLineWidth)
            TheBarcode.Nsize = 2
        End If

        TheBarcode.BarleftMargin = mvar_dblCurrentLeftMargin

        TheBarcode.BarType = BarcodeType

        TheBarcode.BarCheckCharacter = BarCheckCharacter
        TheBarcode.BarCODABARStartChar = BarCODABARStartChar
        TheBarcode.BarCODABARStopChar = BarCODABARStopChar
        TheBarcode.BarCode128Set = BarCode128Set
        TheBarcode.BarDrawText = BarDrawText
        TheBarcode.BarTextOnTop = BarTextOnTop
        TheBarcode.BarUPCESytem = BarUPCESytem
        TheBarcode.Code = mvar_strCode
    End Sub

    ''' <summary>
    ''' Does nothing when the library is unavailable. If GetTextPieces fails, the previous code is
    ''' kept while text lines exist and cleared otherwise, and layout runs only when it succeeds.
    ''' </summary>
    Friend Overrides Sub PrepareTextPieces(gr As Graphics, objTextEdit As AGETextRenderer)
        If Not BarcodeCreationAllowed() Then Exit Sub

        If Not GetTextPieces(objTextEdit, True) Then
            If (Not mvar_objTextLines Is Nothing) AndAlso (mvar_objTextLines.Count > 0) Then
            Else
                mvar_strCode = ""
            End If
            Exit Sub
        End If
        OnPrepareTextPieces(gr)
    End Sub
    Protected Overrides Sub OnPrepareTextPieces(gr As Graphics)
        Dim si As Integer, sp As Integer
        mvar_strCode = ""
        ' Joins every piece into the code, with one space between lines.
        For si = 0 To mvar_objTextLines.Count - 1
            For sp = 0 To mvar_objTextLines(si).Pieces.Count - 1
                mvar_strCode &= mvar_objTextLines(si).Pieces(sp).DisplayText
                If sp = mvar_objTextLines(si).Pieces.Count - 1 And si < mvar_objTextLines.Count - 1 Then
                    mvar_strCode &= " "
                End If
            Next
        Next

        Dim sngOutlineWidth As Single, sizeSpace As SizeF
        sngOutlineWidth = Me.PenWidth / 2
        sizeSpace = UsableMargins
        ' The bar height is the object's height minus the margin and half the pen width on each
        ' side: Height 100, margin 5 and pen 2 give 100 - 2 * 6 = 88.
        mvar_dblWantedHeightHI = Height - (sizeSpace.Height + sngOutlineWidth) * 2.0!
        mvar_dblCurrentHeightHI = mvar_dblWantedHeightHI
        Dim sngNewHeight As Single

        Try
            ' With the default narrow width the size stays at the library default; twice that
            ' width turns 8 into 16.
            sngNewHeight = svar_sngInitialFontSize * NarrowLineWidth / const_sngDefaultNarrowLineWidth 'renormalize the font size with the actual narrowLineWidth


            ' Takes the family and colour of the first piece of the first line; with no pieces
            ' this throws, and the catch skips the rest of the sizing.
            mvar_objBarFont = New Font(mvar_objTextLines(0).Pieces(0).Font.FontFamily.Name, sngNewHeight, FontStyle.Regular)
            mvar_clrBarFontColor = mvar_objTextLines(0).Pieces(0).ForeColor

            If BarDrawText Then
                Select Case BarcodeType
                    Case Rbarcode1D.tbarType.tbarEAN13, Rbarcode1D.tbarType.tbarUPCE
                        ' Room before the bars grows with the font size: font 8 gives base + 1.25
                        ' and font 16 gives base + 1.25 * 9 = base + 11.25. For UPCA the same
                        ' sizes give base and base + 10.
                        mvar_dblCurrentLeftMargin = svar_dblBarcodeLeftMargin + 1.25R * IIf(sngNewHeight < 10, 1, sngNewHeight - 7)
                    Case Rbarcode1D.tbarType.tbarUPCA
                        mvar_dblCurrentLeftMargin = svar_dblBarcodeLeftMargin + 1.25R * IIf(sngNewHeight < 10, 0, sngNewHeight - 8)
                    Case Else
                        mvar_dblCurrentLeftMargin = 1.0R
                End Select
            Else
                mvar_dblCurrentLeftMargin = 1.0R
            End If

            SetBarcodeParameters()

            TheBarcode.BarHeight = mvar_dblWantedHeightHI


            TheBarcode.BartopMargin = 0


            'paint invisible to calculate extra size

            Dim objSave As Region
            Dim objEmpty As Region
            objSave = gr.Clip
            objEmpty = New Region
            objEmpty.MakeEmpty()
            ' An empty clip lets paintBarcode run and report paintedHeight and paintedWidth
            ' without anything appearing.
            gr.Clip = objEmpty

            TheBarcode.paintBarcode(gr)

            If BarDrawText Then
                ' Shrinks the bars by how far the painted height plus 2 exceeds the wanted height:
                ' wanted 88 and painted 100 give 88 - 14 = 74.
                mvar_dblCurrentHeightHI = mvar_dblWantedHeightHI - (TheBarcode.paintedHeight + 2.0R - mvar_dblWantedHeightHI)
            Else
                Select Case BarcodeType

                    Case Rbarcode1D.tbarType.tbarUPCA, Rbarcode1D.tbarType.tbarEAN13, Rbarcode1D.tbarType.tbarEAN8, Rbarcode1D.tbarType.tbarUPCE
                        ' Without text, these four types subtract BarExtraHeight from the painted
                        ' height.
                        mvar_dblCurrentHeightHI = TheBarcode.paintedHeight - TheBarcode.BarExtraHeight
                    Case Else
                        mvar_dblCurrentHeightHI = TheBarcode.paintedHeight

                End Select
            End If
            TheBarcode.BarHeight = mvar_dblCurrentHeightHI

            ' Second hidden paint with the corrected height, so paintedWidth matches the final
            ' layout.
            TheBarcode.paintBarcode(gr)

            gr.Clip = objSave

            ' The width becomes the painted width plus 1 plus the margin and half the pen width on
            ' each side; UPCA also adds one and a half times the left margin.
            Select Case BarcodeType
                Case Rbarcode1D.tbarType.tbarUPCA
                    Width = (sizeSpace.Width + sngOutlineWidth) * 2.0! + mvar_dblCurrentLeftMargin * 1.5R + TheBarcode.paintedWidth + 1.0R
                Case Else
                    Width = (sizeSpace.Width + sngOutlineWidth) * 2.0! + TheBarcode.paintedWidth + 1.0R
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ghosts show only the rectangle. Otherwise the barcode is painted, rotated with the object,
    ''' into the inner area and clipped to it.
    ''' </summary>
    Public Overrides Sub Draw(gr As Graphics, blnPrintableOnly As Boolean, Optional blnUseMask As Boolean = True)
        If blnPrintableOnly AndAlso Not Printable Then Exit Sub


        If (IsGhost) Then
            DrawAsRectangle(gr)
            Exit Sub
        End If
        UpdateImage()
        DrawAsRectangle(gr)

        Dim r As RectangleF

        Dim save As GraphicsState
        save = gr.Save

        Dim sngOutlineWidth As Single, sizeSpace As SizeF, objNewClip As Region, objSaveClip As Region
        sngOutlineWidth = Me.PenWidth / 2
        sizeSpace = UsableMargins
        ' Inner area inside the margins and half the pen width, using the bar height computed in
        ' OnPrepareTextPieces.
        r = New RectangleF(Left + sizeSpace.Width + sngOutlineWidth, Top + sizeSpace.Height + sngOutlineWidth, Width - (sizeSpace.Width + sngOutlineWidth) * 2.0!, mvar_dblWantedHeightHI)

        RotateTransform(gr, Me.Bounds)
        objSaveClip = gr.Clip
        ' A copy of the current clip is narrowed, so the original can be put back afterwards.
        objNewClip = New Region(objSaveClip.GetRegionData)
        objNewClip.Intersect(r)
        gr.Clip = objNewClip

        If Not String.IsNullOrEmpty(mvar_strCode) Then
            Try
                ' The library paints at the origin, so the origin is moved to the inner area.
                gr.TranslateTransform(r.Left, r.Top)

                ' Settings are pushed again because another barcode object may have changed the
                ' shared instance since layout.
                SetBarcodeParameters()
                TheBarcode.BarHeight = mvar_dblCurrentHeightHI
                If BarDrawText And BarTextOnTop Then
                    ' With text on top, the space above the bars is Height minus the bar height.
                    TheBarcode.BartopMargin = Height - TheBarcode.BarHeight
                Else
                    TheBarcode.BartopMargin = 0
                End If
                ' A transparent back colour is given to the library as white.
                If BackColorArgb = Color.Transparent.ToArgb Then
                    TheBarcode.BarBackColor = Color.White
                Else
                    TheBarcode.BarBackColor = Me.BackColor
                End If

                TheBarcode.BarFontColor = mvar_clrBarFontColor


                TheBarcode.paintBarcode(gr)

                gr.Clip = objSaveClip
                gr.Restore(save)

                ' A successful paint returns here, so the code below runs only when there is no
                ' code or painting threw.
                Exit Sub
            Catch ex As Exception
            End Try
        End If
        gr.Clip = objSaveClip
        gr.Restore(save)

        ' When not printing, a red box with crossed diagonals marks a barcode that could not be
        ' painted; it is drawn after the state is restored, so it is not clipped.
        If Not blnPrintableOnly Then
            gr.DrawPolygon(Pens.Red, BoundingPolygon)
            gr.DrawLine(Pens.Red, Left, Top, Right, Bottom)
            gr.DrawLine(Pens.Red, Left, Bottom, Right, Top)
        End If
    End Sub

End Class
