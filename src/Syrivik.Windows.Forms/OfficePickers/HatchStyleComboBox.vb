Imports System.Drawing.Drawing2D

Namespace OfficePickers.HatchStyleComboBox

    ''' <summary>
    ''' A combo box of hatch patterns, each drawn as a sample; index 0 is -1, no hatch.
    ''' </summary>
    Public Class HSComboBox
        Inherits ComboBox

        Public Sub New()
            DrawMode = DrawMode.OwnerDrawFixed
            DropDownStyle = ComboBoxStyle.DropDownList
            Items.Add(-1)
            ' HatchStyle repeats some values under other names (Min, Max, Cross...): each pattern once.
            For intStyle As Integer = HatchStyle.Min To HatchStyle.SolidDiamond
                Items.Add(intStyle)
            Next
            SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' The chosen pattern, -1 for none.
        ''' </summary>
        Public Property HatchStyle() As HatchStyle
            Get
                If SelectedIndex < 0 Then Return CType(-1, HatchStyle)
                Return CType(Items(SelectedIndex), HatchStyle)
            End Get
            Set(ByVal value As HatchStyle)
                SelectedIndex = Items.IndexOf(CInt(value))
            End Set
        End Property

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index < 0 Then Exit Sub
            Dim intStyle As Integer = CInt(Items(e.Index))
            Dim objRect As Rectangle = Rectangle.Inflate(e.Bounds, -3, -2)
            If intStyle >= 0 Then
                Using objBrush As New HatchBrush(CType(intStyle, HatchStyle), If(Enabled, ForeColor, SystemColors.GrayText), BackColor)
                    e.Graphics.FillRectangle(objBrush, objRect)
                End Using
            End If
            e.Graphics.DrawRectangle(If(Enabled, SystemPens.WindowText, SystemPens.GrayText), objRect)
        End Sub
    End Class

    ''' <summary>
    ''' An HSComboBox on a tool strip.
    ''' </summary>
    Public Class HSToolStripComboBox
        Inherits ToolStripControlHost

        Public Sub New()
            MyBase.New(New HSComboBox)
        End Sub

        Public ReadOnly Property HSComboBoxControl() As HSComboBox
            Get
                Return CType(Control, HSComboBox)
            End Get
        End Property
    End Class

End Namespace
