' Wraps a System.Drawing GraphicsPath and appends closed rounded-rectangle or capsule figures to
' it, one figure per call. AddRoundedRectangle adds a plain rectangle when the radius is zero or
' negative, and hands off to AddCapsule when the radius reaches half the shorter side. Path
' returns the same underlying object, so callers draw or fill whatever has been added so far.
Imports System.Drawing

Public Class GraphicsPath

    Private mvar_Path As System.Drawing.Drawing2D.GraphicsPath

    Public Sub New()
        mvar_Path = New System.Drawing.Drawing2D.GraphicsPath
    End Sub


    Public ReadOnly Property Path() As System.Drawing.Drawing2D.GraphicsPath
        Get
            Return mvar_Path
        End Get
    End Property

    Public Sub AddRoundedRectangle(ByVal BaseRect As RectangleF, ByVal Radius As Single)
        Dim TmpRect As RectangleF
        Dim Diameter As Single
        If Radius <= 0 Then
            mvar_Path.AddRectangle(BaseRect)
        Else
            ' For a 100x40 rectangle, a radius of 20 or more gives a capsule. A radius of 10 gives
            ' a diameter of 20 and four 20x20 corner arcs.
            If Radius >= (Math.Min(BaseRect.Width, BaseRect.Height)) / 2.0 Then
                AddCapsule(BaseRect)
            Else
                Diameter = Radius + Radius
                TmpRect = New RectangleF(BaseRect.Location, New SizeF(Diameter, Diameter))
                With mvar_Path
                    ' The arcs run clockwise from the top-left corner. The path joins consecutive
                    ' arcs with straight lines, and those lines form the edges.
                    .AddArc(TmpRect, 180, 90)
                    TmpRect.X = BaseRect.Right - Diameter
                    .AddArc(TmpRect, 270, 90)
                    TmpRect.Y = BaseRect.Bottom - Diameter
                    .AddArc(TmpRect, 0, 90)
                    TmpRect.X = BaseRect.Left
                    .AddArc(TmpRect, 90, 90)
                    .CloseFigure()
                End With
            End If
        End If
    End Sub

    Public Sub AddCapsule(ByVal BaseRect As RectangleF)
        Dim TmpRect As RectangleF
        Dim Diameter As Single
        With mvar_Path
            Try
                ' A wider rectangle gets half-circle ends on the left and right with diameter
                ' equal to its height. A taller one gets them on the top and bottom. A square
                ' becomes a circle.
                If BaseRect.Width > BaseRect.Height Then
                    Diameter = BaseRect.Height
                    TmpRect = New RectangleF(BaseRect.Location, New SizeF(Diameter, Diameter))
                    .AddArc(TmpRect, 90, 180)
                    TmpRect.X = BaseRect.Right - Diameter
                    .AddArc(TmpRect, 270, 180)
                ElseIf BaseRect.Height > BaseRect.Width Then
                    Diameter = BaseRect.Width
                    TmpRect = New RectangleF(BaseRect.Location, New SizeF(Diameter, Diameter))
                    .AddArc(TmpRect, 180, 180)
                    TmpRect.Y = BaseRect.Bottom - Diameter
                    .AddArc(TmpRect, 0, 180)
                Else
                    .AddEllipse(BaseRect)
                End If
            Catch ex As Exception
                .AddEllipse(BaseRect)
            Finally
                .CloseFigure()
            End Try
        End With
    End Sub
End Class
