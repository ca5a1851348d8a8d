Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Horizontal measures along the width and vertical along the height; RulerLength and RulerDepth
''' swap width and height to match.
''' </summary>
Public Enum enumOrientation
    orHorizontal
    orVertical
End Enum

''' <summary>
''' The edge the marks grow from: top (horizontal) or left (vertical), the middle, or bottom/right.
''' </summary>
Public Enum enumRulerAlignment
    raTopOrLeft
    raMiddle
    raRightOrBottom
End Enum

''' <summary>
''' A ruler showing the values from StartValue to EndValue along its length, with numbered major
''' marks, Divisions smaller marks between them, a selected range as a band and, if
''' MouseTrackingOn, a mark following the mouse wherever it moves over the application.
''' </summary>
Public Class RulerControl
    Inherits Control
    Implements IMessageFilter

    ''' <summary>
    ''' This is the Windows mouse-move message number that PreFilterMessage watches for.
    ''' </summary>
    Private Const WM_MOUSEMOVE As Integer = &H200
    ''' <summary>
    ''' MajorStep keeps numbered marks at least this many pixels apart.
    ''' </summary>
    Private Const MIN_MAJOR_PIXELS As Single = 40

    Private mvar_enuOrientation As enumOrientation = enumOrientation.orHorizontal
    Private mvar_enuAlignment As enumRulerAlignment = enumRulerAlignment.raRightOrBottom
    Private mvar_intDivisions As Integer = 10
    Private mvar_intMiddleMarkFactor As Integer = 3
    Private mvar_sngStartValue As Single = 0
    Private mvar_sngEndValue As Single = 100
    Private mvar_blnMouseTrackingOn As Boolean = False
    Private mvar_blnVerticalNumbers As Boolean = True
    ''' <summary>
    ''' A range of (0, 0) equals PointF.Empty, so no band is drawn for it.
    ''' </summary>
    Private mvar_ptfSelectedRange As PointF = PointF.Empty
    ''' <summary>
    ''' A value of -1 means no mouse position is known, and the tracking mark is hidden.
    ''' </summary>
    Private mvar_intMousePosition As Integer = -1
    ''' <summary>
    ''' This flag records whether the application holds this control as a message filter. It
    ''' prevents a second add, and a remove that was never matched by an add.
    ''' </summary>
    Private mvar_blnFilterAdded As Boolean = False

    Public Sub New()
        ' ResizeRedraw is needed because every mark position scales with the control's length.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        BackColor = SystemColors.Window
    End Sub

    Public Property Orientation() As enumOrientation
        Get
            Return mvar_enuOrientation
        End Get
        Set(ByVal value As enumOrientation)
            mvar_enuOrientation = value
            Invalidate()
        End Set
    End Property

    Public Property RulerAlignment() As enumRulerAlignment
        Get
            Return mvar_enuAlignment
        End Get
        Set(ByVal value As enumRulerAlignment)
            mvar_enuAlignment = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Smaller marks between two numbered marks.
    ''' </summary>
    <DefaultValue(10)> _
    Public Property Divisions() As Integer
        Get
            Return mvar_intDivisions
        End Get
        Set(ByVal value As Integer)
            ' The value is clamped to at least 1 because OnPaint divides the major step by it and
            ' takes Mod by it.
            mvar_intDivisions = System.Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The mark halfway between two numbered marks is this many times longer than the others.
    ''' </summary>
    <DefaultValue(3)> _
    Public Property MiddleMarkFactor() As Integer
        Get
            Return mvar_intMiddleMarkFactor
        End Get
        Set(ByVal value As Integer)
            mvar_intMiddleMarkFactor = System.Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    Public Property StartValue() As Single
        Get
            Return mvar_sngStartValue
        End Get
        Set(ByVal value As Single)
            mvar_sngStartValue = value
            Invalidate()
        End Set
    End Property

    Public Property EndValue() As Single
        Get
            Return mvar_sngEndValue
        End Get
        Set(ByVal value As Single)
            mvar_sngEndValue = value
            Invalidate()
        End Set
    End Property

    Public Property MouseTrackingOn() As Boolean
        Get
            Return mvar_blnMouseTrackingOn
        End Get
        Set(ByVal value As Boolean)
            mvar_blnMouseTrackingOn = value
            ' Before the handle exists this call adds no filter; OnHandleCreated adds it later.
            UpdateMessageFilter()
            ' Clearing the position avoids drawing a stale mark when tracking turns back on.
            mvar_intMousePosition = -1
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' On a vertical ruler, writes the numbers top to bottom instead of across.
    ''' </summary>
    Public Property VerticalNumbers() As Boolean
        Get
            Return mvar_blnVerticalNumbers
        End Get
        Set(ByVal value As Boolean)
            mvar_blnVerticalNumbers = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' X is the start value and Y the end value of the band shown; PointF.Empty shows none.
    ''' </summary>
    Public Property SelectedRange() As PointF
        Get
            Return mvar_ptfSelectedRange
        End Get
        Set(ByVal value As PointF)
            ' An unchanged range causes no repaint.
            If value = mvar_ptfSelectedRange Then Exit Property
            mvar_ptfSelectedRange = value
            Invalidate()
        End Set
    End Property

    Private ReadOnly Property RulerLength() As Integer
        Get
            If mvar_enuOrientation = enumOrientation.orHorizontal Then Return ClientSize.Width
            Return ClientSize.Height
        End Get
    End Property

    Private ReadOnly Property RulerDepth() As Integer
        Get
            If mvar_enuOrientation = enumOrientation.orHorizontal Then Return ClientSize.Height
            Return ClientSize.Width
        End Get
    End Property

    ''' <summary>
    ''' The pixel along the ruler's length where sngValue lies.
    ''' </summary>
    Private Function ValueToPixel(ByVal sngValue As Single) As Single
        Dim sngRange As Single = mvar_sngEndValue - mvar_sngStartValue
        ' A zero range would divide by zero.
        If sngRange = 0 Then Return 0
        ' For example, with StartValue 0, EndValue 100 and a length of 200, the value 25 maps to
        ' pixel 50. With Start 100 and End 0, the same value gives (25-100)*200/-100 = 150, which
        ' flips the ruler.
        Return (sngValue - mvar_sngStartValue) * RulerLength / sngRange
    End Function

    ''' <summary>
    ''' A step of 1, 2 or 5 times a power of ten that leaves at least MIN_MAJOR_PIXELS between
    ''' numbered marks.
    ''' </summary>
    Private Function MajorStep() As Single
        Dim sngRange As Single = System.Math.Abs(mvar_sngEndValue - mvar_sngStartValue)
        ' This guard covers a zero range or length, and it also keeps Log10 away from 0.
        If sngRange = 0 OrElse RulerLength <= 0 Then Return 0
        ' For example, a range of 100 on 200 pixels gives a minimum of 100*40/200 = 20 units.
        ' Log10 of that floors to 1, so the power is 10; factor 1 gives 10 < 20, and factor 2
        ' gives 20, which is the step.
        Dim dblMin As Double = sngRange * MIN_MAJOR_PIXELS / RulerLength
        Dim dblPower As Double = 10 ^ System.Math.Floor(System.Math.Log10(dblMin))
        For Each dblFactor As Double In New Double() {1, 2, 5, 10}
            If dblFactor * dblPower >= dblMin Then Return CSng(dblFactor * dblPower)
        Next
        Return CSng(10 * dblPower)
    End Function

    ''' <summary>
    ''' Draws one mark of length sngLength at position sngPos, from the aligned edge.
    ''' </summary>
    Private Sub DrawMark(ByVal g As Graphics, ByVal objPen As Pen, ByVal sngPos As Single, ByVal sngLength As Single)
        Dim sngDepth As Single = RulerDepth
        Dim sngFrom As Single
        ' The mark starts at the near edge, is centred, or ends at the far edge of the ruler's
        ' depth.
        Select Case mvar_enuAlignment
            Case enumRulerAlignment.raTopOrLeft
                sngFrom = 0
            Case enumRulerAlignment.raMiddle
                sngFrom = (sngDepth - sngLength) / 2
            Case Else
                sngFrom = sngDepth - sngLength
        End Select
        If mvar_enuOrientation = enumOrientation.orHorizontal Then
            g.DrawLine(objPen, sngPos, sngFrom, sngPos, sngFrom + sngLength)
        Else
            g.DrawLine(objPen, sngFrom, sngPos, sngFrom + sngLength, sngPos)
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ' The paint order matters: the background comes first, then the band, then the marks, then
        ' the mouse mark.
        g.Clear(BackColor)
        Dim intDepth As Integer = RulerDepth
        Dim blnHorizontal As Boolean = (mvar_enuOrientation = enumOrientation.orHorizontal)

        ' The selected band
        If Not mvar_ptfSelectedRange.IsEmpty Then
            Dim sngA As Single = ValueToPixel(mvar_ptfSelectedRange.X)
            Dim sngB As Single = ValueToPixel(mvar_ptfSelectedRange.Y)
            ' Taking Min and Abs draws the band whether X is below Y or not, and whether the ruler
            ' runs forward or reversed.
            Dim sngStart As Single = System.Math.Min(sngA, sngB)
            Dim sngLen As Single = System.Math.Abs(sngB - sngA)
            Using objBrush As New SolidBrush(SystemColors.Highlight)
                If blnHorizontal Then
                    g.FillRectangle(objBrush, sngStart, 0, sngLen, intDepth)
                Else
                    g.FillRectangle(objBrush, 0, sngStart, intDepth, sngLen)
                End If
            End Using
        End If

        Dim sngStep As Single = MajorStep()
        Using objPen As New Pen(ForeColor), objBrush As New SolidBrush(ForeColor), objFormat As New StringFormat()
            ' The vertical text direction applies only to a vertical ruler with VerticalNumbers
            ' set.
            If Not blnHorizontal AndAlso mvar_blnVerticalNumbers Then objFormat.FormatFlags = StringFormatFlags.DirectionVertical
            If sngStep > 0 Then
                ' The marks are counted in whole minor steps between the lower and upper values.
                ' For example, a step of 20 with 10 divisions gives a minor step of 2. Over 0 to
                ' 100, i then runs from 0 to 50, for the values 0, 2 and so on up to 100.
                Dim sngLow As Single = System.Math.Min(mvar_sngStartValue, mvar_sngEndValue)
                Dim sngHigh As Single = System.Math.Max(mvar_sngStartValue, mvar_sngEndValue)
                Dim sngMinor As Single = sngStep / mvar_intDivisions
                Dim intFirst As Integer = CInt(System.Math.Ceiling(sngLow / sngMinor))
                Dim intLast As Integer = CInt(System.Math.Floor(sngHigh / sngMinor))
                For i As Integer = intFirst To intLast
                    Dim sngValue As Single = i * sngMinor
                    Dim sngPos As Single = ValueToPixel(sngValue)
                    ' VB's Mod keeps the sign of i, so the divisor is added back. For example, i =
                    ' -3 with 10 divisions gives (-3 + 10) Mod 10 = 7.
                    Dim intIndex As Integer = ((i Mod mvar_intDivisions) + mvar_intDivisions) Mod mvar_intDivisions
                    ' Index 0 falls on a multiple of the major step. It gets a full-depth mark and
                    ' its number.
                    If intIndex = 0 Then
                        DrawMark(g, objPen, sngPos, intDepth)
                        ' Rounding to 4 decimals hides float error that i * sngMinor can leave in
                        ' the text.
                        Dim strText As String = CStr(System.Math.Round(sngValue, 4))
                        If blnHorizontal Then
                            ' The number sits 1 pixel past its mark, starting at the top or left
                            ' edge.
                            g.DrawString(strText, Font, objBrush, sngPos + 1, 0, objFormat)
                        Else
                            g.DrawString(strText, Font, objBrush, 0, sngPos + 1, objFormat)
                        End If
                    ElseIf mvar_intDivisions Mod 2 = 0 AndAlso intIndex = mvar_intDivisions \ 2 Then
                        DrawMark(g, objPen, sngPos, CSng(intDepth * System.Math.Min(1, mvar_intMiddleMarkFactor / 6.0!)))
                    Else
                        DrawMark(g, objPen, sngPos, intDepth / 6.0!)
                    End If
                Next
            End If

            ' The mouse mark
            If mvar_blnMouseTrackingOn AndAlso mvar_intMousePosition >= 0 Then
                Using objMousePen As New Pen(ForeColor)
                    objMousePen.DashStyle = DashStyle.Dot
                    If blnHorizontal Then
                        g.DrawLine(objMousePen, mvar_intMousePosition, 0, mvar_intMousePosition, intDepth)
                    Else
                        g.DrawLine(objMousePen, 0, mvar_intMousePosition, intDepth, mvar_intMousePosition)
                    End If
                End Using
            End If

            ' The border on the side the marks grow from
            If blnHorizontal Then
                ' The border line always lies on the last row or column of pixels, at the bottom
                ' or right, whatever RulerAlignment is.
                g.DrawLine(objPen, 0, intDepth - 1, ClientSize.Width, intDepth - 1)
            Else
                g.DrawLine(objPen, intDepth - 1, 0, intDepth - 1, ClientSize.Height)
            End If
        End Using
    End Sub

    Private Sub UpdateMessageFilter()
        ' The filter is kept only while tracking is on and a handle exists. Turning tracking off
        ' removes it here.
        Dim blnWanted As Boolean = mvar_blnMouseTrackingOn AndAlso IsHandleCreated
        If blnWanted AndAlso Not mvar_blnFilterAdded Then
            Application.AddMessageFilter(Me)
            mvar_blnFilterAdded = True
        ElseIf Not blnWanted AndAlso mvar_blnFilterAdded Then
            Application.RemoveMessageFilter(Me)
            mvar_blnFilterAdded = False
        End If
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' This adds the filter if tracking was switched on before the handle existed.
        UpdateMessageFilter()
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        ' Removing the filter with the handle keeps the application from calling a control whose
        ' window is gone.
        If mvar_blnFilterAdded Then
            Application.RemoveMessageFilter(Me)
            mvar_blnFilterAdded = False
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub

    ''' <summary>
    ''' Follows the mouse over every window of the application, not only over the ruler.
    ''' </summary>
    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' Every mouse move in the application arrives here, whatever window it is over. The screen
        ' position is turned into the ruler's own coordinates, which can be negative or past the
        ' ruler's length.
        If m.Msg = WM_MOUSEMOVE AndAlso Visible Then
            Dim ptMouse As Point = PointToClient(Control.MousePosition)
            Dim intPos As Integer = If(mvar_enuOrientation = enumOrientation.orHorizontal, ptMouse.X, ptMouse.Y)
            ' The ruler is repainted only when the coordinate along its length changes.
            If intPos <> mvar_intMousePosition Then
                mvar_intMousePosition = intPos
                Invalidate()
            End If
        End If
        ' Returning False lets the message go on to its own window.
        Return False
    End Function

End Class
