' Shared numeric and geometry helpers: integer powers of a Decimal, conversion between
' non-negative Decimal values and base-36 digit strings, and tests of a point against a polygon,
' an ellipse inside a rectangle, and a line segment. Both base-36 functions read the same digit
' table, where a character's position is its value. The public ellipse test builds a private
' Ellipse from the rectangle and passes it to the private overload. The short distance overload
' calls the long one and drops the nearest point it reports.
Option Strict On


Public Class Math
    ''' <summary>
    ''' A digit's value is its zero-based index here, so "A" is 10 and "Z" is 35.
    ''' </summary>
    Protected Const BASE36 As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    ''' <summary>
    ''' Multiplies decVal by itself |intExp| times, so exponent 0 gives 1; a negative exponent takes
    ''' the reciprocal at the end, e.g. DPow(2, -3) = 1 / 8 = 0.125.
    ''' </summary>
    Public Shared Function DPow(ByVal decVal As Decimal, ByVal intExp As Integer) As Decimal
        Dim i, p As Integer
        p = System.Math.Abs(intExp)
        DPow = 1
        For i = 1 To p
            DPow = DPow * decVal
        Next
        If intExp < 0 Then DPow = 1 / DPow
    End Function
    Public Shared Function DecToBase36(ByVal lVal As Decimal) As String
        DecToBase36 = ""
        ' Negative input skips all work and returns an empty string.
        If lVal >= 0 Then
            Do While lVal >= 36
                ' The recursive call writes the quotient's digits first; after the Mod the value
                ' is below 36, so the loop ends. Example: 100 gives Floor(100 / 36) = 2, written
                ' as "2", then 100 Mod 36 = 28, written as "S", so the result is "2S".
                DecToBase36 &= DecToBase36(System.Math.Floor(lVal / 36))
                lVal = lVal Mod 36
            Loop
            DecToBase36 &= Mid$(BASE36, CInt(lVal) + 1, 1)
        End If
    End Function
    Public Shared Function Base36ToDec(ByVal sVal As String) As Decimal
        Dim iVal As Integer, i As Integer
        Base36ToDec = 0
        ' Upper-casing lets lowercase digits match the table.
        sVal = UCase$(sVal)
        For i = 1 To sVal.Length
            Base36ToDec = Base36ToDec * 36
            iVal = InStr(BASE36, Mid(sVal, i, 1))
            ' Each character shifts the total by 36, but one not in the table adds nothing, so it
            ' counts as a zero digit; "2S" gives 2, then 2 * 36 + 28 = 100.
            If iVal > 0 Then Base36ToDec = Base36ToDec + (iVal - 1)
        Next
    End Function
    Public Shared Function PointInPolygon(ByVal TestPoint As System.Drawing.PointF, ByVal PolyPoints() As System.Drawing.PointF) As Boolean
        Dim X, Y As Single
        Dim N As System.Drawing.PointF
        Dim i, UB As Integer
        Dim ThisPoint As System.Drawing.PointF
        PointInPolygon = False
        UB = PolyPoints.GetUpperBound(0)
        ' Starting from the last vertex makes the first edge close the polygon.
        ThisPoint = PolyPoints(UB)
        For i = 0 To UB
            N = PolyPoints(i)
            ' X and Y are the two products of a cross product; comparing them tells which side of
            ' edge ThisPoint-N the test point lies on.
            X = (TestPoint.Y - N.Y) * (ThisPoint.X - N.X)
            Y = (TestPoint.X - N.X) * (ThisPoint.Y - N.Y)
            ' An edge counts only when it straddles the horizontal line through the test point,
            ' with one end strictly above it. Each crossing on the matching side flips the result,
            ' so an odd count means inside.
            If TestPoint.Y < ThisPoint.Y Then
                If N.Y <= TestPoint.Y Then
                    If X > Y Then PointInPolygon = Not PointInPolygon
                End If
            ElseIf TestPoint.Y < N.Y Then
                If X < Y Then PointInPolygon = Not PointInPolygon
            End If
            ThisPoint = N
        Next i
    End Function
    Private Partial Structure Ellipse
        Public A As Double
        Public B As Double
        Public Center As System.Drawing.PointF
        Public Sub New(ByVal Center As System.Drawing.PointF, ByVal A As Double, ByVal B As Double)
            Me.A = A
            Me.B = B
            Me.Center = Center
        End Sub
        ''' <summary>
        ''' The ellipse is inscribed in the rectangle: its center is the rectangle's middle and its
        ''' semi-axes are half the width and half the height.
        ''' </summary>
        Public Sub New(ByVal Rect As System.Drawing.RectangleF)
            Me.New(New System.Drawing.PointF(Rect.X + Rect.Width / 2, Rect.Y + Rect.Height / 2), Rect.Width / 2, Rect.Height / 2)
        End Sub
    End Structure
    Private Shared Function PointInEllipse(ByVal Point As System.Drawing.PointF, ByVal Ellipse As Ellipse) As Boolean
        ' Points on the curve count as inside. For rectangle (0, 0, 4, 2), the center is (2, 1)
        ' with A = 2 and B = 1, so point (3, 1) gives 1 / 4 + 0 = 0.25, which is inside.
        PointInEllipse = System.Math.Pow(Point.X - Ellipse.Center.X, 2) / System.Math.Pow(Ellipse.A, 2) + _
        System.Math.Pow(Point.Y - Ellipse.Center.Y, 2) / System.Math.Pow(Ellipse.B, 2) <= 1
    End Function
    Public Shared Function PointInEllipse(ByVal Point As System.Drawing.PointF, ByVal Rect As System.Drawing.RectangleF) As Boolean
        PointInEllipse = PointInEllipse(Point, New Ellipse(Rect))
    End Function

    ''' <summary>
    ''' Returns the distance and, through near_x and near_y, the closest point on the segment.
    ''' </summary>
    Public Overloads Shared Function PointToSegmentDistance(ByVal px As Single, ByVal py As Single, _
    ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByRef near_x As Single, ByRef near_y As Single) As Single

        Dim dx As Single
        Dim dy As Single
        Dim t As Single

        ' Get the segment's delta.
        dx = X2 - X1
        dy = Y2 - Y1

        If (dx = 0 And dy = 0) Then
            ' The segment is a point.
            dx = px - X1
            dy = py - Y1
            near_x = X1
            near_y = Y1
            Return CType(System.Math.Sqrt(dx * dx + dy * dy), Single)
        End If

        ' The segment is not a point. Find t so that
        ' (X1 + t * (X2 - X1), Y1 + t * (Y2 - Y1))
        ' is the point on the segment closest to (px, py).
        t = ((px - X1) * dx + (py - Y1) * dy) / (dx * dx + dy * dy)

        If (t < 0) Then
            ' px, py is beyond the (X1, Y1) end of the segment.
            dx = px - X1
            dy = py - Y1
            near_x = X1
            near_y = Y1
        ElseIf (t > 1) Then
            ' px, py is beyond the (X2, Y2) end of the segment.
            dx = px - X2
            dy = py - Y2
            near_x = X2
            near_y = Y2
        Else
            ' px, py is within the segment.
            ' Find the closest point.
            near_x = X1 + t * dx
            near_y = Y1 + t * dy
            dx = px - near_x
            dy = py - near_y
        End If

        Return CType(System.Math.Sqrt(dx * dx + dy * dy), Single)
    End Function

    Public Overloads Shared Function PointToSegmentDistance(ByVal px As Single, ByVal py As Single, _
    ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Single
        ' These locals only catch the nearest point, which this overload discards.
        Dim near_x As Single = 0
        Dim near_y As Single = 0
        Return PointToSegmentDistance(px, py, X1, Y1, X2, Y2, near_x, near_y)
    End Function
End Class
