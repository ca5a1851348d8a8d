Imports System.Drawing.Drawing2D

Namespace OfficePickers.DashStyleComboBox

    ''' <summary>
    ''' A combo box of line dash styles, each drawn as a sample line.
    ''' </summary>
    Public Class DSComboBox
        Inherits ComboBox

        ''' <summary>
        ''' The owner-draw mode hands all item painting to OnDrawItem. DropDownList stops typed
        ''' text, so every item is a DashStyle value, which the casts in the DashStyle property and
        ''' OnDrawItem depend on.
        ''' </summary>
        Public Sub New()
            DrawMode = DrawMode.OwnerDrawFixed
            DropDownStyle = ComboBoxStyle.DropDownList
            ' Custom needs a dash pattern of its own, so it is not offered.
            For Each enuStyle As DashStyle In New DashStyle() {DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot}
                Items.Add(enuStyle)
            Next
            ' Selecting Solid at the start lets the DashStyle getter read a real item from the
            ' beginning.
            SelectedIndex = 0
        End Sub

        Public Property DashStyle() As DashStyle
            Get
                ' With no item selected, the getter reports Solid.
                If SelectedIndex < 0 Then Return DashStyle.Solid
                Return CType(Items(SelectedIndex), DashStyle)
            End Get
            Set(ByVal value As DashStyle)
                ' A value that is not in the list, such as Custom, gives IndexOf -1 and clears the
                ' selection, so the getter then reports Solid.
                SelectedIndex = Items.IndexOf(value)
            End Set
        End Property

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            ' When nothing is selected, only the background is painted.
            If e.Index < 0 Then Exit Sub
            Dim intY As Integer = e.Bounds.Y + e.Bounds.Height \ 2
            ' A selected row draws its sample in HighlightText, over the highlight background that
            ' DrawBackground paints. A disabled box draws it in GrayText.
            Using objPen As New Pen(If((e.State And DrawItemState.Selected) <> 0, SystemColors.HighlightText, If(Enabled, ForeColor, SystemColors.GrayText)), 2)
                objPen.DashStyle = CType(Items(e.Index), DashStyle)
                ' The sample line runs across the row at mid-height, 3 pixels in from each side.
                e.Graphics.DrawLine(objPen, e.Bounds.X + 3, intY, e.Bounds.Right - 3, intY)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' A DSComboBox on a tool strip.
    ''' </summary>
    Public Class DSToolStripComboBox
        Inherits ToolStripControlHost

        Public Sub New()
            MyBase.New(New DSComboBox)
        End Sub

        Public ReadOnly Property DSComboBoxControl() As DSComboBox
            Get
                Return CType(Control, DSComboBox)
            End Get
        End Property
    End Class

End Namespace
