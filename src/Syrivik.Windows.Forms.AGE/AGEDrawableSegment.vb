' Draws a straight line segment across the element's bounding box and lets the user hit-test, move
' and resize it. The endpoints X1, Y1, X2, Y2 are derived from the base X, Y, Width, Height and
' the flip flags. After every Move or Resize, RecalculatePoints rebuilds them, so Draw and Pick
' always use the current box. The outline methods draw a preview during a drag without changing
' the stored endpoints.
Imports System
Imports System.Drawing
Imports System.Xml.Serialization

Imports Syrivik.Math

<Serializable()> _
Public Class AGEDrawableSegment
    Inherits AGEDrawable

    ''' <summary>
    ''' The endpoints are serialized as XML attributes, but Move and Resize overwrite them from the
    ''' base bounds, so values set directly here only last until the next move or resize.
    ''' </summary>
    <XmlAttribute()> _
    Public X1 As Single
    <XmlAttribute()> _
    Public Y1 As Single
    <XmlAttribute()> _
    Public X2 As Single
    <XmlAttribute()> _
    Public Y2 As Single

    '-----------------------------------------------------------------------------------------------------
    'Pick
    '-----------------------------------------------------------------------------------------------------
    Public Overrides Function Pick(ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As Boolean
        'abfangen
        If Not Editable Then
            ' A non-editable segment never reports a hit. Otherwise, a hit is any point whose
            ' distance from the segment, as computed by PointToSegmentDistance, is at most 1.
            Return False
        End If
        'Picken
        Return PointToSegmentDistance(sngHI_X, sngHI_Y, X1, Y1, X2, Y2) <= 1
    End Function

    '-----------------------------------------------------------------------------------------------------
    'RecalculatePoints
    '-----------------------------------------------------------------------------------------------------
    Private Sub RecalculatePoints()
        'mit oder ohne FlipHorizontal
        If FlipHorizontal Then
            ' A horizontal flip swaps which endpoint sits on the left edge. For example, X=10 and
            ' Width=30 give X1=40 and X2=10, so the line runs right to left.
            X2 = X
            X1 = X + Width
        Else
            X1 = X
            X2 = X + Width
        End If
        'mit oder ohne FlipVertical
        If FlipVertical Then
            ' A vertical flip puts Y1 on the bottom edge. Combined with the X choice, the segment
            ' becomes the other diagonal of the box.
            Y2 = Y
            Y1 = Y + Height
        Else
            Y1 = Y
            Y2 = Y + Height
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'Move
    '-----------------------------------------------------------------------------------------------------
    Friend Overrides Sub Move(ByVal sngDeltaX As Single, ByVal sngDeltaY As Single)
        'verschieben
        MyBase.Move(sngDeltaX, sngDeltaY)
        ' The base class moves the box first. The endpoints are then rebuilt from it, or Draw and
        ' Pick would keep using the old position.
        RecalculatePoints()
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'Resize
    '-----------------------------------------------------------------------------------------------------
    Friend Overrides Sub Resize(ByVal enuWhichGrab As AGEContext.GrabHandle, ByVal sngHI_X As Single, ByVal sngHI_Y As Single)
        'resizen aufrufen
        MyBase.Resize(enuWhichGrab, sngHI_X, sngHI_Y)
        ' Same order as in Move: the base resize changes the bounds, and only then can the
        ' endpoints be derived from them.
        RecalculatePoints()
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'Draw
    '-----------------------------------------------------------------------------------------------------
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        'prüfen ob überhaupt gedruckt werden soll
        If blnPrintableOnly AndAlso Not Printable Then
            ' On a print-only pass, non-printable segments are skipped. On a normal pass, every
            ' segment is drawn.
            Exit Sub
        End If
        'zeichnen
        gr.DrawLine(mvar_objPen, X1, Y1, X2, Y2)
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'DrawMovedOutline
    '-----------------------------------------------------------------------------------------------------
    Public Overrides Sub DrawMovedOutline(ByVal gr As System.Drawing.Graphics, ByVal sngDeltaX As Single, ByVal sngDeltaY As Single)
        'Zeichnen
        gr.DrawLine(svar_objOutlinePen, X1 + sngDeltaX, Y1 + sngDeltaY, X2 + sngDeltaX, Y2 + sngDeltaY)
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'DrawResizedOutline
    '-----------------------------------------------------------------------------------------------------
    Friend Overrides Function DrawResizedOutline(ByVal gr As System.Drawing.Graphics, ByVal enuWhichGrab As AGEContext.GrabHandle, ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As RectangleF
        'das neue Rechteck holen
        Dim objRc As RectangleF = ResizedBounds(enuWhichGrab, sngHI_X, sngHI_Y)
        'mit oder ohne FlipHorizontal
        ' X1, X2
        Dim sngX1 As Single
        Dim sngX2 As Single
        ' The preview uses the calculated flip flags instead of FlipHorizontal and FlipVertical.
        ' That way the outline can already show the diagonal that ResizedBounds would produce
        ' while the handle is dragged.
        If mvar_blnCalculatedFlipHorizontal Then
            sngX2 = objRc.X
            sngX1 = objRc.X + objRc.Width
        Else
            sngX1 = objRc.X
            sngX2 = objRc.X + objRc.Width
        End If
        'mit oder ohne FlipVertical
        ' Y1, Y2
        Dim sngY1 As Single
        Dim sngY2 As Single
        ' The vertical choice mirrors RecalculatePoints, but it is applied to the proposed
        ' rectangle. The rectangle is returned unchanged so the caller gets the new bounds along
        ' with the drawn preview.
        If mvar_blnCalculatedFlipVertical Then
            sngY2 = objRc.Y
            sngY1 = objRc.Y + objRc.Height
        Else
            sngY1 = objRc.Y
            sngY2 = objRc.Y + objRc.Height
        End If
        'zeichnen
        gr.DrawLine(svar_objOutlinePen, sngX1, sngY1, sngX2, sngY2)
        'ergebnis zurückgeben
        Return objRc
    End Function

End Class
