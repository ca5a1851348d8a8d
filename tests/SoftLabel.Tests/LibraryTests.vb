Imports System.Drawing.Drawing2D
Imports Xunit

Public Class CurvedTextTests

    ''' <summary>
    ''' Lays the text along a straight guide from objFrom to objTo, centred, in a 12 point sans
    ''' serif font. sngEnd receives what GetPathText returns, and the function returns the bounds of
    ''' the glyph outlines.
    ''' </summary>
    Private Shared Function LayText(ByVal objFrom As PointF, ByVal objTo As PointF, ByVal strText As String, ByRef sngEnd As Single) As RectangleF
        Dim objGuide As New GraphicsPath()
        objGuide.AddLine(objFrom, objTo)
        Dim objCT As New Syrivik.Drawing.Drawing2D.CurvedText(objGuide, False)
        Dim objPath As New GraphicsPath()
        Using objFont As New Font(FontFamily.GenericSansSerif, 12)
            sngEnd = objCT.GetPathText(objPath, strText, objFont, 0, Syrivik.Drawing.Drawing2D.TextPosition.Centered)
        End Using
        Return objPath.GetBounds()
    End Function

    <Fact>
    Public Sub TextFollowsTheDirectionOfItsPath()
        Dim sngEnd As Single
        Dim objAlong As RectangleF = LayText(New PointF(0, 0), New PointF(400, 0), "WWWW", sngEnd)
        ' The guide is one segment, so the position after the text falls between 0 and 1. The
        ' bounds may start at most one unit left of the path's start.
        Assert.True(sngEnd > 0 AndAlso sngEnd < 1, "the position after the text lies on the one segment")
        Assert.True(objAlong.Width > objAlong.Height)
        Assert.True(objAlong.Left >= -1)

        Dim objDown As RectangleF = LayText(New PointF(0, 0), New PointF(0, 400), "WWWW", sngEnd)
        ' On the vertical guide the glyphs turn, so the run of text is taller than it is wide.
        Assert.True(objDown.Height > objDown.Width, "on a vertical path the text runs downwards")
    End Sub

    <Fact>
    Public Sub TextLongerThanItsPathStops()
        Dim sngEnd As Single
        LayText(New PointF(0, 0), New PointF(10, 0), "WWWWWWWW", sngEnd)
        ' Eight W's can't fit on a 10 unit line, so GetPathText gives -1.
        Assert.Equal(-1.0F, sngEnd)
    End Sub

End Class

Public Class SyrivikMathTests

    <Fact>
    Public Sub PointInEllipseOfRectangle()
        ' Centre (60, 40), half axes 50 and 20. Point (110, 40) gives (50/50) squared = 1, on the
        ' boundary. Point (12, 22) gives 0.9216 + 0.81 = 1.73, and (60, 61) gives (21/20) squared
        ' = 1.1025; both exceed 1.
        Dim objRect As New RectangleF(10, 20, 100, 40)
        Assert.True(Syrivik.Math.PointInEllipse(New PointF(60, 40), objRect))
        Assert.True(Syrivik.Math.PointInEllipse(New PointF(110, 40), objRect), "the boundary counts as inside")
        Assert.False(Syrivik.Math.PointInEllipse(New PointF(12, 22), objRect), "a corner of the rectangle is outside")
        Assert.False(Syrivik.Math.PointInEllipse(New PointF(60, 61), objRect))
    End Sub

    <Fact>
    Public Sub PointInConcavePolygon()
        ' An L shape: a 10 by 4 bar along the top and a 4 by 10 bar down the left. Point (2, 8)
        ' lies in the upright, (8, 2) in the top bar, and (8, 8) in the gap between them.
        Dim objL As PointF() = {New PointF(0, 0), New PointF(10, 0), New PointF(10, 4), New PointF(4, 4), New PointF(4, 10), New PointF(0, 10)}
        Assert.True(Syrivik.Math.PointInPolygon(New PointF(2, 8), objL))
        Assert.True(Syrivik.Math.PointInPolygon(New PointF(8, 2), objL))
        Assert.False(Syrivik.Math.PointInPolygon(New PointF(8, 8), objL), "the notch of the L is outside")
    End Sub

    <Fact>
    Public Sub PointToSegmentDistanceTakesTheNearestPoint()
        Dim sngX, sngY As Single
        ' The nearest point to (5, 3) is its foot (5, 0), 3 away, returned in sngX and sngY. Point
        ' (13, 4) lies past the end, so the nearest point is the endpoint (10, 0), and the 3-4-5
        ' triangle gives 5. A zero-length segment is measured to its one point, again 5 from (3,
        ' 4).
        Assert.Equal(3.0F, Syrivik.Math.PointToSegmentDistance(5, 3, 0, 0, 10, 0, sngX, sngY))
        Assert.Equal(5.0F, sngX)
        Assert.Equal(5.0F, Syrivik.Math.PointToSegmentDistance(13, 4, 0, 0, 10, 0), 3)
        Assert.Equal(5.0F, Syrivik.Math.PointToSegmentDistance(3, 4, 0, 0, 0, 0), 3)
    End Sub

End Class
