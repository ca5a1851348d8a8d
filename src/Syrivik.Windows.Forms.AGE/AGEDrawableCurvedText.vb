' Lays text out along an ellipse inscribed in the object's bounds, then paints the ellipse
' together with that text. OnPrepareTextPieces builds the ellipse path and measures the whole text
' once to find how far it reaches along the path. It then lays the text out a second time, centred
' on TextAngle, and stores a glyph path in each text piece. Draw fills and outlines the ellipse
' and fills those stored paths. Before filling them it moves the origin to the bounds' top-left
' corner, because the paths are built in local coordinates. Setting TextPosition or TextAngle sets
' the inherited dirty flag.
Option Strict On
Imports System
Imports Microsoft.VisualBasic

Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Syrivik.Drawing.Drawing2D

Imports J4L.RBarcode

<Serializable()> Public Class AGEDrawableCurvedText
    Inherits AGEDrawableText

    ''' <summary>
    ''' Holds the centre of the text and later its start, both as fractional indexes into the
    ''' ellipse path's points; adding PointCount - 1 goes once round the ellipse.
    ''' </summary>
    Private mvar_sngCenterOffset As Single = 0.0!
    Private mvar_sngCenterAngle As Single = 0.0!
    Private mvar_enuTextPosition As TextLayout = TextLayout.BelowCurve
    Public Sub New()
        Margins = SizeF.Empty
    End Sub

    <XmlIgnore()> Public Overrides ReadOnly Property UsableMargins() As SizeF
        Get
            Return Margins
        End Get
    End Property

    ''' <summary>
    ''' Always reports zero, and setting any non-zero value throws, so this shape cannot be given
    ''' rounded corners.
    ''' </summary>
    <XmlIgnore()> Public Overrides Property RoundingRadius As Single
        Get
            Return 0
        End Get
        Set(value As Single)
            If value <> 0 Then Throw New Exception("Object cannot have a RoundingRadius.")
        End Set
    End Property


    Public Enum TextLayout
        AboveCurve
        BelowCurve
    End Enum

    <XmlAttribute()> _
    Public Property TextPosition As Syrivik.Windows.Forms.AGE.AGEDrawableCurvedText.TextLayout
        Get
            Return mvar_enuTextPosition
        End Get
        Set(value As Syrivik.Windows.Forms.AGE.AGEDrawableCurvedText.TextLayout)
            mvar_enuTextPosition = value : mvar_blnInternalStructureDirty = True
        End Set
    End Property

    <XmlAttribute()>
    Public Property TextAngle As Single
        Get
            Return mvar_sngCenterAngle
        End Get
        Set(value As Single)
            mvar_sngCenterAngle = value : mvar_blnInternalStructureDirty = True
        End Set
    End Property

    Friend Overrides ReadOnly Property NeedTextEdit As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Insets the ellipse from the bounds by MarginWidth plus the largest ascent (BelowCurve) or
    ''' descent (AboveCurve) of any piece's font. It then places the pieces in two passes: the first
    ''' only measures, and the second writes each piece's Path.
    ''' </summary>
    Protected Overrides Sub OnPrepareTextPieces(gr As Graphics)
        Dim curTextLine As AGETextLine, curTextPiece As AGETextPiece
        Dim sngMargin As Single = MarginWidth

        Dim objfullPath As New Drawing2D.GraphicsPath(FillMode.Winding), objRectF As RectangleF = New RectangleF(New PointF(0.0!, 0.0!), Bounds.Size)

        If TextPosition = TextLayout.BelowCurve Then
            Dim sngAscentDistance As Single = 0.0!
            For Each curTextLine In mvar_objTextLines
                For Each curTextPiece In curTextLine.Pieces
                    ' Scales the cell ascent from design units to the font's height: for example,
                    ' an ascent of 1854 with an em height of 2048 and a height of 18.4 gives about
                    ' 16.7.
                    Dim sngDist As Single = curTextPiece.Font.FontFamily.GetCellAscent(curTextPiece.Font.Style) * (curTextPiece.Font.GetHeight / curTextPiece.Font.FontFamily.GetEmHeight(curTextPiece.Font.Style))
                    If sngDist > sngAscentDistance Then sngAscentDistance = sngDist
                Next
            Next
            objRectF.Inflate(-sngAscentDistance - sngMargin, -sngAscentDistance - sngMargin)
            ' Negative width and height mirror the ellipse in both axes, while the AboveCurve
            ' branch mirrors it only vertically, so the two layouts traverse the ellipse in
            ' opposite directions.
            objfullPath.AddEllipse(objRectF.X + objRectF.Width, objRectF.Y + objRectF.Height, -objRectF.Width, -objRectF.Height)
        Else
            Dim sngDescentDistance As Single = 0.0!
            For Each curTextLine In mvar_objTextLines
                For Each curTextPiece In curTextLine.Pieces
                    Dim sngDist As Single = curTextPiece.Font.FontFamily.GetCellDescent(curTextPiece.Font.Style) * (curTextPiece.Font.GetHeight / curTextPiece.Font.FontFamily.GetEmHeight(curTextPiece.Font.Style))
                    If sngDist > sngDescentDistance Then sngDescentDistance = sngDist
                Next
            Next
            objRectF.Inflate(-sngDescentDistance - sngMargin, -sngDescentDistance - sngMargin)
            objfullPath.AddEllipse(objRectF.X, objRectF.Y + objRectF.Height, objRectF.Width, -objRectF.Height)
        End If
        Dim objCT As New CurvedText(objfullPath)

        Dim lastLine As Integer = mvar_objTextLines.Count - 1, x As Integer, y As Integer, curText As String
        Dim intPointCount As Integer, sngStartOffset As Single = 0.0!, sngEndOffset As Single, sngRealLength As Single = 0, sngExtent As Single = 0.0!

        intPointCount = objfullPath.PointCount
        If TextPosition = TextLayout.BelowCurve Then
            ' Turns the angle into a point index: with 13 points and TextAngle 0, -0.75 * 12 = -9,
            ' which the loop below wraps to 3. The AboveCurve branch also gives 0.25 * 12 = 3, but
            ' it subtracts the angle to match its reversed direction.
            mvar_sngCenterOffset = CSng((-0.75 + mvar_sngCenterAngle / 360) * (intPointCount - 1))
        Else
            mvar_sngCenterOffset = CSng((0.25 - mvar_sngCenterAngle / 360) * (intPointCount - 1))
        End If
        ' Wraps a negative offset into range one full loop at a time.
        Do While mvar_sngCenterOffset < 0.0!
            mvar_sngCenterOffset += intPointCount - 1
        Loop
        sngStartOffset = mvar_sngCenterOffset

        ' First pass, which lays each piece out only to find the total length of the text along
        ' the path; these paths are thrown away.
        For x = 0 To lastLine
            For y = 0 To mvar_objTextLines(x).Pieces.Count - 1

                curTextPiece = mvar_objTextLines(x).Pieces(y)
                curText = curTextPiece.DisplayText
                ' The last piece of every line except the last gets a trailing space, so the lines
                ' run on as one string round the curve.
                If (y = mvar_objTextLines(x).Pieces.Count - 1) And (x < lastLine) Then curText &= " "
                sngRealLength = sngStartOffset

                objfullPath = New Drawing2D.GraphicsPath(FillMode.Winding)
                ' GetPathText returns the offset where this piece ends, and that offset becomes
                ' the next piece's start.
                sngEndOffset = objCT.GetPathText(objfullPath, curText, curTextPiece.Font, sngStartOffset, Syrivik.Drawing.Drawing2D.TextPosition.Centered)
                sngStartOffset = sngEndOffset

                ' An end at or before the start means the piece crossed the path's start point, so
                ' one loop is added: with 12 segments, a start of 10 and an end of 2 give an
                ' extent of 4.
                If sngEndOffset <= sngRealLength Then sngEndOffset += intPointCount - 1
                sngExtent += sngEndOffset - sngRealLength
            Next
        Next

        ' Stepping back by half the total extent centres the run on TextAngle: an extent of 4 from
        ' centre 3 gives -1, which wraps to 11.
        mvar_sngCenterOffset += -sngExtent / 2.0!

        Do While mvar_sngCenterOffset < 0.0!
            mvar_sngCenterOffset += intPointCount - 1
        Loop
        sngStartOffset = mvar_sngCenterOffset

        ' Second pass, which repeats the same layout from the centred start and keeps each piece's
        ' glyph path for Draw.
        For x = 0 To lastLine
            For y = 0 To mvar_objTextLines(x).Pieces.Count - 1

                curTextPiece = mvar_objTextLines(x).Pieces(y)
                curText = curTextPiece.DisplayText
                If (y = mvar_objTextLines(x).Pieces.Count - 1) And (x < lastLine) Then curText &= " "
                objfullPath = New Drawing2D.GraphicsPath(FillMode.Winding)
                sngStartOffset = objCT.GetPathText(objfullPath, curText, curTextPiece.Font, sngStartOffset, Syrivik.Drawing.Drawing2D.TextPosition.Centered)
                curTextPiece.Path = objfullPath

            Next
        Next
    End Sub
    ''' <summary>
    ''' Skips ghosts, and skips non-printable objects when only printable ones are wanted; otherwise
    ''' rotates the drawing about the centre of the bounds.
    ''' </summary>
    Public Overrides Sub Draw(gr As Graphics, blnPrintableOnly As Boolean, Optional blnUseMask As Boolean = True)
        If blnPrintableOnly AndAlso Not Printable Then Exit Sub
        If (IsGhost) Then Exit Sub
        UpdateImage()
        Dim r As RectangleF

        Dim save As GraphicsState, objLine As AGETextLine, objPiece As AGETextPiece, sngX As Single, sngY As Single
        save = gr.Save
        If RotationAngle <> 0 Then
            sngX = CSng(Left + Width / 2.0R)
            sngY = CSng(Top + Height / 2.0R)
            gr.TranslateTransform(sngX, sngY)
            gr.RotateTransform(RotationAngle)
            gr.TranslateTransform(-sngX, -sngY)
        End If

        r = Bounds

        gr.FillEllipse(Brush, r)
        gr.DrawEllipse(mvar_objPen, r)

        ' Piece paths were laid out relative to the bounds' top-left corner, so the origin is
        ' moved there before they are filled.
        gr.TranslateTransform(r.X, r.Y)

        For Each objLine In mvar_objTextLines

            For Each objPiece In objLine.Pieces
                Using objBrush As New SolidBrush(objPiece.ForeColor)
                    gr.FillPath(objBrush, objPiece.Path)
                End Using
            Next
        Next
        gr.Restore(save)

    End Sub
    ''' <summary>
    ''' The translation comes before the rotation, so the outline turns about the moved centre.
    ''' </summary>
    Public Overrides Sub DrawMovedOutline(gr As Graphics, sngDeltaX As Single, sngDeltaY As Single)
        MyBase.DrawMovedOutline(gr, sngDeltaX, sngDeltaY)

        Dim save As GraphicsState
        save = gr.Save
        gr.TranslateTransform(sngDeltaX, sngDeltaY)
        If RotationAngle <> 0 Then
            Dim sngX As Single = CSng(Left + Width / 2.0R)
            Dim sngY As Single = CSng(Top + Height / 2.0R)
            gr.TranslateTransform(sngX, sngY)
            gr.RotateTransform(RotationAngle)
            gr.TranslateTransform(-sngX, -sngY)
        End If
        gr.DrawEllipse(svar_objOutlinePen, Bounds)
        gr.Restore(save)
    End Sub
    ''' <summary>
    ''' Rotates about the centre of the resized rectangle returned by the base class rather than the
    ''' current bounds, and returns that rectangle.
    ''' </summary>
    Friend Overloads Overrides Function DrawResizedOutline(gr As Graphics, enuWhichGrab As AGEContext.GrabHandle, sngHI_X As Single, sngHI_Y As Single) As RectangleF
        Dim save As GraphicsState
        save = gr.Save
        Dim r As RectangleF
        r = MyBase.DrawResizedOutline(gr, enuWhichGrab, sngHI_X, sngHI_Y)
        If RotationAngle <> 0 Then
            Dim sngX As Single = CSng(r.Left + r.Width / 2.0R)
            Dim sngY As Single = CSng(r.Top + r.Height / 2.0R)
            gr.TranslateTransform(sngX, sngY)
            gr.RotateTransform(RotationAngle)
            gr.TranslateTransform(-sngX, -sngY)
        End If
        gr.DrawEllipse(svar_objOutlinePen, r)
        gr.Restore(save)
        Return r
    End Function
    ''' <summary>
    ''' Non-editable objects are never hit; ghosts are hit inside InflatedBounds(-20), and other
    ''' objects only inside the ellipse.
    ''' </summary>
    Friend Overrides Function PickInternalStructure(sngHI_X As Single, sngHI_Y As Single) As Boolean
        If Editable = False Then Return False
        If IsGhost Then
            Return InflatedBounds(-20.0!).Contains(sngHI_X, sngHI_Y)
        Else
            Return PickAsEllipse(sngHI_X, sngHI_Y)

        End If
    End Function

End Class
