' Hosts a TorviTix editor between a horizontal and a vertical ruler and keeps the rulers in step
' with the editor's AGEContext. Assigning Context hands the same context to the editor and hooks
' this control to its events. Work area changes move, size and rescale the rulers, and selection
' or resize events mark the selected bounds on them. ShowRulers moves the editor to make room for
' the rulers or to take their space back.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Public Partial Class DordeRa
    Inherits UserControl

    ''' <summary>
    ''' Backing field for ShowRulers; SetPanelsVisible also reads it, so it must be updated before
    ''' that call.
    ''' </summary>
    Dim mvar_blnShowRulers As Boolean = True


    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive this context's events; the handlers
    ''' dereference it, so set it through Context first.
    ''' </summary>
    Friend WithEvents TheContext As AGEContext

    Public ReadOnly Property Control() As TorviTix
        Get
            Return TorviTix1
        End Get
    End Property

    Public Property ShowRulers() As Boolean
        Get
            Return mvar_blnShowRulers
        End Get
        Set(ByVal Value As Boolean)
            'Check if the property is actually changing
            If Value = mvar_blnShowRulers Then Exit Property
            mvar_blnShowRulers = Value
            'We control the position of the TorviTix within this control
            'depending on the visibility of the rulers.
            'So we must temporary disable the Anchor to avoid strange results
            Dim TempAnchor As AnchorStyles = TorviTix1.Anchor
            TorviTix1.Anchor = AnchorStyles.None

            If mvar_blnShowRulers Then
                ' Moves the editor past the ruler plus a 3 pixel gap and shrinks it by the same
                ' offset, so its right and bottom edges stay put; a 20 pixel wide vertical ruler
                ' gives Left 23 and Width reduced by 23.
                TorviTix1.Left = RulerControlVertical.Width + 3
                TorviTix1.Width -= TorviTix1.Left
                TorviTix1.Top = RulerControlHorizontal.Height + 3
                TorviTix1.Height -= TorviTix1.Top
                RulerControlHorizontal.Visible = True
                RulerControlVertical.Visible = True
                Panel1.Visible = True
                SetPanelsVisible()

            Else
                RulerControlHorizontal.Visible = False
                RulerControlVertical.Visible = False
                Panel1.Visible = False
                SetPanelsVisible()
                ' Width grows by the old Left before Left is zeroed; swapping these two lines
                ' would lose the offset.
                TorviTix1.Width += TorviTix1.Left
                TorviTix1.Left = 0
                TorviTix1.Height += TorviTix1.Top
                TorviTix1.Top = 0
            End If

            'Restore anchor
            TorviTix1.Anchor = TempAnchor
        End Set
    End Property
    Public Shared ReadOnly Property AllEditors() As ArrayList
        Get
            Return TorviTix.AllEditors
        End Get
    End Property

    Public Property Context() As AGEContext
        Get
            Return TheContext
        End Get
        Set(ByVal value As AGEContext)
            ' Setting both keeps the editor and this control's handlers on one context.
            TheContext = value
            TorviTix1.Context = value
        End Set
    End Property

    ''' <summary>
    ''' True while WorkAreaBoundsChanged runs, so a nested raise of that event during its own ruler
    ''' moves returns at once.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = False

    Public Sub About()
        TorviTix1.About()
    End Sub

    Private Sub SetRulersSelection(ByVal objRect As RectangleF)
        ' Ranges are (start, end) in the rulers' pixels; TheContext must be set.
        Dim objPx As SizeF = TheContext.WorldSize(Syrivik.Windows.Forms.AGE.AGEContext.AssignableMeasurementUnits.Pixel)
        Dim objHI As SizeF = TheContext.HundredthInchSize
        RulerControlHorizontal.SelectedRange = New PointF( _
                objRect.X * objPx.Width / objHI.Width, _
                (objRect.X + objRect.Width) * objPx.Width / objHI.Width)
        RulerControlVertical.SelectedRange = New PointF( _
                objRect.Y * objPx.Height / objHI.Height, _
                (objRect.Y + objRect.Height) * objPx.Height / objHI.Height)

    End Sub


    Private Sub TheContext_ObjectResizing(ByVal objNewBounds As System.Drawing.RectangleF) Handles TheContext.ObjectResizing
        SetRulersSelection(objNewBounds)
    End Sub

    Private Sub TheContext_SelectionChanged() Handles TheContext.SelectionChanged
        If TheContext.SelectedObjects.Count > 0 Then
            SetRulersSelection(TheContext.SelectedObjects.Bounds)
        Else
            ' An empty PointF sets the range to (0, 0) when nothing is selected.
            RulerControlHorizontal.SelectedRange = PointF.Empty
            RulerControlVertical.SelectedRange = PointF.Empty
        End If

    End Sub

    Private Sub TheContext_WorkAreaBoundsChanged() Handles TheContext.WorkAreaBoundsChanged
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True
        Me.SuspendLayout()
        Dim sngAux As Single
        Try
            ' The ruler starts at the editor's left plus the work area's offset, so ruler zero
            ' lines up with the work area's left edge. Each value is assigned only when it
            ' differs, which avoids needless relayouts.
            sngAux = TorviTix1.Left + TheContext.WorkAreaBounds.X
            If RulerControlHorizontal.Left <> sngAux Then RulerControlHorizontal.Left = sngAux
            sngAux = TheContext.WorkAreaBounds.Width
            If RulerControlHorizontal.Width <> sngAux Then RulerControlHorizontal.Width = sngAux
            ' The ruler's end value is the world width in pixels, so its scale runs from 0 to that
            ' width.
            sngAux = TheContext.WorldSize(Syrivik.Windows.Forms.AGE.AGEContext.AssignableMeasurementUnits.Pixel).Width
            If RulerControlHorizontal.EndValue <> sngAux Then RulerControlHorizontal.EndValue = sngAux


            ' and the vertical
            sngAux = TorviTix1.Top + TheContext.WorkAreaBounds.Y
            If RulerControlVertical.Top <> sngAux Then RulerControlVertical.Top = sngAux
            sngAux = TheContext.WorkAreaBounds.Height
            If RulerControlVertical.Height <> sngAux Then RulerControlVertical.Height = sngAux
            sngAux = TheContext.WorldSize(Syrivik.Windows.Forms.AGE.AGEContext.AssignableMeasurementUnits.Pixel).Height
            If RulerControlVertical.EndValue <> sngAux Then RulerControlVertical.EndValue = sngAux
            ' A zoom changes the pixels, so the selected ranges are set again.
            TheContext_SelectionChanged()
            SetPanelsVisible()

        Catch ex As Exception
        End Try

        ' The catch swallows any error, so layout is always resumed and the guard below is always
        ' cleared.
        Me.ResumeLayout()

        mvar_blnHaltRecursion = False
    End Sub

    Private Sub SetPanelsVisible()
        Dim p As Panel
        If Not mvar_blnShowRulers Then
            Panel2.Visible = False
            Panel3.Visible = False
            Exit Sub
        End If
        Try
            ' If no child is named ThePanel, or it is not a Panel, the catch leaves Panel2 and
            ' Panel3 unchanged.
            p = DirectCast(TorviTix1.Controls("ThePanel"), Panel)

            ' Panel2 follows the vertical scrollbar and Panel3 the horizontal one.
            Panel2.Visible = p.VerticalScroll.Visible
            Panel3.Visible = p.HorizontalScroll.Visible

        Catch ex As Exception
        End Try

    End Sub

End Class
