Imports System.ComponentModel
Imports Syrivik.Resources

Namespace OfficePickers.ColorPicker

    ''' <summary>
    ''' Chosen through ToolStripColorPicker.ButtonDisplayStyle; only LineAndTriangle draws the
    ''' colour bar and shows the arrow.
    ''' </summary>
    Public Enum ToolStripColorPickerDisplayType
        ''' <summary>The image alone.</summary>
        Normal
        ''' <summary>The picked colour as a bar under the image, plus the arrow.</summary>
        LineAndTriangle
    End Enum

    ''' <summary>
    ''' The drop-down grid of an office palette: Transparent on top, 8 x 5 colours, More Colors...
    ''' (a ColorDialog) at the bottom. Raises ColorPicked on a click.
    ''' </summary>
    Friend Class ColorGrid
        Inherits Control

        ''' <summary>
        ''' Layout sizes in pixels: the grid is 2 * 4 + 8 * 18 = 152 wide, and the buttons above and
        ''' below the palette span the same 144 pixels as its 8 cells.
        ''' </summary>
        Friend Const MARGIN_SIZE As Integer = 4
        Friend Const CELL_SIZE As Integer = 18
        Friend Const BUTTON_HEIGHT As Integer = 22
        ''' <summary>
        ''' The palette wraps every 8 entries; the table's 39 entries fill 4 full rows and 7 cells
        ''' of a fifth.
        ''' </summary>
        Friend Const COLUMNS As Integer = 8

        ' Name key and RGB of each colour, row by row.
        Private Shared ReadOnly svar_arrColors As Object(,) = { _
            {"Black", &H0}, {"Brown", &H993300}, {"Olive_Green", &H333300}, {"Dark_Green", &H3300}, {"Dark_Teal", &H3366}, {"Dark_Blue", &H80}, {"Indigo", &H333399}, {"Gray80", &H333333}, _
            {"Dark_Red", &H800000}, {"Orange", &HFF6600}, {"Dark_Yellow", &H808000}, {"Green", &H8000}, {"Teal", &H8080}, {"Blue", &HFF}, {"BlueGray", &H666699}, {"Gray50", &H808080}, _
            {"Red", &HFF0000}, {"Light_Orange", &HFF9900}, {"Lime", &H99CC00}, {"Sea_Green", &H339966}, {"Aqua", &H33CCCC}, {"Light_Blue", &H3366FF}, {"Violet", &H800080}, {"Gray40", &H969696}, _
            {"Pink", &HFF00FF}, {"Gold", &HFFCC00}, {"Yellow", &HFFFF00}, {"Bright_Green", &HFF00}, {"Turquoise", &HFFFF}, {"Sky_Blue", &HCCFF}, {"Plum", &H993366}, {"Gray25", &HC0C0C0}, _
            {"Rose", &HFF99CC}, {"Tan", &HFFCC99}, {"Light_Yellow", &HFFFF99}, {"Light_Green", &HCCFFCC}, {"Light_Turquoise", &HCCFFFF}, {"Pale_Blue", &H99CCFF}, {"White", &HFFFFFF}}

        Private mvar_objColor As Color = Color.Black
        ''' <summary>
        ''' -3 means nothing is hot, the same value HitTest returns for a miss.
        ''' </summary>
        Private mvar_intHot As Integer = -3
        ''' <summary>
        ''' Owned by the grid and disposed in Dispose.
        ''' </summary>
        Private ReadOnly mvar_objToolTip As New ToolTip

        ''' <summary>
        ''' Raised on a left click on Transparent or a swatch, or after More Colors... ends with OK;
        ''' each owner closes its drop-down and takes the colour.
        ''' </summary>
        Public Event ColorPicked(ByVal objColor As Color)

        Public Sub New()
            ' Double-buffered user painting keeps the hover repaints from flickering.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
            BackColor = SystemColors.Menu
            ' 152 x (30 + 5 * 18 + 8 + 22) = 152 x 150 pixels.
            Size = New Size(2 * MARGIN_SIZE + COLUMNS * CELL_SIZE, ColorsTop + Rows * CELL_SIZE + 2 * MARGIN_SIZE + BUTTON_HEIGHT)
        End Sub

        ''' <summary>
        ''' The colour shown as the current one.
        ''' </summary>
        Public Property Color() As Color
            Get
                Return mvar_objColor
            End Get
            Set(ByVal value As Color)
                mvar_objColor = value
                ' Repaints so the frame marking the current colour moves.
                Invalidate()
            End Set
        End Property

        Private Shared ReadOnly Property Rows() As Integer
            Get
                ' Rounds up: (39 + 7) \ 8 = 5 rows, so a partial last row still gets space.
                Return (svar_arrColors.GetLength(0) + COLUMNS - 1) \ COLUMNS
            End Get
        End Property

        Private Shared ReadOnly Property ColorsTop() As Integer
            Get
                ' The Transparent button plus a margin above and below it: 4 + 22 + 4 = 30.
                Return 2 * MARGIN_SIZE + BUTTON_HEIGHT
            End Get
        End Property

        Private Shared Function PaletteColor(ByVal intIndex As Integer) As Color
            ' The table holds RGB only; ORing in &HFF000000 sets alpha to 255, so every palette
            ' colour is opaque.
            Return System.Drawing.Color.FromArgb(&HFF000000 Or CInt(svar_arrColors(intIndex, 1)))
        End Function

        Private Shared Function PaletteName(ByVal intIndex As Integer) As String
            Dim strKey As String = CStr(svar_arrColors(intIndex, 0))
            ' "Light_Blue" is looked up as "COLOR_Light_Blue", with "Light Blue" passed as the
            ' default text.
            Return ResourceManager.Translate("COLOR_" & strKey, strKey.Replace("_", " "))
        End Function

        ' Index -1 is Transparent, -2 More Colors..., 0.. the palette.
        Private Function ItemBounds(ByVal intIndex As Integer) As Rectangle
            If intIndex = -1 Then Return New Rectangle(MARGIN_SIZE, MARGIN_SIZE, COLUMNS * CELL_SIZE, BUTTON_HEIGHT)
            If intIndex = -2 Then Return New Rectangle(MARGIN_SIZE, ColorsTop + Rows * CELL_SIZE + MARGIN_SIZE, COLUMNS * CELL_SIZE, BUTTON_HEIGHT)
            ' Index 9 lies in column 9 Mod 8 = 1, row 9 \ 8 = 1: an 18 x 18 cell at (22, 48).
            Return New Rectangle(MARGIN_SIZE + (intIndex Mod COLUMNS) * CELL_SIZE, ColorsTop + (intIndex \ COLUMNS) * CELL_SIZE, CELL_SIZE, CELL_SIZE)
        End Function

        Private Function HitTest(ByVal pt As Point) As Integer
            ' A point in a margin or in the unused cell after the last colour hits nothing and
            ' gives -3.
            For i As Integer = -2 To svar_arrColors.GetLength(0) - 1
                If ItemBounds(i).Contains(pt) Then Return i
            Next
            Return -3
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Using objFormat As New StringFormat
                objFormat.Alignment = StringAlignment.Center
                objFormat.LineAlignment = StringAlignment.Center
                For i As Integer = -2 To svar_arrColors.GetLength(0) - 1
                    Dim objRect As Rectangle = ItemBounds(i)
                    Dim blnCurrent As Boolean
                    If i >= 0 Then
                        Using objBrush As New SolidBrush(PaletteColor(i))
                            ' The swatch is inset 3 pixels inside its cell, leaving room for the
                            ' highlight frame around it.
                            g.FillRectangle(objBrush, Rectangle.Inflate(objRect, -3, -3))
                        End Using
                        g.DrawRectangle(SystemPens.ControlDark, Rectangle.Inflate(objRect, -3, -3))
                        ' Compares ARGB values, so a colour built with the same value matches even
                        ' if it was made differently.
                        blnCurrent = (mvar_objColor.ToArgb = PaletteColor(i).ToArgb) AndAlso mvar_objColor.A = 255
                    Else
                        Dim strText As String
                        If i = -1 Then
                            strText = ResourceManager.Translate("COLOR_Transparent", "Transparent")
                            ' Any colour with alpha 0 counts as Transparent, not only
                            ' Color.Transparent.
                            blnCurrent = (mvar_objColor.A = 0)
                        Else
                            strText = ResourceManager.Translate("COLOR_More_Colors", "More Colors...")
                        End If
                        g.DrawString(strText, Font, SystemBrushes.MenuText, objRect, objFormat)
                    End If
                    If i = mvar_intHot OrElse blnCurrent Then
                        ' One pixel less in width and height keeps the frame inside the item's
                        ' rectangle.
                        g.DrawRectangle(SystemPens.Highlight, objRect.X, objRect.Y, objRect.Width - 1, objRect.Height - 1)
                    End If
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim intHot As Integer = HitTest(e.Location)
            ' Only a change of item updates the tooltip and repaints, not every mouse move.
            If intHot <> mvar_intHot Then
                mvar_intHot = intHot
                ' Only swatches get a name; buttons and misses clear the tooltip.
                mvar_objToolTip.SetToolTip(Me, If(intHot >= 0, PaletteName(intHot), ""))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' Drops the hover frame once the mouse is outside the grid.
            mvar_intHot = -3
            Invalidate()
        End Sub

        ''' <summary>
        ''' A drop-down holding this grid, as both pickers show it.
        ''' </summary>
        Friend Function NewDropDown() As ToolStripDropDown
            ' The host keeps the grid's own size with no margin or padding, so the drop-down is
            ' exactly the grid; each picker calls this once for its own grid.
            Dim objHost As New ToolStripControlHost(Me)
            objHost.AutoSize = False
            objHost.Size = Size
            objHost.Margin = Padding.Empty
            NewDropDown = New ToolStripDropDown
            NewDropDown.Padding = Padding.Empty
            NewDropDown.Items.Add(objHost)
        End Function

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' Only the left button picks; other buttons leave the drop-down open.
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim intIndex As Integer = HitTest(e.Location)
            Select Case intIndex
                Case -3
                    Exit Sub
                Case -1
                    RaiseEvent ColorPicked(System.Drawing.Color.Transparent)
                Case -2
                    ' The grid's drop-down closes when the dialog takes the focus, so the dialog
                    ' is shown on its own.
                    Using objDialog As New ColorDialog
                        objDialog.FullOpen = True
                        objDialog.Color = mvar_objColor
                        ' The dialog opens on the current colour; Cancel raises nothing.
                        If objDialog.ShowDialog() = DialogResult.OK Then RaiseEvent ColorPicked(objDialog.Color)
                    End Using
                Case Else
                    RaiseEvent ColorPicked(PaletteColor(intIndex))
            End Select
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mvar_objToolTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' A tool-strip drop-down button that picks a colour from the office palette grid.
    ''' </summary>
    Public Class ToolStripColorPicker
        Inherits ToolStripDropDownButton

        ''' <summary>
        ''' WithEvents lets mvar_objGrid_ColorPicked handle the grid's event through Handles.
        ''' </summary>
        Private WithEvents mvar_objGrid As New ColorGrid
        Private mvar_objColor As Color = Color.Black
        Private mvar_enuDisplayStyle As ToolStripColorPickerDisplayType = ToolStripColorPickerDisplayType.LineAndTriangle

        Public Event SelectedColorChanged As EventHandler

        Public Sub New()
            ' The grid's drop-down replaces the button's own, so opening the button shows the
            ' palette.
            DropDown = mvar_objGrid.NewDropDown()
        End Sub

        ''' <summary>
        ''' The picked colour; a change raises SelectedColorChanged.
        ''' </summary>
        Public Property Color() As Color
            Get
                Return mvar_objColor
            End Get
            Set(ByVal value As Color)
                ' Color equality also compares names, so a palette colour built from an RGB value
                ' differs from the named colour with the same value and still raises
                ' SelectedColorChanged.
                If value = mvar_objColor Then Exit Property
                mvar_objColor = value
                ' Keeps the grid's frame on the colour the button now holds.
                mvar_objGrid.Color = value
                Invalidate()
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        <DefaultValue(GetType(ToolStripColorPickerDisplayType), "LineAndTriangle")> _
        Public Property ButtonDisplayStyle() As ToolStripColorPickerDisplayType
            Get
                Return mvar_enuDisplayStyle
            End Get
            Set(ByVal value As ToolStripColorPickerDisplayType)
                mvar_enuDisplayStyle = value
                ' The arrow shows only for LineAndTriangle; Normal shows the image alone.
                ShowDropDownArrow = (value = ToolStripColorPickerDisplayType.LineAndTriangle)
                Invalidate()
            End Set
        End Property

        Private Sub mvar_objGrid_ColorPicked(ByVal objColor As Color) Handles mvar_objGrid.ColorPicked
            ' The drop-down closes before the colour is set, so SelectedColorChanged handlers run
            ' with the drop-down already closed.
            DropDown.Close(ToolStripDropDownCloseReason.ItemClicked)
            Color = objColor
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mvar_enuDisplayStyle <> ToolStripColorPickerDisplayType.LineAndTriangle Then Exit Sub
            ' The bar lies under the image, across its width.
            Dim intWidth As Integer = Width - If(ShowDropDownArrow, 12, 0) - 6
            Dim objBar As New Rectangle(3, Height - 6, System.Math.Max(4, intWidth), 4)
            ' A transparent colour is drawn as an outline; a disabled button fills the bar with
            ' ControlDark whatever the colour.
            If mvar_objColor.A = 0 Then
                e.Graphics.DrawRectangle(SystemPens.ControlDark, objBar.X, objBar.Y, objBar.Width - 1, objBar.Height - 1)
            Else
                Using objBrush As New SolidBrush(If(Enabled, mvar_objColor, SystemColors.ControlDark))
                    e.Graphics.FillRectangle(objBrush, objBar)
                End Using
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A combo box showing a colour; its drop-down is the office palette grid instead of a list.
    ''' </summary>
    Public Class ComboBoxColorPicker
        Inherits ComboBox

        Private WithEvents mvar_objGrid As New ColorGrid
        ''' <summary>
        ''' Field initializers run in declaration order, so the grid above already exists when its
        ''' drop-down is made.
        ''' </summary>
        Private ReadOnly mvar_objDropDown As ToolStripDropDown = mvar_objGrid.NewDropDown()
        Private mvar_objColor As Color = Color.Black

        Public Event SelectedColorChanged As EventHandler

        Public Sub New()
            ' Owner drawing lets OnDrawItem show the swatch; DropDownList keeps the user from
            ' typing text.
            DrawMode = DrawMode.OwnerDrawFixed
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        ''' <summary>
        ''' The picked colour; a change raises SelectedColorChanged.
        ''' </summary>
        Public Property Color() As Color
            Get
                Return mvar_objColor
            End Get
            Set(ByVal value As Color)
                If value = mvar_objColor Then Exit Property
                mvar_objColor = value
                mvar_objGrid.Color = value
                Invalidate()
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            MyBase.OnDropDown(e)
            ' The grid stands for the list.
            BeginInvoke(New MethodInvoker(AddressOf ShowGrid))
        End Sub

        Private Sub ShowGrid()
            ' The box's own list is closed and the grid is shown right below the box, lined up
            ' with its left edge.
            DroppedDown = False
            mvar_objDropDown.Show(Me, New Point(0, Height))
        End Sub

        Private Sub mvar_objGrid_ColorPicked(ByVal objColor As Color) Handles mvar_objGrid.ColorPicked
            ' As in ToolStripColorPicker, the drop-down closes before the colour is set.
            mvar_objDropDown.Close(ToolStripDropDownCloseReason.ItemClicked)
            Color = objColor
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            ' Whatever the item, the box shows the colour and its name.
            e.DrawBackground()
            ' The swatch is twice as wide as the item is high: bounds 18 high give a 36 x 13
            ' swatch at (X + 2, Y + 2).
            Dim objSwatch As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 2 * e.Bounds.Height, e.Bounds.Height - 5)
            If mvar_objColor.A > 0 Then
                Using objBrush As New SolidBrush(mvar_objColor)
                    e.Graphics.FillRectangle(objBrush, objSwatch)
                End Using
            End If
            e.Graphics.DrawRectangle(SystemPens.WindowText, objSwatch)
            ' Palette colours are built from ARGB values and so are not named colours; they show
            ' as hex of their RGB, as FromArgb(255, &H12, &H34, &H56) shows "#123456".
            Dim strName As String = If(mvar_objColor.A = 0, ResourceManager.Translate("COLOR_Transparent", "Transparent"), If(mvar_objColor.IsNamedColor, mvar_objColor.Name, "#" & (mvar_objColor.ToArgb And &HFFFFFF).ToString("X6")))
            Using objBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(strName, e.Font, objBrush, objSwatch.Right + 4, e.Bounds.Y + 1)
            End Using
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The drop-down is not a child control of the box, so it is disposed here explicitly.
            If disposing Then mvar_objDropDown.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
