' Keeps the model behind a page editor: the drawables in stacking order, the current selection, an
' undo/redo history, and the page size held in hundredths of an inch together with a zoom factor.
' SetControl binds it to a hosting TorviTix and borrows that control's panel, canvas picture box,
' rich text box and text renderer. Mouse and key events from those controls drive the
' InteractState machine, which selects, moves, resizes, adds objects and edits text in place.
' Mouse pixels become hundredths of an inch through MouseXToHI and MouseYToHI, and every edit ends
' with the drawable's Save plus an undo entry. Painting scales the canvas by zoom times DPI over
' 100, clips to the mask region, draws the objects, then overlays outlines, grab handles and grid
' marks.
Imports System.IO
Imports System.Drawing.Text
Imports Microsoft.Win32
Imports Syrivik.Drawing.Drawing2D.CurvedText

Public Class AGEContext

#Region "Private Types"

  ''' <summary>
  ''' Values 0 to 7 are the eight resize handles, in the order down the left side, along the bottom,
  ''' up the right side and along the top. They index both mvar_objGrabHandle and svar_arrCursors.
  ''' Body, Text, NotPicked and Adding index cursors 8 to 11 of that same table, so the order of the
  ''' members must not change.
  ''' </summary>
  Friend Enum GrabHandle
    NW = 0
    W = 1
    SW = 2
    S = 3
    SE = 4
    E = 5
    NE = 6
    N = 7
    Body = 8
    Text = 9
    NotPicked = 10
    Adding = 11
  End Enum

#End Region

#Region "Public Enums"

  ''' <summary>
  ''' Millimeters, Inches and Points carry the same numeric values as in MeasurementUnits. That is
  ''' why SetMeasurementUnit can pass its MeasurementUnits value straight to WorldToHI.
  ''' </summary>
  Public Enum AssignableMeasurementUnits
    Millimeters = 2
    Inches = 3
    Points = 4
    ''' <summary>
    ''' Screen pixels of the work area at the current zoom; only WorldSize converts to it.
    ''' </summary>
    Pixel = 5
  End Enum

  ''' <summary>
  ''' While the unit is Undefined, painting, all mouse handlers, ZoomFactor and the size setup in
  ''' SetControl skip their work. SetMeasurementUnit therefore has to run before the editor responds
  ''' to anything.
  ''' </summary>
  Public Enum MeasurementUnits
    Undefined = 0
    Custom = 1
    Millimeters = 2
    Inches = 3
    Points = 4
  End Enum

#End Region

#Region "Private members"

  ''' <summary>
  ''' Whether this field is Nothing is what Active reports, and its KeyDown feeds OnKeyDown. The
  ''' four fields below are borrowed from the same control and are cleared together with it.
  ''' </summary>
  Private WithEvents TheControl As TorviTix
  Dim WithEvents TextEditBox As AGERichTextBox
  Dim WithEvents ThePanel As Panel
  Dim WithEvents PicCanvas As EnhancedPictureBox
  Dim TextRenderer As AGETextRenderer

  ''' <summary>
  ''' Indexed by GrabHandle: the eight handle cursors repeat every four entries, because opposite
  ''' handles resize along the same diagonal or axis. Entries 8 to 11 are move, I-beam, default and
  ''' crosshair.
  ''' </summary>
  Private Shared svar_arrCursors() As Cursor = New Cursor() {Cursors.SizeNWSE, Cursors.SizeWE, Cursors.SizeNESW, Cursors.SizeNS, _
    Cursors.SizeNWSE, Cursors.SizeWE, Cursors.SizeNESW, Cursors.SizeNS, Cursors.SizeAll, Cursors.IBeam, Cursors.Default, Cursors.Cross}
  ''' <summary>
  ''' Shared by every context and created once by the first constructor. A GDI+ pen of width 0
  ''' always draws one pixel wide, so the dashed rubber band stays thin under the zoom scale
  ''' transform.
  ''' </summary>
  Private Shared svar_objOutlinePen As Pen = Nothing

  ''' <summary>
  ''' Turns on user painting and double buffering, so PicCanvas_Paint can redraw the whole page on
  ''' each paint without flicker.
  ''' </summary>
  Friend Class EnhancedPictureBox
    Inherits PictureBox
    Public Sub New()
      SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
      ControlStyles.DoubleBuffer, True)
      UpdateStyles()
    End Sub
  End Class

#End Region

#Region "Active properties, assignable by accomodating control"

  Public ReadOnly Property Active() As Boolean
    Get
      Return TheControl IsNot Nothing
    End Get
  End Property

  ''' <summary>
  ''' Swaps only the borrowed references. Unlike SetControl it does not set the control's Context,
  ''' change the interaction state, resize the canvas or touch the display-settings subscription.
  ''' Detaching first clears the locked fields from the old editor and renderer.
  ''' </summary>
  Public Sub SetTemporaryEditor(ByVal objCtl As TorviTix)
    TheControl = objCtl
    If objCtl Is Nothing Then
      If TextEditBox IsNot Nothing Then TextEditBox.LockedFields = Nothing : TextEditBox = Nothing
      If TextRenderer IsNot Nothing Then TextRenderer.LockedFields = Nothing : TextRenderer = Nothing
      ThePanel = Nothing
      PicCanvas = Nothing
    Else
      TextEditBox = objCtl.TextEditBox
      TextRenderer = objCtl.TextRenderer
      ThePanel = objCtl.ThePanel
      PicCanvas = objCtl.PicCanvas
    End If
  End Sub

  ''' <summary>
  ''' Hands one dictionary to both the text editor and the renderer, so editing and rendering see
  ''' the same locked fields. Whichever of the two is not attached is skipped.
  ''' </summary>
  Public Sub SetLockedFields(ByVal objLockedFields As System.Collections.Specialized.StringDictionary)
    If TextEditBox IsNot Nothing Then TextEditBox.LockedFields = objLockedFields
    If TextRenderer IsNot Nothing Then TextRenderer.LockedFields = objLockedFields
  End Sub

  ''' <summary>
  ''' Attaching the control that is already attached does nothing.
  ''' </summary>
  Friend Sub SetControl(ByVal objCtl As TorviTix)
    If objCtl Is TheControl Then Return
    ' Going back to Selecting while the old control is still attached commits any in-place text
    ' edit from the old editor, and hides that editor, before the references change.
    If Active Then Me.InteractState = InteractStates.Selecting

    TheControl = objCtl
    If objCtl Is Nothing Then
      If TextEditBox IsNot Nothing Then TextEditBox.LockedFields = Nothing : TextEditBox = Nothing
      If TextRenderer IsNot Nothing Then TextRenderer.LockedFields = Nothing : TextRenderer = Nothing
      ThePanel = Nothing
      PicCanvas = Nothing
      ' Detaching drops the subscription, so a detached context no longer reacts to display
      ' changes.
      RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
    Else
      objCtl.Context = Me
      TextEditBox = objCtl.TextEditBox
      ThePanel = objCtl.ThePanel
      PicCanvas = objCtl.PicCanvas
      TextRenderer = objCtl.TextRenderer
      ' Removing before adding keeps exactly one subscription, however many times a control is
      ' attached.
      RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
      AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
      Try
        ' A context set up before it meets its control gets its page size on the canvas.
        If mvar_enuMeasurementUnit <> MeasurementUnits.Undefined Then ResizeMySelf()
        ' Layout and border updates run inside the Try, so a control that is not fully set up
        ' cannot make attaching throw.
        ReflectSizeChanges()
        RefreshPanelBorder()
        RefreshWorkAreaBorder()
      Catch ex As Exception
      End Try
    End If
  End Sub

#End Region

#Region "Measurement unit and zoom factor"

  ''' <summary>
  ''' A snapshot taken by SaveZoom and given back to SetZoomAs. Its fields are Friend, so outside
  ''' code can only pass it around.
  ''' </summary>
  Public Class ZoomData
    Friend FitToWindow As Boolean
    Friend ZoomFactor As Double
    Friend PanelScrollPosition As System.Drawing.Point
  End Class

  ''' <summary>
  ''' The reverse of SetZoomAs. The scroll position is kept positive, as AutoScrollPosition takes it.
  ''' </summary>
  Public Function SaveZoom() As ZoomData
    Dim objZ As New ZoomData
    objZ.FitToWindow = mvar_blnFitToWindow
    objZ.ZoomFactor = mvar_dblZoomFactor
    ' Without an attached control the scroll position stays at (0,0).
    If Me.Active Then objZ.PanelScrollPosition = New Point(-ThePanel.AutoScrollPosition.X, -ThePanel.AutoScrollPosition.Y)
    Return objZ
  End Function

  ''' <summary>
  ''' Sets the unit of the world coordinates. A custom unit brings its symbol and its size in
  ''' hundredths of an inch. The page keeps its size, now given in the new unit.
  ''' </summary>
  Public Sub SetMeasurementUnit(ByVal enuMeasUnits As MeasurementUnits, Optional ByVal strSymbol As String = "", Optional ByVal dblWorldToHundredthInch As Double = 0)
    ' Worked example: Millimeters gives a factor of WorldToHI(Millimeters, 1) = 100 / 25.4, about
    ' 3.937 hundredths of an inch per unit, so a page 827 hundredths wide becomes about 210.06 mm.
    ' A Custom unit with a non-positive size keeps the previous factor, and Undefined keeps it
    ' too.
    mvar_enuMeasurementUnit = enuMeasUnits
    mvar_strMeasurementUnitSymbol = strSymbol
    If enuMeasUnits = MeasurementUnits.Custom Then
      If dblWorldToHundredthInch > 0 Then mvar_dblWorldToHundredthInch = dblWorldToHundredthInch
    ElseIf enuMeasUnits <> MeasurementUnits.Undefined Then
      mvar_dblWorldToHundredthInch = WorldToHI(enuMeasUnits, 1)
    End If
    ' The factor starts at 1 and is only ever replaced by positive values, so this division is
    ' always defined. An empty page gives a zero world size.
    mvar_objWorldSize = New SizeF(mvar_objHISize.Width / mvar_dblWorldToHundredthInch, mvar_objHISize.Height / mvar_dblWorldToHundredthInch)
  End Sub

  ''' <summary>
  ''' Sets the page size in world units; the zoom returns to 1 unless blnMaintainZoomFactor.
  ''' </summary>
  Public Sub SetWorldSize(ByVal objWorldSize As SizeF, Optional ByVal blnMaintainZoomFactor As Boolean = False)
    ' With a control attached, WorldSizeChanged derives the size in hundredths of an inch and
    ' resizes the canvas. Without one, only the size in hundredths is stored, and SetControl later
    ' applies it through ResizeMySelf.
    mvar_objWorldSize = objWorldSize
    If Me.Active Then
      WorldSizeChanged(blnMaintainZoomFactor)
    Else
      mvar_objHISize = New SizeF(mvar_dblWorldToHundredthInch * objWorldSize.Width, mvar_dblWorldToHundredthInch * objWorldSize.Height)
    End If
  End Sub

  Dim mvar_enuMeasurementUnit As MeasurementUnits = MeasurementUnits.Undefined
  Dim mvar_strMeasurementUnitSymbol As String

  ''' <summary>
  ''' Both are fixed at 100 by GetScreenResolution, so at zoom 1 one hundredth of an inch is one
  ''' canvas pixel.
  ''' </summary>
  Dim mvar_sngDpiX, mvar_sngDpiY As Single
  ''' <summary>
  ''' The number of hundredths of an inch in one world unit. Every world-to-page conversion
  ''' multiplies by it.
  ''' </summary>
  Friend mvar_dblWorldToHundredthInch As Double = 1
  Dim mvar_objWorldSize As SizeF
  ''' <summary>
  ''' The page size in hundredths of an inch. Painting, the canvas size, zoom derivation and
  ''' centering all read it, and the world size is only derived from it.
  ''' </summary>
  Dim mvar_objHISize As SizeF
  Dim mvar_dblZoomFactor As Double = 1
  Dim mvar_blnFitToWindow As Boolean = False
  ''' <summary>
  ''' Set while this class itself moves or resizes the canvas or toggles scrolling. The resulting
  ''' SizeChanged events then return early instead of recomputing the zoom or the layout in a loop.
  ''' </summary>
  Dim mvar_blnHaltSizeChangedRecursion As Boolean


  ''' <summary>
  ''' Ignores the real display and pins both axes to 100, so canvas pixels equal hundredths of an
  ''' inch times the zoom.
  ''' </summary>
  Private Sub GetScreenResolution()
    mvar_sngDpiX = 100.0!
    mvar_sngDpiY = 100.0!
  End Sub

  ''' <summary>
  ''' Runs again when the display changes: the zoom is derived back from the canvas's current pixel
  ''' width.
  ''' </summary>
  Private Sub SystemEvents_DisplaySettingsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    GetScreenResolution()
    Canvas_SizeChanged()
  End Sub

  Public Sub New()
    GetScreenResolution()
    ' The pen is shared, so only the first instance creates it.
    If svar_objOutlinePen Is Nothing Then
      svar_objOutlinePen = New Pen(Color.Black, 0)
      svar_objOutlinePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
    End If
  End Sub

  ''' <summary>
  ''' Converts a length to hundredths of an inch. For example, 10 mm gives 10 × 100 / 25.4 ≈ 39.37,
  ''' and 72 pt gives 100. Any other value, Pixel included, falls out of the Select and returns 0.
  ''' </summary>
  Public Shared Function WorldToHI(ByVal enuMeasUnits As AssignableMeasurementUnits, ByVal dblValue As Double) As Double
    Select Case enuMeasUnits
      Case AssignableMeasurementUnits.Millimeters
        Return dblValue * 100.0# / 25.4#
      Case AssignableMeasurementUnits.Inches
        Return dblValue * 100.0#
      Case AssignableMeasurementUnits.Points
        Return dblValue * 100.0# / 72.0#
    End Select
  End Function

  ''' <summary>
  ''' The inverse of WorldToHI: 100 hundredths gives 25.4 mm, 1 in or 72 pt. Other values return 0.
  ''' </summary>
  Public Shared Function HIToWorld(ByVal enuMeasUnits As AssignableMeasurementUnits, ByVal dblValue As Double) As Double
    Select Case enuMeasUnits
      Case AssignableMeasurementUnits.Millimeters
        Return dblValue / 100.0# * 25.4#
      Case AssignableMeasurementUnits.Inches
        Return dblValue / 100.0#
      Case AssignableMeasurementUnits.Points
        Return dblValue / 100.0# * 72.0#
    End Select
  End Function

  ''' <summary>
  ''' Uses this context's own unit factor, including a Custom one, and not a fixed unit.
  ''' </summary>
  Public Function WorldToHundredthInch(ByVal dblValue As Double) As Double
    Return dblValue * mvar_dblWorldToHundredthInch
  End Function

  Public Function HundredthInchToWorld(ByVal dblValue As Double) As Double
    Return dblValue / mvar_dblWorldToHundredthInch
  End Function

  <System.ComponentModel.Browsable(False)> _
  Friend ReadOnly Property Canvas() As PictureBox
    Get
      Return PicCanvas
    End Get
  End Property

  Dim mvar_blnShowPanelBorder As Boolean = False

  Private Sub RefreshPanelBorder()
    Try
      ' A detached context has no panel; the exception from the missing reference is swallowed, so
      ' the flag can be set before attaching.
      ThePanel.BorderStyle = IIf(mvar_blnShowPanelBorder, BorderStyle.FixedSingle, BorderStyle.None)
    Catch ex As Exception
    End Try
  End Sub

  Public Property ShowPanelBorder() As Boolean
    Get
      Return mvar_blnShowPanelBorder
    End Get
    Set(ByVal Value As Boolean)
      mvar_blnShowPanelBorder = Value
      RefreshPanelBorder()
      ' A border changes the panel's client area, so the layout is redone. Failures while detached
      ' are ignored and the flag still applies on attach.
      Try
        ReflectSizeChanges()
      Catch
      End Try
    End Set
  End Property

  Dim mvar_blnShowWorkAreaBorder As Boolean = False

  Private Sub RefreshWorkAreaBorder()
    Try
      PicCanvas.BorderStyle = IIf(mvar_blnShowWorkAreaBorder, BorderStyle.FixedSingle, BorderStyle.None)
    Catch ex As Exception
    End Try
  End Sub

  Public Property ShowWorkAreaBorder() As Boolean
    Get
      Return mvar_blnShowWorkAreaBorder
    End Get
    Set(ByVal Value As Boolean)
      mvar_blnShowWorkAreaBorder = Value
      RefreshWorkAreaBorder()
      ' The canvas border changes CanvasBorderWidth and CanvasBorderHeight, which feed the
      ' centering and the fit-to-window sizing.
      Try
        ReflectSizeChanges()
      Catch
      End Try
    End Set
  End Property

  ''' <summary>
  ''' Grid steps are kept in hundredths of an inch, whatever the world unit is. The default of 1000
  ''' / 25.4 ≈ 39.37 is 10 mm.
  ''' </summary>
  Dim mvar_sngHIGridStepX As Single = 1000.0# / 25.4!, mvar_sngHIGridStepY As Single = 1000.0# / 25.4
  Dim mvar_blnShowGrid As Boolean = False
  Dim mvar_blnSnapToGrid As Boolean = False

  Public Property ShowGrid() As Boolean
    Get
      Return mvar_blnShowGrid
    End Get
    Set(ByVal Value As Boolean)
      mvar_blnShowGrid = Value
    End Set
  End Property

  Public Property GridStepX() As Single
    Get
      Return mvar_sngHIGridStepX
    End Get
    Set(ByVal Value As Single)
      ' Zero or negative steps are ignored, which keeps the grid loops in painting and the
      ' snapping divisions away from a zero step.
      If Value > 0 Then mvar_sngHIGridStepX = Value
    End Set
  End Property

  Public Property GridStepY() As Single
    Get
      Return mvar_sngHIGridStepY
    End Get
    Set(ByVal Value As Single)
      If Value > 0 Then mvar_sngHIGridStepY = Value
    End Set
  End Property

  ''' <summary>
  ''' Snapping only takes effect while the grid is visible; the stored flag survives hiding the
  ''' grid.
  ''' </summary>
  Public Property SnapToGrid() As Boolean
    Get
      Return mvar_blnSnapToGrid And mvar_blnShowGrid
    End Get
    Set(ByVal Value As Boolean)
      mvar_blnSnapToGrid = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property EditBox() As RichTextBox
    Get
      Return TextEditBox
    End Get
  End Property

  ''' <summary>
  ''' Pixel gives the on-screen page size: hundredths × zoom × DPI / 100. For example, 800
  ''' hundredths at zoom 1.5 and the fixed 100 DPI gives 1200 px. Other units go through HIToWorld
  ''' and ignore the context's own unit.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property WorldSize( _
  Optional ByVal enuMeasUnits As AssignableMeasurementUnits = AssignableMeasurementUnits.Millimeters, _
  Optional ByVal blnFitToWindowWidth As Boolean = False _
  ) As SizeF
    Get
      If enuMeasUnits = AssignableMeasurementUnits.Pixel Then
        Return New SizeF(mvar_objHISize.Width * mvar_dblZoomFactor * mvar_sngDpiX / 100.0#, mvar_objHISize.Height * mvar_dblZoomFactor * mvar_sngDpiY / 100.0#)
      End If
      Return New SizeF(HIToWorld(enuMeasUnits, mvar_objHISize.Width), HIToWorld(enuMeasUnits, mvar_objHISize.Height))
    End Get
  End Property

  Public ReadOnly Property MeasurementUnit() As MeasurementUnits
    Get
      Return mvar_enuMeasurementUnit
    End Get
  End Property

  Public ReadOnly Property MeasurementUnitSymbol() As String
    Get
      Select Case MeasurementUnit
        Case MeasurementUnits.Millimeters
          Return "mm"
        Case MeasurementUnits.Inches
          Return "in"
        Case MeasurementUnits.Points
          Return "pt"
        Case MeasurementUnits.Custom
          Return mvar_strMeasurementUnitSymbol
        Case Else
          Return ""
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Returns a new SizeF, so callers cannot change the stored page size through it.
  ''' </summary>
  Public ReadOnly Property HundredthInchSize() As SizeF
    Get
      Return New SizeF(mvar_objHISize)
    End Get
  End Property

  ''' <summary>
  ''' The canvas position inside the panel's client area. Read it only with a control attached.
  ''' </summary>
  Public ReadOnly Property WorkAreaBounds() As Rectangle
    Get
      Return PicCanvas.Bounds
    End Get
  End Property

  ''' <summary>
  ''' Stores the zoom, repaints and raises ZoomFactorChanged, but does not resize the canvas.
  ''' Callers follow it with ResizeMySelf unless the zoom is itself being derived from the canvas
  ''' size.
  ''' </summary>
  Private Property ZoomFactorP() As Double
    Get
      Return mvar_dblZoomFactor
    End Get
    Set(ByVal Value As Double)
      mvar_dblZoomFactor = Value
      Invalidate()
      RaiseEvent ZoomFactorChanged()
    End Set
  End Property

  ''' <summary>
  ''' Follows the ShouldSerialize naming pattern of .NET component serialization, so a designer
  ''' never writes the zoom into generated code.
  ''' </summary>
  Public Function ShouldSerializeZoomFactor() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Setting a value turns fit-to-window off even when the unit is Undefined and the value is
  ''' otherwise ignored. An attached control is first returned to Selecting, which commits any
  ''' in-place text edit.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  Public Property ZoomFactor() As Double
    Get
      Return mvar_dblZoomFactor
    End Get
    Set(ByVal Value As Double)
      mvar_blnFitToWindow = False
      If mvar_enuMeasurementUnit = MeasurementUnits.Undefined Then Return
      If Me.Active Then Me.InteractState = InteractStates.Selecting
      ' Only the upper bound is enforced: 12 becomes 8.
      ZoomFactorP = IIf(Value < 8, Value, 8)
      ResizeMySelf()
    End Set
  End Property

  ''' <summary>
  ''' A saved fit-to-window state recomputes the zoom for the current panel instead of restoring the
  ''' old factor. Otherwise the factor is applied first, because ResizeMySelf moves the scroll
  ''' position, and the saved scroll position is restored afterwards.
  ''' </summary>
  Public Sub SetZoomAs(ByVal objZ As ZoomData)
    If objZ Is Nothing Then Return
    If objZ.FitToWindow Then
      Me.FitToWindow = True
    Else
      Me.ZoomFactor = objZ.ZoomFactor
      If Me.Active Then
        ThePanel.AutoScrollPosition = objZ.PanelScrollPosition
      End If
    End If
  End Sub

  ''' <summary>
  ''' Places the canvas at the middle of the panel when it is smaller than the visible area, and at
  ''' the edge otherwise. For example, a 1000 px client width and a 600 px canvas give a 200 px
  ''' margin.
  ''' </summary>
  Private Sub CenterWorkArea()
    Dim blnRecursion As Boolean
    Dim intXMargin, intYMargin As Integer
    Dim objP As New Point
    Dim objScrollPos As New System.Drawing.Point

    'centering of work area, syncing scrollposition
    'avoiding resizerecursion, because we remove and reassign scrollbars
    intXMargin = Fix((ThePanel.ClientSize.Width - PicCanvas.Width) / 2)
    objP.X = IIf(intXMargin > 0, intXMargin, 0)
    ' AutoScrollPosition reads back negative, so it is negated. The scroll target is then reduced
    ' by the margin scaled by the zoom, or by nothing when there is no margin.
    objScrollPos.X = -ThePanel.AutoScrollPosition.X - IIf(intXMargin > 0, intXMargin * mvar_dblZoomFactor, 0)
    intYMargin = Fix((ThePanel.ClientSize.Height - PicCanvas.Height) / 2)
    objP.Y = IIf(intYMargin > 0, intYMargin, 0)
    objScrollPos.Y = -ThePanel.AutoScrollPosition.Y - IIf(intYMargin > 0, intYMargin * mvar_dblZoomFactor, 0)
    ' The previous guard value is restored afterwards rather than cleared, so a call made from
    ' inside ResizeMySelf keeps that caller's guard.
    blnRecursion = mvar_blnHaltSizeChangedRecursion
    mvar_blnHaltSizeChangedRecursion = True
    ' Scrolling is off while the canvas moves so the panel does not shift the location, then back
    ' on so the scrollbars match the new layout.
    ThePanel.AutoScroll = False : PicCanvas.Location = objP : ThePanel.AutoScroll = True : ThePanel.AutoScrollPosition = objScrollPos
    mvar_blnHaltSizeChangedRecursion = blnRecursion
  End Sub

  Private ReadOnly Property PanelUnborderedWidth() As Integer
    Get
      ' With a FixedSingle border shown, twice the system border width is subtracted to get the
      ' width available inside it.
      Return ThePanel.Width - IIf(ShowPanelBorder, SystemInformation.BorderSize.Width * 2, 0)
    End Get
  End Property

  Private ReadOnly Property PanelUnborderedHeight() As Integer
    Get
      Return ThePanel.Height - IIf(ShowPanelBorder, SystemInformation.BorderSize.Height * 2, 0)
    End Get
  End Property

  ''' <summary>
  ''' The canvas's outer width minus its client width, plus one pixel. With no border this is 1, so
  ''' the canvas is always one pixel wider than the scaled page.
  ''' </summary>
  Private ReadOnly Property CanvasBorderWidth() As Integer
    Get
      Return PicCanvas.Width - PicCanvas.ClientSize.Width + 1
    End Get
  End Property

  Private ReadOnly Property CanvasBorderHeight() As Integer
    Get
      Return PicCanvas.Height - PicCanvas.ClientSize.Height + 1
    End Get
  End Property

  ''' <summary>
  ''' Sizes and places the canvas for the current page size and zoom, then scrolls so the view keeps
  ''' its center point. For example, 850 hundredths at zoom 1 and 100 DPI give 850 + 1 = 851 px.
  ''' </summary>
  Private Sub ResizeMySelf()
    Dim blnHasScrollBars As Boolean = False
    Dim intDX, intDY As Integer
    Dim intAuxiliary As Integer = 0
    Dim rctP As New System.Drawing.Rectangle

    rctP.Width = mvar_objHISize.Width * mvar_dblZoomFactor * mvar_sngDpiX / 100.0# + CanvasBorderWidth
    rctP.Height = mvar_objHISize.Height * mvar_dblZoomFactor * mvar_sngDpiY / 100.0# + CanvasBorderHeight
    intDX = PanelUnborderedWidth
    intDY = PanelUnborderedHeight
    ' A horizontal scrollbar takes height from the viewport; that can make a vertical one
    ' necessary too.
    If rctP.Width > intDX Then
      intDY -= SystemInformation.HorizontalScrollBarHeight
      blnHasScrollBars = True
    End If
    ' A vertical scrollbar narrows the viewport, which can in turn require the horizontal
    ' scrollbar that the first check did not add.
    If rctP.Height > intDY Then
      intDX -= SystemInformation.VerticalScrollBarWidth
      If Not blnHasScrollBars Then
        If rctP.Width > intDX Then
          intDY -= SystemInformation.HorizontalScrollBarHeight
          blnHasScrollBars = True
        End If
      End If
    End If

    ' Leftover space is split evenly on both sides; a canvas larger than the viewport sits at 0.
    intAuxiliary = Fix((intDX - rctP.Width) / 2)
    rctP.X = IIf(intAuxiliary > 0, intAuxiliary, 0)
    intAuxiliary = Fix((intDY - rctP.Height) / 2)
    rctP.Y = IIf(intAuxiliary > 0, intAuxiliary, 0)

    Dim objScrollPosition As Point
    objScrollPosition = ThePanel.AutoScrollPosition
    ' The center of the view is kept on the same page point. For example, with an old canvas 1000
    ' px wide scrolled to −400, an 800 px viewport and a new width of 2000: −400 + (−400 × 2) =
    ' −1200, so the panel scrolls to 1200. The view's center goes from 800 to 1600, the same point
    ' at double zoom.
    intDX = -intDX / 2.0# + IIf(PicCanvas.Left > 0, PicCanvas.Left, objScrollPosition.X) * (rctP.Width / PicCanvas.Width)
    objScrollPosition = ThePanel.AutoScrollPosition
    intDY = -intDY / 2.0# + IIf(PicCanvas.Top > 0, PicCanvas.Top, objScrollPosition.Y) * (rctP.Height / PicCanvas.Height)


    ' Guards the SizeChanged events raised by the bounds change and by the scrollbar toggling
    ' below.
    mvar_blnHaltSizeChangedRecursion = True
    ThePanel.AutoScroll = False : PicCanvas.Bounds = rctP : Canvas_SizeChanged() : ThePanel.AutoScroll = True
    ' In fit-to-window mode the page fits anyway, so the scroll position is left alone.
    If Not mvar_blnFitToWindow Then ThePanel.AutoScrollPosition = New Point(IIf(intDX < 0, -intDX, 0), IIf(intDY < 0, -intDY, 0))
    mvar_blnHaltSizeChangedRecursion = False

    RaiseEvent WorkAreaBoundsChanged()
  End Sub
  ''' <summary>
  ''' The new world size is turned into hundredths of an inch with the current unit factor. The zoom
  ''' falls back to 1 unless kept, and the canvas is resized and then centered. Fit-to-window is
  ''' always dropped.
  ''' </summary>
  Private Sub WorldSizeChanged(ByVal blnMaintainZoomFactor As Boolean)
    mvar_blnFitToWindow = False
    mvar_objHISize.Width = mvar_dblWorldToHundredthInch * mvar_objWorldSize.Width
    mvar_objHISize.Height = mvar_dblWorldToHundredthInch * mvar_objWorldSize.Height
    If Not blnMaintainZoomFactor Then ZoomFactorP = 1
    ResizeMySelf()
    CenterWorkArea()
  End Sub

  ''' <summary>
  ''' Derives the zoom from the canvas width. For example, 1700 px over 850 hundredths at 100 DPI
  ''' gives zoom 2. With no page width yet, the canvas pixel size is taken as the page size at zoom
  ''' 1, so 600 px becomes 600 hundredths.
  ''' </summary>
  Private Sub Canvas_SizeChanged()
    If mvar_blnHaltSizeChangedRecursion Then Return
    If mvar_objHISize.Width > 0 Then
      ZoomFactorP = PicCanvas.Width * 100.0# / mvar_objHISize.Width / mvar_sngDpiX
    Else
      mvar_objHISize.Width = PicCanvas.Width * mvar_sngDpiX / 100.0#
      mvar_objHISize.Height = PicCanvas.Height * mvar_sngDpiY / 100.0#
      ZoomFactorP = 1
    End If
    RaiseEvent WorkAreaBoundsChanged()
  End Sub

  ''' <summary>
  ''' Re-runs the layout after a panel or border change: refit in fit-to-window mode, otherwise keep
  ''' the zoom and only re-center.
  ''' </summary>
  Public Sub ReflectSizeChanges()
    If mvar_blnFitToWindow Then
      FitToWindowWidth()
    Else
      CenterWorkArea()
    End If
  End Sub

  Private Sub ThePanel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThePanel.SizeChanged
    If mvar_blnHaltSizeChangedRecursion Then Return
    ReflectSizeChanges()
  End Sub

  Public Property FitToWindow() As Boolean
    Get
      Return mvar_blnFitToWindow
    End Get
    Set(ByVal Value As Boolean)
      ' Turning fit-to-window off keeps whatever zoom it had computed.
      If Value = mvar_blnFitToWindow Then Return
      If Value Then
        FitToWindowWidth()
      Else
        mvar_blnFitToWindow = False
      End If
    End Set
  End Property

  ''' <summary>
  ''' Chooses the largest zoom, capped at 8, at which the page width fits the unbordered panel. For
  ''' example, (1000 − 1) × 100 / 850 / 100 ≈ 1.175 for an 850-hundredth page. Nothing happens for
  ''' an empty page.
  ''' </summary>
  Private Sub FitToWindowWidth()
    Dim dblMaxWidth, dblMaxHeight, dblZF, dblAux As Double
    If mvar_objHISize.Width <= 0 Then Return
    dblMaxWidth = PanelUnborderedWidth - CanvasBorderWidth
    dblZF = dblMaxWidth * 100.0# / mvar_objHISize.Width / mvar_sngDpiX
    ' If the page would then be taller than the panel, the zoom is fitted to the height instead. A
    ' horizontal scrollbar's height is reserved in that case.
    If Fix(mvar_objHISize.Height * dblZF * mvar_sngDpiY / 100.0#) > PanelUnborderedHeight - CanvasBorderHeight Then
      dblMaxHeight = PanelUnborderedHeight - CanvasBorderHeight
      dblZF = (dblMaxHeight - SystemInformation.HorizontalScrollBarHeight) * 100.0# / mvar_objHISize.Height / mvar_sngDpiY
    End If
    mvar_blnFitToWindow = True
    If Me.Active Then Me.InteractState = InteractStates.Selecting
    ZoomFactorP = IIf(dblZF < 8, dblZF, 8)
    ResizeMySelf()
  End Sub

#End Region

#Region "Drawing surface"

  Public Identifier As String
  ''' <summary>
  ''' Holds the stacking order: index 0 is drawn first and lies at the bottom. Hit testing runs from
  ''' the end, so the topmost object wins. Border and back objects are non-editable and stay in a
  ''' block at the start.
  ''' </summary>
  Public AllObjects As New ArrayList
  ''' <summary>
  ''' The last member added is the reference object that the align and center commands line the
  ''' others up against; painting marks it in dark blue.
  ''' </summary>
  Public SelectedObjects As New AGEDrawableGroup
  ''' <summary>
  ''' mvar_enuActiveGrab is what the next mouse press acts on. The display copy is the cursor
  ''' actually shown, which for handles is turned to follow the selection's rotation.
  ''' </summary>
  Dim mvar_enuActiveGrab As GrabHandle = GrabHandle.NotPicked, mvar_enuActiveGrabDisplay As GrabHandle = GrabHandle.NotPicked
  Dim mvar_objUnderCursor As AGEDrawable
  ''' <summary>
  ''' The index in mvar_objUndoList of the last step that has been applied. −1 means there is
  ''' nothing to undo; later entries are redo steps.
  ''' </summary>
  Dim mvar_intUndoLevel As Integer = -1
  ''' <summary>
  ''' Integer.MaxValue means no bookmark is set. AddToUndo shifts it down together with the level
  ''' when old steps are dropped.
  ''' </summary>
  Dim mvar_intBookmarkUndoLevel As Integer = Integer.MaxValue

  ''' <summary>
  ''' SelectionChanged is raised even when no repaint is asked for.
  ''' </summary>
  Public Sub UnselectAllObjects(Optional ByVal blnRefresh As Boolean = True)
    SelectedObjects.Clear()
    If blnRefresh Then Invalidate()
    RaiseEvent SelectionChanged()
  End Sub

  ''' <summary>
  ''' A new selection clears first, so the object always ends up selected. With blnNewSelection
  ''' False the call toggles membership instead. SelectionChanged is raised only when blnRefresh is
  ''' set.
  ''' </summary>
  Public Sub SelectObject(ByVal objDr As AGEDrawable, Optional ByVal blnNewSelection As Boolean = True, Optional ByVal blnRefresh As Boolean = True)
    If blnNewSelection Then SelectedObjects.Clear()
    If SelectedObjects.Contains(objDr) Then
      If Not blnNewSelection Then SelectedObjects.Remove(objDr)
    Else
      SelectedObjects.Add(objDr)
    End If
    If blnRefresh Then Invalidate() : RaiseEvent SelectionChanged()
  End Sub

  ''' <summary>
  ''' Only editable objects are taken, so border and back objects are never selected this way.
  ''' </summary>
  Public Sub SelectAll()
    SelectedObjects.Clear()
    For Each objDrawable As AGEDrawable In AllObjects
      If objDrawable.Editable Then SelectedObjects.Add(objDrawable)
    Next
    Invalidate() : RaiseEvent SelectionChanged()
  End Sub

  ''' <summary>
  ''' Returns False, without raising anything, when the object was not selected.
  ''' </summary>
  Public Function UnselectObject(ByVal objDr As AGEDrawable, Optional ByVal blnRefresh As Boolean = True) As Boolean
    If SelectedObjects.Contains(objDr) Then
      SelectedObjects.Remove(objDr)
      If blnRefresh Then Invalidate()
      RaiseEvent SelectionChanged() : Return True
    End If
  End Function

  Public Function Contains(ByVal objDr As AGEDrawable) As Boolean
    Return AllObjects.Contains(objDr)
  End Function

  ''' <summary>
  ''' Compares names against the whole list and returns False when none matches.
  ''' </summary>
  Public Function Contains(ByVal strName As String) As Boolean
    For Each objDr As AGEDrawable In AllObjects
      If objDr.Name = strName Then Return True
    Next
  End Function

  Public Function IsObjectSelected(ByVal objDr As AGEDrawable) As Boolean
    Return SelectedObjects.Contains(objDr)
  End Function

  ''' <summary>
  ''' Drops every object, the selection and the whole undo history, and resets the undo level.
  ''' LoadFromXmlString calls it before reading.
  ''' </summary>
  Private Sub Clear()
    mvar_intUndoLevel = -1

    mvar_objUndoList.Clear()
    SelectedObjects.Clear()
    AllObjects.Clear()
    'note: using the clear function of the arraylist leaves the allocated space, so
    're-acquisiton memory is not necessary after the first allocation of the capacity
  End Sub

  ''' <summary>
  ''' Fits the rich text box to the text object's inner area (its size minus the margins on both
  ''' sides and the pen width) in canvas pixels, rounded to the nearest pixel. For example, width
  ''' 300, margin 10, pen 2 and zoom 1.5 give (300 − 20 − 2) × 1.5 = 417 px.
  ''' </summary>
  Private Sub AdjustTextEditBox(ByVal objTextEdit As AGERichTextBox, ByVal objDrText As AGEDrawableText, ByVal dblZF As Double, ByVal blnLocationToo As Boolean)
    Dim objMargins As SizeF, objTextSZ As New Size, objTextLoc As PointF, sngPixelWidth, sngPixelHeight, sngPenWidth, sngZF As Single
    Dim sngXScreenResolution, sngYScreenResolution As Single, objBackColor As Color

    objMargins = objDrText.UsableMargins
    sngPenWidth = objDrText.PenWidth
    ' When only sizing is asked for, the box is measured at zoom 1 and not at the canvas zoom.
    If Not blnLocationToo Then dblZF = 1
    objTextSZ.Width = Fix((objDrText.Width - objMargins.Width * 2.0! - sngPenWidth) * dblZF * mvar_sngDpiX / 100.0# + 0.5)
    objTextSZ.Height = Fix((objDrText.Height - objMargins.Height * 2.0! - sngPenWidth) * dblZF * mvar_sngDpiY / 100.0# + 0.5)
    objTextEdit.Size = objTextSZ
    sngZF = dblZF
    If blnLocationToo Then sngZF -= 0.000001
    objTextEdit.ZoomFactor = sngZF
    objBackColor = objDrText.BackColor
    ' A transparent text background is shown as white in the editor.
    If objBackColor.ToArgb = Color.Transparent.ToArgb Then

      objTextEdit.BackColor = Color.White
    Else
      objTextEdit.BackColor = objDrText.BackColor
    End If
    If blnLocationToo Then
      objTextLoc.X = Fix((objDrText.Left + objMargins.Width + sngPenWidth / 2.0!) * dblZF * mvar_sngDpiX / 100.0# + 0.5)
      objTextLoc.Y = Fix((objDrText.Top + objMargins.Height + sngPenWidth / 2.0!) * dblZF * mvar_sngDpiY / 100.0# + 0.5)
      ' Rotated text does not keep its drawn position: the editor is pushed back inside the page's
      ' pixel area, left and top taking priority.
      If objDrText.HasRotations Then
        sngPixelWidth = Fix(mvar_objHISize.Width * dblZF * mvar_sngDpiX / 100.0# + 0.5)
        sngPixelHeight = Fix(mvar_objHISize.Height * dblZF * mvar_sngDpiY / 100.0# + 0.5)
        If objTextLoc.X + objTextEdit.Width > sngPixelWidth Then objTextLoc.X = sngPixelWidth - objTextEdit.Width
        If objTextLoc.X < 0 Then objTextLoc.X = 0
        If objTextLoc.Y + objTextEdit.Height > sngPixelHeight Then objTextLoc.Y = sngPixelHeight - objTextEdit.Height
        If objTextLoc.Y < 0 Then objTextLoc.Y = 0
      End If
      objTextEdit.Left = objTextLoc.X : objTextEdit.Top = objTextLoc.Y
      Me.InteractState = InteractStates.TextEditing
    End If
  End Sub

  ''' <summary>
  ''' Curved text fails the test even if it also passes the rectangle type check.
  ''' </summary>
  Public Shared Function IsRectangle(ByVal objDr As AGEDrawable) As Boolean
    If Not TypeOf objDr Is AGEDrawableRectangle OrElse TypeOf objDr Is AGEDrawableCurvedText Then Return False
    Return True
  End Function

  Public Shared Function IsImage(ByVal objDr As AGEDrawable) As Boolean
    Return TypeOf objDr Is AGEDrawableImage
  End Function

  Public Shared Function IsText(ByVal objDr As AGEDrawable) As Boolean
    Return TypeOf objDr Is AGEDrawableText
  End Function

  Private Sub TextPieceNeededHandler(ByVal objPiece As AGETextPiece)
    RaiseEvent TextPieceNeeded(objPiece)
  End Sub

  ''' <summary>
  ''' Despite the name, every object is told to rebuild, not only texts.
  ''' </summary>
  Public Sub ForceAllTextsDirty()
    For Each objDr As AGEDrawable In AllObjects
      objDr.ForceInternalStructureDirty()
    Next
  End Sub

  ''' <summary>
  ''' Texts are prepared here, using a Graphics from the canvas and the shared text renderer. Piece
  ''' requests are forwarded as TextPieceNeeded only while preparation runs. Other dynamic images
  ''' are requested from the host through ImageNeeded. Preparation errors are swallowed, and the
  ''' Finally always detaches the handler and disposes the Graphics.
  ''' </summary>
  Private Sub DynamicImageNeeded(ByVal sender As AGEDrawableDynamicImageBase)
    Dim objText As AGEDrawableText = Nothing
    Dim objG As Graphics = Nothing
    If IsText(sender) Then
      Try
        objText = CType(sender, AGEDrawableText)
        objG = PicCanvas.CreateGraphics()
        AddHandler objText.TextPieceNeeded, AddressOf TextPieceNeededHandler
        objText.PrepareTextPieces(objG, TextRenderer)
      Catch ex As Exception
      Finally
        If objText IsNot Nothing Then RemoveHandler objText.TextPieceNeeded, AddressOf TextPieceNeededHandler
        If objG IsNot Nothing Then objG.Dispose()
      End Try
    Else
      RaiseEvent ImageNeeded(sender)
    End If
  End Sub

  ''' <summary>
  ''' Members are wired first, then the object itself; this recurses through nested groups. Only
  ''' types derived from AGEDrawableDynamicImageBase are hooked, and their image is refreshed at
  ''' once.
  ''' </summary>
  Private Sub ManageObject(ByVal objDr As AGEDrawable)
    Dim objGr As AGEDrawableGroup
    Dim objDrDyn As AGEDrawableDynamicImageBase

    If IsGroup(objDr) Then
      objGr = CType(objDr, AGEDrawableGroup)
      For Each objMember As AGEDrawable In objGr.Objects
        ManageObject(objMember)
      Next
    End If
    If objDr.GetType.IsSubclassOf(GetType(AGEDrawableDynamicImageBase)) Then
      objDrDyn = CType(objDr, AGEDrawableDynamicImageBase)
      ' Removing before adding keeps one subscription, since objects are managed again after load,
      ' undo and redo.
      RemoveHandler objDrDyn.ImageNeeded, AddressOf DynamicImageNeeded
      AddHandler objDrDyn.ImageNeeded, AddressOf DynamicImageNeeded
      objDrDyn.UpdateImage()
    End If
  End Sub

  ''' <summary>
  ''' Removing first means re-adding an object moves it instead of duplicating it. No undo entry is
  ''' made, unlike AddNew.
  ''' </summary>
  Private Sub Add(ByVal objDr As AGEDrawable, Optional ByVal intZOrder As Integer = -1)
    AllObjects.Remove(objDr)
    If intZOrder >= 0 Then
      AllObjects.Insert(intZOrder, objDr)
    Else
      AllObjects.Add(objDr)
    End If
    ManageObject(objDr)
    objDr.Save()
    RaiseEvent ObjectAdded(objDr)
  End Sub

  ''' <summary>
  ''' Makes a non-editable mask covering the page, inset by half the pen width so the stroke stays
  ''' on the page. For example, an 850 × 1100 page with a 4 pen gives location (2,2) and size 846 ×
  ''' 1096. It goes to the bottom of the stack, and errors are swallowed.
  ''' </summary>
  Public Sub AddBorderObject(ByVal objDr As AGEDrawable)
    Dim sngPenWidth As Single
    Try
      objDr.IsMask = True
      sngPenWidth = objDr.PenWidth
      objDr.Location = New PointF(sngPenWidth / 2, sngPenWidth / 2)
      objDr.Size = SizeF.Subtract(HundredthInchSize, New SizeF(sngPenWidth, sngPenWidth))
      objDr.Editable = False
      Add(objDr, 0)
    Catch ex As Exception
    End Try
  End Sub

  Public Sub AddGroupReference(ByVal objGr As AGEDrawableGroupReference)
    Add(objGr)
  End Sub

  ''' <summary>
  ''' Puts the object on top and records one undo step. With selection asked for, a text object
  ''' opens its editor with the caret at the start; anything else returns to Selecting. While a
  ''' mouse-drawn object is being finished, the state is not forced to Selecting before the
  ''' selection.
  ''' </summary>
  Public Sub AddNew(ByVal objDr As AGEDrawable, Optional ByVal blnSelectNewObject As Boolean = False)
    objDr.Create()
    AllObjects.Remove(objDr)
    AllObjects.Add(objDr)
    ManageObject(objDr)
    ObjectModified(objDr, -1)
    If blnSelectNewObject Then
      If Me.InteractState <> InteractStates.AddNewResize Then Me.InteractState = InteractStates.Selecting
      SelectObject(objDr, True, True)
      If Not TryInternalStructureSelection(New Point(0, 0)) Then Me.InteractState = InteractStates.Selecting
    Else
      Me.InteractState = InteractStates.Selecting
    End If
    RaiseEvent ObjectAdded(objDr)
  End Sub

  ''' <summary>
  ''' Only a single selected object that needs text editing qualifies. Its RTF is loaded into the
  ''' editor with the editor's own undo cleared, the drawable is marked as a ghost, and the editor
  ''' is placed over it in TextEditing state.
  ''' </summary>
  Private Function TryInternalStructureSelection(ByVal objPos As Point, Optional ByVal blnCanvasPoint As Boolean = False) As Boolean
    Dim intCharIndex As Integer
    Dim objDrText As AGEDrawableText
    Dim objTextEdit As AGERichTextBox

    If SelectedObjects.Count <> 1 OrElse Not SelectedObjects(0).NeedTextEdit Then Return False
    objDrText = CType(SelectedObjects(0), AGEDrawableText)
    objTextEdit = TextEditBox
    objTextEdit.Clear()
    objTextEdit.Rtf = objDrText.RtfText
    objTextEdit.ClearUndo()
    objDrText.IsGhost = True
    AdjustTextEditBox(objTextEdit, CType(SelectedObjects(0), AGEDrawableText), mvar_dblZoomFactor, True)
    ' A point on the canvas is taken from the editor's place, now that it stands over the text.
    If blnCanvasPoint Then objPos.Offset(-objTextEdit.Left, -objTextEdit.Top)
    objTextEdit.SelectionLength = 0
    intCharIndex = objTextEdit.GetCharIndexFromPosition(objPos)
    ' A point right of the last character's position puts the caret after it, since the character
    ' index lookup never returns the text length.
    If intCharIndex = objTextEdit.TextLength - 1 Then
      If objTextEdit.GetPositionFromCharIndex(intCharIndex).X < objPos.X Then
        intCharIndex = objTextEdit.TextLength
      End If
    End If
    objTextEdit.SelectionStart = intCharIndex
    Return True
  End Function

  ''' <summary>
  ''' −1 when the object is not in the list.
  ''' </summary>
  Public Function ZOrder(ByVal objDr As AGEDrawable) As Integer
    Return AllObjects.IndexOf(objDr)
  End Function

  ''' <summary>
  ''' Uses the same precondition as BringForward: exactly one selected object, and not already on
  ''' top.
  ''' </summary>
  Public Function BringToFront() As Boolean
    Dim objDr As AGEDrawable
    Dim intZBefore As Integer
    If Not CanBringForward() Then Return False
    objDr = SelectedObjects(0)
    intZBefore = ZOrder(objDr)
    Me.InteractState = InteractStates.Selecting
    AllObjects.Remove(objDr)
    AllObjects.Add(objDr)
    ' The undo step keeps the old index as ZOrderBefore, so undoing re-inserts the object where it
    ' was.
    ObjectModified(objDr, intZBefore)
    Invalidate() : Return True
  End Function

  Public Function CanBringForward() As Boolean
    If SelectedObjects.Count <> 1 Then Return False
    Return ZOrder(SelectedObjects(0)) < AllObjects.Count - 1
  End Function

  Public Function BringForward() As Boolean
    Dim objDr As AGEDrawable
    Dim intZBefore As Integer
    If Not CanBringForward() Then Return False
    objDr = SelectedObjects(0)
    intZBefore = ZOrder(objDr)
    Me.InteractState = InteractStates.Selecting
    AllObjects.Remove(objDr)
    AllObjects.Insert(intZBefore + 1, objDr)
    ObjectModified(objDr, intZBefore)
    Invalidate() : Return True
  End Function

  ''' <summary>
  ''' An object cannot pass below a non-editable one, which keeps border and back objects at the
  ''' bottom.
  ''' </summary>
  Public Function CanSendBackward() As Boolean
    Dim intZ As Integer
    If SelectedObjects.Count <> 1 Then Return False
    intZ = ZOrder(SelectedObjects(0))
    If intZ <= 0 Then Return False
    Return AllObjects(intZ - 1).Editable
  End Function

  Public Function SendBackward() As Boolean
    Dim objDr As AGEDrawable
    Dim intZBefore As Integer
    If Not CanSendBackward() Then Return False
    objDr = SelectedObjects(0)
    intZBefore = ZOrder(objDr)
    Me.InteractState = InteractStates.Selecting
    AllObjects.Remove(objDr)
    AllObjects.Insert(intZBefore - 1, objDr)
    ObjectModified(objDr, intZBefore)
    Invalidate() : Return True
  End Function

  ''' <summary>
  ''' Returns the index of the lowest editable object when it lies below the selection, otherwise
  ''' −1. For example, in [border, back, A, B, C] with C selected, the first editable object is A at
  ''' 2, so C is inserted at 2, giving [border, back, C, A, B].
  ''' </summary>
  Private Function SendToBackIndex() As Integer
    Dim intZSelf, intZOther As Integer
    SendToBackIndex = -1
    If SelectedObjects.Count <> 1 Then Return -1
    intZSelf = ZOrder(SelectedObjects(0))
    If intZSelf <= 0 Then Return -1
    For Each objDr As AGEDrawable In AllObjects
      If objDr.Editable Then
        intZOther = ZOrder(objDr)
        If intZOther < intZSelf Then Return intZOther
        Return -1 'maybe this is too strict
      End If
    Next
  End Function

  Public Function SendToBack() As Boolean
    Dim objDr As AGEDrawable
    Dim intZAfter, intZBefore As Integer
    intZAfter = SendToBackIndex()
    If intZAfter < 0 Then Return False
    objDr = SelectedObjects(0)
    intZBefore = ZOrder(objDr)
    Me.InteractState = InteractStates.Selecting
    AllObjects.Remove(objDr)
    AllObjects.Insert(intZAfter, objDr)
    ObjectModified(objDr, intZBefore)
    Invalidate() : Return True
  End Function

  ''' <summary>
  ''' Fails on an empty selection or when any member is a mask or a segment.
  ''' </summary>
  Public Function CanRotate() As Boolean
    If SelectedObjects.Count < 1 Then Return False
    For Each objDr As AGEDrawable In SelectedObjects.Objects
      If objDr.IsMask Then Return False
      If TypeOf objDr Is AGEDrawableSegment Then Return False
    Next
    Return True
  End Function

  ''' <summary>
  ''' The angle goes to the group first; every member is then saved and recorded in a single undo
  ''' step.
  ''' </summary>
  Public Property RotationAngle() As Single
    Get
      Return SelectedObjects.HomogeneousRotationAngle
    End Get
    Set(ByVal Value As Single)
      If SelectedObjects.Count <= 0 Then Return
      SelectedObjects.RotationAngle = Value
      BeginAtomicOperation(SelectedObjects.Count)
      For Each objDr As AGEDrawable In SelectedObjects.Objects
        objDr.Save() : AddToAtomicOperation(objDr)
      Next
      CloseAtomicOperation()
      SelectedObjects.RecalculateBounds()
      Invalidate()
    End Set
  End Property

  Public Function ShouldSerializeBackObject() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' Scans only the leading non-editable block: the first editable object ends the search with
  ''' Nothing.
  ''' </summary>
  Private Function FindBackObject() As AGEDrawable
    For Each objDr As AGEDrawable In AllObjects
      If objDr.Editable Then Return Nothing
      If objDr.IsBackObject Then Return objDr
    Next
  End Function

  Public Function HasBackObject() As Boolean
    Return FindBackObject() IsNot Nothing
  End Function

  ''' <summary>
  ''' Only a single image whose rotation is a whole multiple of 90 can become the back object.
  ''' </summary>
  Public Function CanSetBackObject() As Boolean
    Dim objDr As AGEDrawable
    If SelectedObjects.Count <> 1 Then Return False
    objDr = SelectedObjects(0)
    If Not IsImage(objDr) Then Return False
    Return objDr.RotationAngle Mod 90 = 0
  End Function

  ''' <summary>
  ''' Stretches the selected image over the page, makes it non-editable and moves it to the end of
  ''' the bottom non-editable block. Replacing an old back object makes a two-item undo step, with
  ''' the old object recorded before it is destroyed.
  ''' </summary>
  Public Function SetBackObject() As Boolean
    Dim objHISize As SizeF, objDrOld, objDrNew, objDr As AGEDrawable
    Dim blnHasOldBackObject As Object, intUndoCount, intZOld, intZ, intCount As Integer
    If Not CanSetBackObject() Then Return False
    objDrOld = FindBackObject()
    blnHasOldBackObject = (objDrOld IsNot Nothing)
    intUndoCount = IIf(blnHasOldBackObject, 2, 1)
    BeginAtomicOperation(intUndoCount)
    If blnHasOldBackObject Then AddToAtomicOperation(objDrOld) : DestroyObject(objDrOld, False)
    objDrNew = SelectedObjects(0)
    UnselectAllObjects(False)
    Dim sngHalfPenW As Single = objDrNew.PenWidth / 2
    objHISize = HundredthInchSize

    ' At 0 or 180 degrees the image covers the page, grown by half the pen width on each side.
    If objDrNew.RotationAngle Mod 180 = 0 Then
      objDrNew.Bounds = RectangleF.Inflate(New RectangleF(New PointF(0, 0), objHISize), sngHalfPenW, sngHalfPenW)
    Else
      ' At 90 or 270 degrees the width and height are swapped around the same center. For example,
      ' an 850 × 1100 page gives aux = −125, a rectangle at (−125, 125) of 1100 × 850, and a
      ' center of (425, 550), which is the page center.
      Dim sngAux As Single = (objHISize.Width - objHISize.Height) / 2
      objDrNew.Bounds = RectangleF.Inflate(New RectangleF(sngAux, -sngAux, objHISize.Height, objHISize.Width), sngHalfPenW, sngHalfPenW)
    End If
    objDrNew.Editable = False
    objDrNew.IsBackObject = True
    intZOld = ZOrder(objDrNew)
    AllObjects.Remove(objDrNew)
    ' Ends at the index of the first editable object, or at the list count when there is none, so
    ' the image lands just above the existing bottom block.
    Dim intIndex As Integer = 0
    For Each objDr In AllObjects
      intIndex = ZOrder(objDr)
      If objDr.Editable Then Exit For
      intIndex += 1
    Next
    AllObjects.Insert(intIndex, objDrNew)
    objDrNew.Save() : AddToAtomicOperation(objDrNew, intZOld) : CloseAtomicOperation()
    Invalidate()
    Return True
  End Function

  ''' <summary>
  ''' Recorded before it is destroyed, so the undo step holds the object's real index.
  ''' </summary>
  Public Function RemoveBackObject() As Boolean
    Dim objDr As AGEDrawable = FindBackObject()
    If objDr Is Nothing Then Return False
    AddToUndo(objDr)
    DestroyObject(objDr, False)
    Invalidate()
    Return True
  End Function

  ''' <summary>
  ''' Makes no undo entry; every caller records the object before calling this.
  ''' </summary>
  Private Function DestroyObject(ByVal objDr As AGEDrawable, Optional ByVal blnRefresh As Boolean = True) As Boolean
    If Not AllObjects.Contains(objDr) Then Return False
    objDr.Destroy()
    AllObjects.Remove(objDr)
    If blnRefresh Then Invalidate()
    RaiseEvent ObjectRemoved(objDr)
    Return True
  End Function

  ''' <summary>
  ''' Each object is recorded before it is destroyed, so its index is captured while it is still in
  ''' the list; the whole deletion is one undo step.
  ''' </summary>
  Public Function Delete() As Boolean
    Dim intIndex As Integer
    Dim objDr As AGEDrawable
    If SelectedObjects.Count <= 0 Then Return False
    BeginAtomicOperation(SelectedObjects.Count)
    For Each objDr In SelectedObjects.Objects
      AddToAtomicOperation(objDr)
      DestroyObject(objDr, False)
    Next
    CloseAtomicOperation()
    SelectedObjects.Clear()
    Invalidate() : RaiseEvent SelectionChanged() : Return True
  End Function

  ''' <summary>
  ''' With several objects selected, all are centered on the reference object's horizontal center.
  ''' With one, the selection is centered on the page. Returns False when nothing moved.
  ''' </summary>
  Public Function CenterHorizontal() As Boolean
    Dim objDr As AGEDrawable
    Dim sngCenter, sngDelta As Single
    Dim blnMustPerformOperation As Boolean
    If SelectedObjects.Count > 1 Then
      objDr = SelectedObjects(SelectedObjects.Count - 1)
      sngCenter = objDr.X + objDr.Width / 2
      blnMustPerformOperation = False
      For Each objDr1 As AGEDrawable In SelectedObjects.Objects
        sngDelta = sngCenter - (objDr1.X + objDr1.Width / 2)
        ' Differences within 0.001 count as aligned, so no empty undo step is made.
        If System.Math.Abs(sngDelta) > 0.001 Then blnMustPerformOperation = True : Exit For
      Next
      If blnMustPerformOperation Then
        BeginAtomicOperation(SelectedObjects.Count)
        For Each objDr1 As AGEDrawable In SelectedObjects.Objects
          sngDelta = sngCenter - (objDr1.X + objDr1.Width / 2)
          objDr1.Move(sngDelta, 0)
          objDr1.Save() : AddToAtomicOperation(objDr1)
        Next
        CloseAtomicOperation()
        SelectedObjects.RecalculateBounds()
        Invalidate()
      End If
      Return blnMustPerformOperation
    Else
      Dim objRect As RectangleF = SelectedObjects.Bounds
      ' For example, page width 850 with a selection at left 100 and width 200 moves by 425 − 200
      ' = 225.
      Return MoveSelectedObjects(mvar_objHISize.Width / 2 - (objRect.Left + objRect.Width / 2), 0)
    End If
  End Function

  ''' <summary>
  ''' The vertical counterpart of CenterHorizontal: it uses Y and Height, and centers on the page
  ''' height for a single selection.
  ''' </summary>
  Public Function CenterVertical() As Boolean
    Dim objDr As AGEDrawable
    Dim sngCenter, sngDelta As Single
    Dim blnMustPerformOperation As Boolean
    If SelectedObjects.Count > 1 Then
      objDr = SelectedObjects(SelectedObjects.Count - 1)
      sngCenter = objDr.Y + objDr.Height / 2
      blnMustPerformOperation = False
      For Each objDr1 As AGEDrawable In SelectedObjects.Objects
        sngDelta = sngCenter - (objDr1.Y + objDr1.Height / 2)
        If System.Math.Abs(sngDelta) > 0.001 Then blnMustPerformOperation = True : Exit For
      Next
      If blnMustPerformOperation Then
        BeginAtomicOperation(SelectedObjects.Count)
        For Each objDr1 As AGEDrawable In SelectedObjects.Objects
          sngDelta = sngCenter - (objDr1.Y + objDr1.Height / 2)
          objDr1.Move(0, sngDelta)
          objDr1.Save() : AddToAtomicOperation(objDr1)
        Next
        CloseAtomicOperation()
        SelectedObjects.RecalculateBounds()
        Invalidate()
      End If
      Return blnMustPerformOperation
    Else
      Dim objRect As RectangleF = SelectedObjects.Bounds
      Return MoveSelectedObjects(0, mvar_objHISize.Height / 2 - (objRect.Top + objRect.Height / 2))
    End If
  End Function

  Public Function CanAlign() As Boolean
    Return SelectedObjects.Count > 1
  End Function

  ''' <summary>
  ''' Lines up the left edges with the reference object, as one undo step. Fewer than two selected
  ''' objects, or edges already within 0.001, return False.
  ''' </summary>
  Public Function AlignLeft() As Boolean
    Dim objDr As AGEDrawable
    Dim sngPos, sngDelta As Single
    Dim blnMustPerformOperation As Boolean
    If SelectedObjects.Count <= 1 Then Return False
    objDr = SelectedObjects(SelectedObjects.Count - 1)
    sngPos = objDr.X
    blnMustPerformOperation = False
    For Each objDr1 As AGEDrawable In SelectedObjects.Objects
      sngDelta = sngPos - objDr1.X
      If System.Math.Abs(sngDelta) > 0.001 Then blnMustPerformOperation = True : Exit For
    Next
    If blnMustPerformOperation Then
      BeginAtomicOperation(SelectedObjects.Count)
      For Each objDr1 As AGEDrawable In SelectedObjects.Objects
        sngDelta = sngPos - objDr1.X
        objDr1.Move(sngDelta, 0)
        objDr1.Save() : AddToAtomicOperation(objDr1)
      Next
      CloseAtomicOperation()
      SelectedObjects.RecalculateBounds()
      Invalidate()
    End If
    Return blnMustPerformOperation
  End Function

  ''' <summary>
  ''' As AlignLeft, but matching right edges (X + Width).
  ''' </summary>
  Public Function AlignRight() As Boolean
    Dim objDr As AGEDrawable
    Dim sngPos, sngDelta As Single
    Dim blnMustPerformOperation As Boolean
    If SelectedObjects.Count <= 1 Then Return False
    objDr = SelectedObjects(SelectedObjects.Count - 1)
    sngPos = objDr.X + objDr.Width
    blnMustPerformOperation = False
    For Each objDr1 As AGEDrawable In SelectedObjects.Objects
      sngDelta = sngPos - (objDr1.X + objDr1.Width)
      If System.Math.Abs(sngDelta) > 0.001 Then blnMustPerformOperation = True : Exit For
    Next
    If blnMustPerformOperation Then
      BeginAtomicOperation(SelectedObjects.Count)
      For Each objDr1 As AGEDrawable In SelectedObjects.Objects
        sngDelta = sngPos - (objDr1.X + objDr1.Width)
        objDr1.Move(sngDelta, 0)
        objDr1.Save() : AddToAtomicOperation(objDr1)
      Next
      CloseAtomicOperation()
      SelectedObjects.RecalculateBounds()
      Invalidate()
    End If
    Return blnMustPerformOperation
  End Function

  ''' <summary>
  ''' As AlignLeft, but matching top edges.
  ''' </summary>
  Public Function AlignTop() As Boolean
    Dim objDr As AGEDrawable
    Dim sngPos, sngDelta As Single
    Dim blnMustPerformOperation As Boolean
    If SelectedObjects.Count <= 1 Then Return False
    objDr = SelectedObjects(SelectedObjects.Count - 1)
    sngPos = objDr.Y
    blnMustPerformOperation = False
    For Each objDr1 As AGEDrawable In SelectedObjects.Objects
      sngDelta = sngPos - objDr1.Y
      If System.Math.Abs(sngDelta) > 0.001 Then blnMustPerformOperation = True : Exit For
    Next
    If blnMustPerformOperation Then
      BeginAtomicOperation(SelectedObjects.Count)
      For Each objDr1 As AGEDrawable In SelectedObjects.Objects
        sngDelta = sngPos - objDr1.Y
        objDr1.Move(0, sngDelta)
        objDr1.Save() : AddToAtomicOperation(objDr1)
      Next
      CloseAtomicOperation()
      SelectedObjects.RecalculateBounds()
      Invalidate()
    End If
    Return blnMustPerformOperation
  End Function
  ''' <summary>
  ''' As AlignLeft, but matching bottom edges (Y + Height).
  ''' </summary>
  Public Function AlignBottom() As Boolean
    Dim objDr As AGEDrawable
    Dim sngPos, sngDelta As Single
    Dim blnMustPerformOperation As Boolean
    If SelectedObjects.Count <= 1 Then Return False
    objDr = SelectedObjects(SelectedObjects.Count - 1)
    sngPos = objDr.Y + objDr.Height
    blnMustPerformOperation = False
    For Each objDr1 As AGEDrawable In SelectedObjects.Objects
      sngDelta = sngPos - (objDr1.Y + objDr1.Height)
      If System.Math.Abs(sngDelta) > 0.001 Then blnMustPerformOperation = True : Exit For
    Next
    If blnMustPerformOperation Then
      BeginAtomicOperation(SelectedObjects.Count)
      For Each objDr1 As AGEDrawable In SelectedObjects.Objects
        sngDelta = sngPos - (objDr1.Y + objDr1.Height)
        objDr1.Move(0, sngDelta)
        objDr1.Save() : AddToAtomicOperation(objDr1)
      Next
      CloseAtomicOperation()
      SelectedObjects.RecalculateBounds()
      Invalidate()
    End If
    Return blnMustPerformOperation
  End Function

  ''' <summary>
  ''' A zero offset makes no undo step and returns False.
  ''' </summary>
  Public Function MoveSelectedObjects(ByVal sngDeltaX As Single, ByVal sngDeltaY As Single) As Boolean
    If SelectedObjects.Count <= 0 Then Return False
    If sngDeltaX = 0 And sngDeltaY = 0 Then Return False
    BeginAtomicOperation(SelectedObjects.Count)
    For Each objDr As AGEDrawable In SelectedObjects.Objects
      objDr.Move(sngDeltaX, sngDeltaY)
      objDr.Save() : AddToAtomicOperation(objDr)
    Next
    CloseAtomicOperation()
    SelectedObjects.RecalculateBounds()
    Invalidate() : Return True
  End Function


  ''' <summary>
  ''' Changes the offsets so that whichever edge ends nearer a grid line lands on it. For example,
  ''' with grid 40, left 100, width 90 and offset 12: the left edge 112 would snap to 120 (8 away)
  ''' and the right edge 202 to 200 (2 away), so the right edge wins and the offset becomes 200 −
  ''' 100 − 90 = 10. Ties go to the left or top edge.
  ''' </summary>
  Private Sub AdjustMoveOffsets(ByRef sngOffX As Single, ByRef sngOffY As Single)
    Dim sngRight, sngLeft, sngBottom, sngTop As Single

    sngLeft = SelectedObjects.Left + sngOffX : sngRight = sngLeft + SelectedObjects.Width
    sngOffX = System.Math.Round(sngLeft / mvar_sngHIGridStepX) * mvar_sngHIGridStepX
    Dim sngRight2 As Single = System.Math.Round(sngRight / mvar_sngHIGridStepX) * mvar_sngHIGridStepX
    sngLeft -= sngOffX : sngRight -= sngRight2
    If System.Math.Abs(sngLeft) <= System.Math.Abs(sngRight) Then
      sngOffX = sngOffX - SelectedObjects.Left
    Else
      sngOffX = sngRight2 - SelectedObjects.Left - SelectedObjects.Width
    End If

    sngTop = SelectedObjects.Top + sngOffY : sngBottom = sngTop + SelectedObjects.Height
    sngOffY = System.Math.Round(sngTop / mvar_sngHIGridStepY) * mvar_sngHIGridStepY
    Dim sngBottom2 As Single = System.Math.Round(sngBottom / mvar_sngHIGridStepY) * mvar_sngHIGridStepY
    sngTop -= sngOffY : sngBottom -= sngBottom2
    If System.Math.Abs(sngTop) <= System.Math.Abs(sngBottom) Then
      sngOffY = sngOffY - SelectedObjects.Top
    Else
      sngOffY = sngBottom2 - SelectedObjects.Top - SelectedObjects.Height
    End If
  End Sub

  ''' <summary>
  ''' The drag offset is snapped the same way as in the Moving preview, so the result matches the
  ''' outline that was shown.
  ''' </summary>
  Private Function EndMove() As Boolean
    Dim sngOffX, sngOffY As Single
    sngOffX = mvar_sngActualX - mvar_sngStartX
    sngOffY = mvar_sngActualY - mvar_sngStartY
    If sngOffX = 0 And sngOffY = 0 Then Return False
    If SnapToGrid Then AdjustMoveOffsets(sngOffX, sngOffY)
    Return MoveSelectedObjects(sngOffX, sngOffY)
  End Function

  ''' <summary>
  ''' Each member's target point is first transformed for its place in the selection, then the
  ''' member is resized with the active handle, all as one undo step.
  ''' </summary>
  Private Function EndResize() As Boolean
    Dim sngOffX, sngOffY, sngNewX, sngNewY As Single
    Dim objDr As AGEDrawable
    If SelectedObjects.Count <= 0 Then Return False
    sngOffX = mvar_sngActualX - mvar_sngStartX
    sngOffY = mvar_sngActualY - mvar_sngStartY
    If sngOffX = 0 And sngOffY = 0 Then Return False
    BeginAtomicOperation(SelectedObjects.Count)
    For Each objDr In SelectedObjects.Objects
      SelectedObjects.TransformResizePoint(objDr, mvar_enuActiveGrab, mvar_sngActualX, mvar_sngActualY, sngNewX, sngNewY)
      objDr.Resize(mvar_enuActiveGrab, sngNewX, sngNewY)
      objDr.Save() : AddToAtomicOperation(objDr)
    Next
    CloseAtomicOperation()
    SelectedObjects.RecalculateBounds()
    Return True
  End Function

  ''' <summary>
  ''' A click without dragging returns False and leaves the pending object in place.
  ''' </summary>
  Private Function EndNewObject(Optional ByVal blnSelectNewObject As Boolean = True) As Boolean
    Dim sngOffX, sngOffY As Single
    sngOffX = mvar_sngActualX - mvar_sngStartX
    sngOffY = mvar_sngActualY - mvar_sngStartY
    If sngOffX = 0 And sngOffY = 0 Then Return False
    mvar_objToBeAdded.Resize(mvar_enuActiveGrab, mvar_sngActualX, mvar_sngActualY)
    AddNew(mvar_objToBeAdded, blnSelectNewObject)
    mvar_objToBeAdded = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Leaving for Selecting commits any text edit before the selection is copied. The objects go on
  ''' the clipboard as XML under an application-registered data format.
  ''' </summary>
  Public Sub Copy()
    Const sfClipboardFormat As String = "SyrivikGE100ClpbrdFmt"
    Dim objClpData As DataObject, objDrList As New AGEDrawableList
    Dim objFormat As DataFormats.Format
    Me.InteractState = InteractStates.Selecting
    For Each objDr As AGEDrawable In SelectedObjects.Objects
      objDrList.Objects.Add(objDr)
    Next
    objFormat = DataFormats.GetFormat(sfClipboardFormat)
    objClpData = New DataObject(objFormat.Name, objDrList.SaveToXmlString)
    Clipboard.SetDataObject(objClpData)
  End Sub

  Public Sub Cut()
    Copy() : Delete()
  End Sub

  ''' <summary>
  ''' Escape first drops any text edit and clears the selection. Every pasted object is added on top
  ''' as one undo step and is not selected. Bad clipboard content is ignored.
  ''' </summary>
  Public Sub Paste()
    Dim objClpData As IDataObject, objData As Object, objDrList As AGEDrawableList, objDr As AGEDrawable
    Escape()
    objClpData = Clipboard.GetDataObject
    If objClpData.GetDataPresent("SyrivikGE100ClpbrdFmt") Then
      objData = CStr(objClpData.GetData("SyrivikGE100ClpbrdFmt"))
      Try
        objDrList = AGEDrawableList.LoadFromXmlString(objData)
        BeginAtomicOperation(objDrList.Objects.Count)
        For Each objDr In objDrList.Objects
          AddNewDuringAtomicOperation(objDr)
        Next
        CloseAtomicOperation() : Invalidate()
      Catch ex As Exception
      End Try
    End If
  End Sub

#End Region

#Region "Undo"

  ''' <summary>
  ''' One drawable in one undo step, with the index to restore when undoing and when redoing.
  ''' </summary>
  Private Class UndoItem
    Public Drawable As AGEDrawable
    Public ZOrderBefore, ZOrderAfter As Integer

    Public Sub New(ByVal objDr As AGEDrawable, ByVal intZAfter As Integer, Optional ByVal intZBefore As Integer = -1)
      Drawable = objDr
      ZOrderAfter = intZAfter
      ' Without an explicit earlier index, undo restores the object at the index it had when
      ' recorded.
      ZOrderBefore = IIf(intZBefore >= 0, intZBefore, intZAfter)
    End Sub
  End Class

  ''' <summary>
  ''' Each entry is one undoable step, an array holding every drawable changed by that step.
  ''' </summary>
  Dim mvar_objUndoList As New List(Of UndoItem())
  ''' <summary>
  ''' Shared by all contexts and compared with the shared AGEDrawable.UsedMemory counter.
  ''' </summary>
  Public Shared MaxUndoMemoryUsage As Integer = Integer.MaxValue

  ''' <summary>
  ''' Marks the current undo level for RevertToBookmark.
  ''' </summary>
  Public Sub SetBookmark()
    mvar_intBookmarkUndoLevel = mvar_intUndoLevel
  End Sub

  ''' <summary>
  ''' Undoes step by step down to the bookmark and discards the redo steps past it. The bookmark is
  ''' cleared in any case; returns False when nothing was above it.
  ''' </summary>
  Public Function RevertToBookmark() As Boolean
    If mvar_intUndoLevel > mvar_intBookmarkUndoLevel Then
      RaiseEvent BeforeUndo()
      Escape()
      Do While mvar_intUndoLevel > mvar_intBookmarkUndoLevel
        PerformUndo()
      Loop
      TruncateRedo()
      Invalidate()
      UndoChanged()
      RevertToBookmark = True
    End If
    mvar_intBookmarkUndoLevel = Integer.MaxValue
  End Function

  ''' <summary>
  ''' Forgets the hover target and the grab, since undo or redo can replace the drawable instances
  ''' they refer to.
  ''' </summary>
  Private Sub UndoChanged()
    mvar_objUnderCursor = Nothing
    mvar_enuActiveGrab = GrabHandle.NotPicked
    mvar_enuActiveGrabDisplay = mvar_enuActiveGrab
    RaiseEvent UndoLevelChanged()
  End Sub

  ''' <summary>
  ''' Drops the steps after the current level. For example, with 5 steps at level 2 the depth is 2,
  ''' so steps 3 and 4 are removed after each of their drawables drops its own redo data.
  ''' </summary>
  Private Sub TruncateRedo()
    Dim intRedoDepth As Integer = mvar_objUndoList.Count - mvar_intUndoLevel - 1
    If intRedoDepth > 0 Then
      For intIndex As Integer = mvar_intUndoLevel + 1 To mvar_objUndoList.Count - 1
        For Each objUndoItem As UndoItem In mvar_objUndoList(intIndex)
          objUndoItem.Drawable.TruncateRedo()
        Next
      Next
      mvar_objUndoList.RemoveRange(mvar_intUndoLevel + 1, intRedoDepth)
    End If
  End Sub

  ''' <summary>
  ''' When shared memory use exceeds the limit, the oldest steps are dropped until use is down to
  ''' 80% of it. For example, a limit of 100,000,000 trims to 80,000,000.
  ''' </summary>
  Private Sub AddToUndo(ByVal objItem() As UndoItem)
    If AGEDrawable.UsedMemory > MaxUndoMemoryUsage Then
      Dim intPreferedMemoryUsage As Integer
      intPreferedMemoryUsage = MaxUndoMemoryUsage * 0.8
      Do While AGEDrawable.UsedMemory > intPreferedMemoryUsage AndAlso mvar_objUndoList.Count > 0
        For Each objUndoItem As UndoItem In mvar_objUndoList(0)
          objUndoItem.Drawable.RemoveFirstUndo()
        Next
        mvar_objUndoList.RemoveAt(0)
        ' Dropping the first step shifts every index down by one, so the level and a set bookmark
        ' move with it.
        If mvar_intUndoLevel >= 0 Then mvar_intUndoLevel -= 1
        If mvar_intBookmarkUndoLevel >= 0 AndAlso mvar_intBookmarkUndoLevel <> Integer.MaxValue Then mvar_intBookmarkUndoLevel -= 1
      Loop
      System.GC.Collect()
      RaiseEvent UndoShortened()
    End If
    ' A new step discards any redo steps, then becomes the last entry and the current level.
    TruncateRedo()
    mvar_intUndoLevel = mvar_objUndoList.Count
    mvar_objUndoList.Add(objItem)
    UndoChanged()
  End Sub

  Private Sub AddToUndo(ByVal objDr As AGEDrawable, Optional ByVal intZBefore As Integer = -1)
    Dim objItem() As UndoItem
    ReDim objItem(0)
    objItem(0) = New UndoItem(objDr, ZOrder(objDr), intZBefore)
    AddToUndo(objItem)
  End Sub

  Dim mvar_arrUndo() As UndoItem, mvar_intUndoIndex As Integer

  ''' <summary>
  ''' The array has exactly the size asked for, so each caller passes the number of
  ''' AddToAtomicOperation calls it will make. Only one batch can be open at a time.
  ''' </summary>
  Private Sub BeginAtomicOperation(ByVal intCount As Integer)
    ReDim mvar_arrUndo(intCount - 1)
    mvar_intUndoIndex = 0
  End Sub

  ''' <summary>
  ''' The object's index at the time of recording becomes ZOrderAfter.
  ''' </summary>
  Private Sub AddToAtomicOperation(ByVal objDr As AGEDrawable, Optional ByVal intZBefore As Integer = -1)
    mvar_arrUndo(mvar_intUndoIndex) = New UndoItem(objDr, ZOrder(objDr), intZBefore)
    mvar_intUndoIndex += 1
  End Sub

  ''' <summary>
  ''' Unlike Add, the object is not removed first and ObjectAdded is not raised. It is recorded into
  ''' the open batch.
  ''' </summary>
  Private Sub AddNewDuringAtomicOperation(ByVal objNewDr As AGEDrawable, Optional ByVal intZ As Integer = -1)
    objNewDr.Create()
    If intZ >= 0 Then
      AllObjects.Insert(intZ, objNewDr)
    Else
      AllObjects.Add(objNewDr)
    End If
    ManageObject(objNewDr)
    objNewDr.Save()
    AddToAtomicOperation(objNewDr)
  End Sub

  ''' <summary>
  ''' The next BeginAtomicOperation allocates a new array, so the stored step is not overwritten.
  ''' </summary>
  Private Sub CloseAtomicOperation()
    AddToUndo(mvar_arrUndo)
  End Sub

  ''' <summary>
  ''' Saves before recording, so the drawable's own history holds the new state when the step is
  ''' stored.
  ''' </summary>
  Private Sub ObjectModified(ByVal objDr As AGEDrawable, ByVal intZBefore As Integer)
    objDr.Save()
    AddToUndo(objDr, intZBefore)
  End Sub

  ''' <summary>
  ''' For hosts that changed an object directly: it records one undo step and refreshes the
  ''' selection bounds if the object is selected.
  ''' </summary>
  Public Sub ObjectModified(ByVal objDr As AGEDrawable)
    ObjectModified(objDr, -1)
    If SelectedObjects.Contains(objDr) Then
      SelectedObjects.RecalculateBounds()
      RaiseEvent SelectionChanged()
    End If
  End Sub

  Public Function CanUndo() As Boolean
    CanUndo = mvar_intUndoLevel >= 0
  End Function

  Public Function CanRedo() As Boolean
    CanRedo = mvar_intUndoLevel < mvar_objUndoList.Count - 1
  End Function

  ''' <summary>
  ''' Points every step at the new instance, so later undo or redo reach the object now in the list.
  ''' </summary>
  Private Sub ObjectWasReconstructed(ByVal objOldDr As AGEDrawable, ByVal objNewDr As AGEDrawable)
    For intIndex1 As Integer = 0 To mvar_objUndoList.Count - 1
      For Each objUndoItem As UndoItem In mvar_objUndoList(intIndex1)
        If objUndoItem.Drawable Is objOldDr Then objUndoItem.Drawable = objNewDr
      Next
    Next
  End Sub

  ''' <summary>
  ''' Items are undone in reverse order of recording so that re-insertions at the recorded indexes
  ''' rebuild the old order. An object whose Undo returns Nothing is left out of the list.
  ''' </summary>
  Private Sub PerformUndo()
    Dim objDr, objDrNew As AGEDrawable

    For intIndex As Integer = UBound(mvar_objUndoList(mvar_intUndoLevel)) To 0 Step -1
      With mvar_objUndoList(mvar_intUndoLevel)(intIndex)
        objDr = .Drawable
        objDrNew = objDr.Undo()
        AllObjects.Remove(objDr)
        If objDrNew Is Nothing Then Continue For
        ObjectWasReconstructed(objDr, objDrNew)
        AllObjects.Insert(.ZOrderBefore, objDrNew)
        ManageObject(objDrNew)
      End With
    Next
    mvar_intUndoLevel -= 1
  End Sub

  ''' <summary>
  ''' Escape first drops any pending in-place text edit and clears the selection.
  ''' </summary>
  Public Function Undo() As Boolean
    If Not CanUndo() Then Return False
    RaiseEvent BeforeUndo()
    Escape() : PerformUndo() : Invalidate() : UndoChanged()
    Return True
  End Function

  ''' <summary>
  ''' Items are replayed in recording order and re-inserted at ZOrderAfter.
  ''' </summary>
  Public Function Redo() As Boolean
    Dim objDr, objDrNew As AGEDrawable
    If Not CanRedo() Then Return False
    RaiseEvent BeforeRedo()
    Escape()
    mvar_intUndoLevel += 1
    For Each objUndoItem As UndoItem In mvar_objUndoList(mvar_intUndoLevel)
      With objUndoItem
        objDr = .Drawable
        objDrNew = objDr.Redo()
        AllObjects.Remove(objDr)
        If objDrNew Is Nothing Then Continue For
        ObjectWasReconstructed(objDr, objDrNew)
        AllObjects.Insert(.ZOrderAfter, objDrNew)
        ManageObject(objDrNew)
      End With
    Next
    Invalidate() : UndoChanged()
    Return True
  End Function

#End Region

#Region "Groups"

  Public Shared Function IsGroup(ByVal objDr As AGEDrawable) As Boolean
    Return TypeOf objDr Is AGEDrawableGroup
  End Function

  ''' <summary>
  ''' At least two objects are needed, and none of them may be a mask.
  ''' </summary>
  Public Function CanGroup() As Boolean
    If SelectedObjects.Count < 2 Then Return False
    For Each objDr As AGEDrawable In SelectedObjects.Objects
      If objDr.IsMask Then Return False
    Next
    Return True
  End Function

  Public Function CanUngroup() As Boolean
    If SelectedObjects.Count <> 1 OrElse Not IsGroup(SelectedObjects(0)) Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Members are sorted by index so the group keeps their stacking order. The group goes on top.
  ''' The undo step holds each member as it is removed, then the group, which accounts for the count
  ''' of members plus one.
  ''' </summary>
  Public Function Group(Optional ByVal blnSelectResultingGroup As Boolean = True) As Boolean
    Dim objDrList As Generic.SortedList(Of Integer, AGEDrawable), objGr As AGEDrawable, intZ As Integer, objDrg As AGEDrawableGroup
    If Not CanGroup() Then Return False
    objDrg = New AGEDrawableGroup
    objDrg.Create()
    ' Keys are list indexes, which are distinct for distinct objects, so Add cannot meet a
    ' duplicate key.
    objDrList = New Generic.SortedList(Of Integer, AGEDrawable)(SelectedObjects.Count)
    For Each objDr As AGEDrawable In SelectedObjects.Objects
      objDrList.Add(ZOrder(objDr), objDr)
    Next
    objDrg.AddRange(objDrList.Values)
    SelectedObjects.Clear()
    BeginAtomicOperation(objDrg.Count + 1)
    For Each objDr As AGEDrawable In objDrg.Objects
      AddToAtomicOperation(objDr)
      DestroyObject(objDr, False)
    Next
    AllObjects.Add(objDrg)
    ManageObject(objDrg)
    objDrg.Save()
    AddToAtomicOperation(objDrg)
    CloseAtomicOperation()
    If blnSelectResultingGroup Then SelectObject(objDrg) Else Invalidate()
    RaiseEvent SelectionChanged()
    Return True
  End Function

  ''' <summary>
  ''' The group is recorded and destroyed, then its members come back as new copies, one after
  ''' another from the group's former index, all in one undo step.
  ''' </summary>
  Public Function Ungroup() As Boolean
    Dim intZ As Integer, objDrg As AGEDrawableGroup, objDrOld As AGEDrawable, objDr As AGEDrawable
    If Not CanUngroup() Then Return False
    objDrg = CType(SelectedObjects(0), AGEDrawableGroup)
    UnselectObject(objDrg, False)
    intZ = ZOrder(objDrg)
    BeginAtomicOperation(objDrg.Count + 1)
    AddToAtomicOperation(objDrg)
    DestroyObject(objDrg, False)
    For Each objDrOld In objDrg.Objects
      ' An XML round trip produces a new instance, independent of the object held inside the
      ' destroyed group.
      objDr = AGEDrawable.LoadFromXmlString(objDrOld.SaveToXmlString)
      AddNewDuringAtomicOperation(objDr, intZ)
      intZ += 1
    Next
    CloseAtomicOperation() : Invalidate() : Return True
  End Function
#End Region

#Region "Load/Save"

  Public Function SaveToXmlString() As String
    Dim objS As New TorviTixSerializer(Me)
    Return objS.SaveToXmlString
  End Function

  ''' <summary>
  ''' Wires and saves every loaded object. Group references are resolved by the host through
  ''' GroupReferenceResolve. When references are refused, the first one returns False at once, and
  ''' later objects stay unwired.
  ''' </summary>
  Public Function SetupAfterDeserialization(ByVal blnAcceptReferences As Boolean) As Boolean
    Dim objR As AGEDrawableGroupReference
    SetupAfterDeserialization = True
    For Each objDr As AGEDrawable In AllObjects
      If TypeOf objDr Is AGEDrawableGroupReference Then
        If Not blnAcceptReferences Then Return False
        objR = CType(objDr, AGEDrawableGroupReference)
        RaiseEvent GroupReferenceResolve(objR)
      End If
      ManageObject(objDr)
      objDr.Save()
    Next
  End Function
  ''' <summary>
  ''' Clears the existing content and history before the serializer runs, so the old drawing is gone
  ''' even if reading fails.
  ''' </summary>
  Public Function LoadFromXmlString(ByVal strXml As String, ByVal blnAcceptReferences As Boolean) As Boolean
    Clear()
    Dim objS As New TorviTixSerializer(Me)
    LoadFromXmlString = objS.LoadFromXmlString(strXml)
    If LoadFromXmlString Then LoadFromXmlString = SetupAfterDeserialization(blnAcceptReferences)
  End Function

#End Region

#Region "States and events"

  ''' <summary>
  ''' The pending object starts with zero size; AddNewStart clears the selection, and the next left
  ''' press anchors it.
  ''' </summary>
  Public Sub StartNewObject(ByVal objDr As AGEDrawable)
    If objDr Is Nothing Then Return
    mvar_objToBeAdded = objDr
    mvar_objToBeAdded.Size = New Size(0, 0)
    Me.InteractState = InteractStates.AddNewStart
  End Sub

  ''' <summary>
  ''' The start keeps the raw point while the current point is snapped. For example, grid 39.37 and
  ''' start 100 give round(2.54) = 3, so 118.11.
  ''' </summary>
  Private Sub InitResize(ByRef sngStartX As Single, ByRef sngStartY As Single)
    mvar_sngStartX = sngStartX : mvar_sngStartY = sngStartY
    If SnapToGrid Then
      sngStartX = System.Math.Round(sngStartX / mvar_sngHIGridStepX) * mvar_sngHIGridStepX
      sngStartY = System.Math.Round(sngStartY / mvar_sngHIGridStepY) * mvar_sngHIGridStepY
    End If
    mvar_sngActualX = sngStartX : mvar_sngActualY = sngStartY
  End Sub

  Private Sub AddResizeStart(ByVal sngStartX As Single, ByVal sngStartY As Single)
    InitResize(sngStartX, sngStartY)
    mvar_objToBeAdded.Location = New PointF(sngStartX, sngStartY)
    mvar_enuActiveGrab = GrabHandle.SE
    Me.InteractState = InteractStates.AddNewResize
  End Sub

  ''' <summary>
  ''' No snapping here: moves snap their final offset instead.
  ''' </summary>
  Private Sub MoveStart(ByVal sngStartX As Single, ByVal sngStartY As Single)
    mvar_sngStartX = sngStartX : mvar_sngStartY = sngStartY
    mvar_sngActualX = sngStartX : mvar_sngActualY = sngStartY
    Me.InteractState = InteractStates.Moving
  End Sub

  Private Sub ResizeStart(ByVal sngStartX As Single, ByVal sngStartY As Single)
    InitResize(sngStartX, sngStartY)
    Me.InteractState = InteractStates.Resizing
  End Sub

  ''' <summary>
  ''' Outside text editing this returns to Selecting and clears the selection. In text editing the
  ''' ghost mark is removed and the selection is kept.
  ''' </summary>
  Public Sub Escape()
    Dim objTxtDr As AGEDrawableText
    Select Case Me.InteractState
      Case InteractStates.Selecting
        mvar_sngStartX = mvar_sngActualX : mvar_sngStartY = mvar_sngActualY
      Case InteractStates.TextEditing
        objTxtDr = CType(SelectedObjects(0), AGEDrawableText)
        objTxtDr.IsGhost = False
        ' Passing through DummyState means the setter does not see TextEditing as the old state,
        ' so the text in the editor is dropped instead of committed.
        mvar_enuInteractState = InteractStates.DummyState
        Me.InteractState = InteractStates.Selecting
        Return
    End Select
    Me.InteractState = InteractStates.Selecting
    UnselectAllObjects(True)
  End Sub

  ''' <summary>
  ''' DummyState only appears briefly inside Escape.
  ''' </summary>
  Public Enum InteractStates
    [Selecting] = 0
    [Moving]
    [Resizing]
    [TextEditing]
    [AddNewStart]
    [AddNewResize]
    [DummyState]
  End Enum

  Dim mvar_enuInteractState As InteractStates = InteractStates.Selecting

  ''' <summary>
  ''' Leaving a state finishes it, by discarding a pending addition or committing an edited text.
  ''' The new state then sets the grab, the editor's visibility, focus and cursor. Every state
  ''' except DummyState reads the borrowed controls, so an attached control is needed.
  ''' </summary>
  Public Property InteractState() As InteractStates
    Get
      Return mvar_enuInteractState
    End Get
    Set(ByVal Value As InteractStates)
      Dim enuActiveGrab As GrabHandle, objTxtDr As AGEDrawableText

      If mvar_enuInteractState = Value Then Return
      Select Case mvar_enuInteractState
        ' Moving between the two adding states keeps the pending object; any other target abandons
        ' it and raises ObjectNotAdded.
        Case InteractStates.AddNewStart, InteractStates.AddNewResize
          If Value <> InteractStates.AddNewResize And Value <> InteractStates.AddNewStart Then
            RaiseEvent ObjectNotAdded(mvar_objToBeAdded)
            mvar_objToBeAdded = Nothing
          End If
        ' Text is written back, and an undo step made, only when the RTF differs from the object's
        ' RTF.
        Case InteractStates.TextEditing
          objTxtDr = CType(SelectedObjects(0), AGEDrawableText)
          objTxtDr.IsGhost = False
          If objTxtDr.RtfText <> TextEditBox.Rtf Then
            objTxtDr.RtfText = TextEditBox.Rtf
            objTxtDr.UpdateImage()
            ObjectModified(objTxtDr, -1)
          End If
      End Select

      mvar_enuInteractState = Value
      Select Case mvar_enuInteractState
        Case InteractStates.Selecting
          enuActiveGrab = GrabHandle.NotPicked
          mvar_enuActiveGrab = enuActiveGrab
          TextEditBox.Visible = False : TheControl.Focus()
        Case InteractStates.AddNewStart
          UnselectAllObjects(True)
          enuActiveGrab = GrabHandle.Adding
          TextEditBox.Visible = False : TheControl.Focus()
        Case InteractStates.AddNewResize
          enuActiveGrab = GrabHandle.Adding
          TextEditBox.Visible = False : TheControl.Focus()
        Case InteractStates.TextEditing
          enuActiveGrab = GrabHandle.Text
          TextEditBox.Visible = True : TextEditBox.Focus()
        ' Moving, Resizing and DummyState keep the cursor chosen at the mouse press and do not
        ' repaint here.
        Case Else
          TextEditBox.Visible = False : TheControl.Focus()
          RaiseEvent InteractStateChanged() : Return
      End Select
      PicCanvas.Cursor = svar_arrCursors(enuActiveGrab)
      RaiseEvent InteractStateChanged()
      ' Selecting and TextEditing collapse the rubber band and repaint at once.
      Select Case mvar_enuInteractState
        Case InteractStates.Moving, InteractStates.Resizing, InteractStates.AddNewStart, _
          InteractStates.AddNewResize
        Case Else
          mvar_sngStartX = mvar_sngActualX : mvar_sngStartY = mvar_sngActualY
          Invalidate() : Update()
      End Select
    End Set
  End Property


  ''' <summary>
  ''' The +0.5 uses the pixel's center. For example, x = 99 at zoom 1 and 100 DPI gives 99.5
  ''' hundredths, and 49.75 at zoom 2.
  ''' </summary>
  Private Function MouseXToHI(ByVal intX As Integer) As Single
    Return (intX + 0.5) * 100.0# / mvar_dblZoomFactor / mvar_sngDpiX
  End Function

  Private Function MouseYToHI(ByVal intY As Integer) As Single
    Return (intY + 0.5) * 100.0# / mvar_dblZoomFactor / mvar_sngDpiY
  End Function

  Private Sub PicCanvas_BoundsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicCanvas.LocationChanged, PicCanvas.SizeChanged
    RaiseEvent WorkAreaBoundsChanged()
  End Sub

#End Region

#Region "Mouse"

  ''' <summary>
  ''' Handle rectangles in canvas pixels, rebuilt on each paint and hit-tested on mouse move.
  ''' </summary>
  Dim mvar_objGrabHandle(7) As Rectangle
  Dim mvar_sngStartX, mvar_sngStartY, mvar_sngActualX, mvar_sngActualY As Single
  Dim mvar_objToBeAdded As AGEDrawable
  ''' <summary>
  ''' A release acts on the selection only when it matches the button pressed.
  ''' </summary>
  Private mvar_lastMouseDownButton As MouseButtons = MouseButtons.None

  ''' <summary>
  ''' Acts on the hover result that OnMouseMove left in the grab and the object under the cursor.
  ''' </summary>
  Protected Overridable Sub OnMouseDown(ByVal e As MouseEventArgs, ByVal sngHI_X As Single, ByVal sngHI_Y As Single)
    Dim blnToggleSelect As Boolean, objCoord As Point
    Select Case mvar_enuInteractState
      Case InteractStates.Selecting
case_Selecting:
        ' True when Ctrl is up; it is passed as the new-selection flag, so a Ctrl-click toggles an
        ' object instead of replacing the selection.
        blnToggleSelect = (Control.ModifierKeys And Keys.Control) = 0
        Select Case mvar_enuActiveGrab
          Case GrabHandle.NotPicked
            mvar_sngStartX = sngHI_X : mvar_sngStartY = sngHI_Y
            mvar_sngActualX = sngHI_X : mvar_sngActualY = sngHI_Y
          Case GrabHandle.Body, GrabHandle.Text
            If mvar_objUnderCursor IsNot Nothing Then
              ' Without Ctrl, a click on an object already selected keeps the whole selection, so
              ' it can be dragged together.
              If Not (blnToggleSelect AndAlso SelectedObjects.Contains(mvar_objUnderCursor)) Then
                SelectObject(mvar_objUnderCursor, blnToggleSelect)
              End If
            End If
            If SelectedObjects.Count <= 0 Then Exit Sub
            Select Case e.Button
              Case MouseButtons.Left
                If mvar_enuActiveGrab = GrabHandle.Body Then
                  MoveStart(sngHI_X, sngHI_Y)
                ElseIf blnToggleSelect Then
                  TryInternalStructureSelection(e.Location, True)
                End If
              Case MouseButtons.Right
            End Select
          Case Else
            If SelectedObjects.Count <= 0 Then Exit Sub
            ' Rotated selections cannot be resized from handles.
            If SelectedObjects.HasRotations Then Return
            Select Case e.Button
              Case MouseButtons.Left
                ResizeStart(sngHI_X, sngHI_Y)
              Case MouseButtons.Right
            End Select
        End Select
        PicCanvas.Cursor = svar_arrCursors(mvar_enuActiveGrabDisplay)
      Case InteractStates.AddNewStart
        ' The press position becomes the anchor, and the drag then resizes from the SE handle.
        If e.Button = MouseButtons.Left Then AddResizeStart(sngHI_X, sngHI_Y)
      Case InteractStates.AddNewResize
        ' Polylines gather points: a left press adds the current, possibly snapped, point. A right
        ' press adds the line if it is complete and abandons it otherwise.
        If TypeOf mvar_objToBeAdded Is AGEDrawablePolyline Then
          With CType(mvar_objToBeAdded, AGEDrawablePolyline)
            Select Case e.Button
              Case MouseButtons.Left
                .Add(New PointF(mvar_sngActualX, mvar_sngActualY))
                Invalidate()
              Case MouseButtons.Right
                If Not .Complete Then InteractState = InteractStates.Selecting : Return
                AddNew(mvar_objToBeAdded, True)
                mvar_objToBeAdded = Nothing
                Invalidate()
            End Select
          End With
        End If
      ' A click outside the text leaves editing, which commits the edit and resets the grab. The
      ' saved hover values are put back so the jump handles this same click as a selecting click.
      Case InteractStates.TextEditing
        If Not SelectedObjects(0).PickInternalStructure(sngHI_X, sngHI_Y) Then
          Dim enuActiveGrab As GrabHandle = mvar_enuActiveGrab
          Dim enuActiveGrabDisplay As GrabHandle = mvar_enuActiveGrabDisplay
          Dim objUnderCursor As AGEDrawable = mvar_objUnderCursor
          InteractState = InteractStates.Selecting
          mvar_enuActiveGrab = enuActiveGrab
          mvar_enuActiveGrabDisplay = enuActiveGrabDisplay
          mvar_objUnderCursor = objUnderCursor
          GoTo case_Selecting
        End If
    End Select
  End Sub

  ''' <summary>
  ''' Focus moves to the control before the unit check, so key shortcuts work even before setup.
  ''' </summary>
  Private Sub PicCanvas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicCanvas.MouseDown
    Dim sngHI_X, sngHI_Y As Single
    TheControl.Focus()
    If mvar_enuMeasurementUnit = MeasurementUnits.Undefined Then Return
    sngHI_X = MouseXToHI(e.X)
    sngHI_Y = MouseYToHI(e.Y)
    mvar_lastMouseDownButton = e.Button
    OnMouseDown(e, sngHI_X, sngHI_Y)
  End Sub

  ''' <summary>
  ''' With the left button down in Selecting or TextEditing, the rubber band follows the mouse.
  ''' Otherwise the code hit-tests for the hover cursor: first the handles, then the objects from
  ''' the top down.
  ''' </summary>
  Protected Overridable Sub OnMouseMove(ByVal e As MouseEventArgs, ByVal sngHI_X As Single, ByVal sngHI_Y As Single)
    Dim intIndex As Integer, blnAltDown As Boolean
    Dim enuActiveGrab As GrabHandle, objUnderCursor As AGEDrawable

    Select Case mvar_enuInteractState
      Case InteractStates.Selecting, InteractStates.TextEditing
        If e.Button = MouseButtons.Left Then
          mvar_sngActualX = sngHI_X : mvar_sngActualY = sngHI_Y
          Invalidate()
        Else
          enuActiveGrab = GrabHandle.NotPicked
          mvar_enuActiveGrab = enuActiveGrab : mvar_objUnderCursor = Nothing
          ' Handles are only active for an unrotated selection.
          If SelectedObjects.Count > 0 AndAlso Not SelectedObjects.HasRotations Then
            For intIndex = 0 To 7
              If mvar_objGrabHandle(intIndex).Contains(e.X, e.Y) Then
                ' The grab keeps the raw handle index, while the cursor index is turned by the
                ' rotation in 45-degree steps, the +22 rounding to the nearest step. At angle 0,
                ' (360 + 22) \ 45 = 8, so the handle keeps its own cursor; at 90, 292 \ 45 = 6, so
                ' NW (0) shows cursor 6.
                mvar_enuActiveGrab = intIndex
                'Part of the cursor initialization
                enuActiveGrab = (intIndex + CLng(360 - SelectedObjects.RotationAngle + 22) \ 45) Mod 8
                GoTo BreakLabel
              End If
            Next
          End If
          ' Holding Alt skips selected objects, so an object hidden beneath them can be picked.
          blnAltDown = (Control.ModifierKeys And Keys.Alt) <> 0
          For intIndex = AllObjects.Count - 1 To 0 Step -1
            objUnderCursor = AllObjects(intIndex)
            If blnAltDown AndAlso SelectedObjects.Contains(objUnderCursor) Then Continue For
            If objUnderCursor.Pick(sngHI_X, sngHI_Y) Then
              If objUnderCursor.NeedTextEdit AndAlso objUnderCursor.PickInternalStructure(sngHI_X, sngHI_Y) Then
                enuActiveGrab = GrabHandle.Text
              Else
                enuActiveGrab = GrabHandle.Body
              End If
              mvar_enuActiveGrab = enuActiveGrab
              mvar_objUnderCursor = objUnderCursor
              RaiseEvent ObjectUnderCursor(objUnderCursor)
              Exit For
            End If
          Next
BreakLabel:
          mvar_enuActiveGrabDisplay = enuActiveGrab
          PicCanvas.Cursor = svar_arrCursors(mvar_enuActiveGrabDisplay)
        End If
      Case InteractStates.Moving, InteractStates.Resizing, InteractStates.AddNewResize
        If mvar_enuActiveGrab = GrabHandle.Text OrElse _
        mvar_enuActiveGrab = GrabHandle.NotPicked Then Exit Sub
        ' Resizing and adding follow snapped points; moving keeps raw points and snaps only its
        ' offset.
        If SnapToGrid AndAlso Not mvar_enuInteractState = InteractStates.Moving Then
          mvar_sngActualX = System.Math.Round(sngHI_X / mvar_sngHIGridStepX) * mvar_sngHIGridStepX
          mvar_sngActualY = System.Math.Round(sngHI_Y / mvar_sngHIGridStepY) * mvar_sngHIGridStepY
        Else
          mvar_sngActualX = sngHI_X : mvar_sngActualY = sngHI_Y
        End If
        ' Dragging with Ctrl while adding a polyline adds a point on every move.
        If e.Button = MouseButtons.Left AndAlso (Control.ModifierKeys And Keys.Control) = Keys.Control AndAlso _
        mvar_enuInteractState = InteractStates.AddNewResize AndAlso TypeOf mvar_objToBeAdded Is AGEDrawablePolyline Then
          CType(mvar_objToBeAdded, AGEDrawablePolyline).Add(New PointF(mvar_sngActualX, mvar_sngActualY))
        End If
        Invalidate()
    End Select
  End Sub

  ''' <summary>
  ''' The cursor position is reported in world units.
  ''' </summary>
  Private Sub PicCanvas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicCanvas.MouseMove
    Dim sngHI_X, sngHI_Y As Single
    If mvar_enuMeasurementUnit = MeasurementUnits.Undefined Then Return
    sngHI_X = MouseXToHI(e.X)
    sngHI_Y = MouseYToHI(e.Y)
    RaiseEvent CursorPositionChanged(sngHI_X / mvar_dblWorldToHundredthInch, sngHI_Y / mvar_dblWorldToHundredthInch)
    OnMouseMove(e, sngHI_X, sngHI_Y)
  End Sub

  ''' <summary>
  ''' Left releases finish the current gesture. Right releases clear the selection on empty space,
  ''' or open an object's context event. Afterwards the state returns to Selecting unless more input
  ''' is expected, so a right release in the middle of a move or resize drops it.
  ''' </summary>
  Protected Overridable Sub OnMouseUp(ByVal e As MouseEventArgs, ByVal sngHI_X As Single, ByVal sngHI_Y As Single)
    Dim blnToggleSelect As Boolean, objRect As RectangleF
    Dim blnRemoveCaptionsFromSelection As Boolean
    Dim objG As Graphics, blnAltDown As Boolean, intIndex As Integer, objDrOnRect As AGEDrawable
    Dim blnKeepState As Boolean = False

    Select Case e.Button
      Case MouseButtons.Left
        Select Case mvar_enuInteractState
          Case InteractStates.Selecting
            If e.Button = mvar_lastMouseDownButton Then
              blnToggleSelect = (Control.ModifierKeys And Keys.Control) = 0
              ' A release on empty space selects what the rubber band touches; a plain click makes
              ' an empty band and just clears the selection unless Ctrl is held.
              If mvar_enuActiveGrab = GrabHandle.NotPicked Then
                If blnToggleSelect Then SelectedObjects.Clear()
                objRect = New RectangleF(System.Math.Min(mvar_sngStartX, mvar_sngActualX), _
                System.Math.Min(mvar_sngStartY, mvar_sngActualY), _
                System.Math.Abs(mvar_sngStartX - mvar_sngActualX), System.Math.Abs(mvar_sngStartY - mvar_sngActualY))
                If Not objRect.IsEmpty Then
                  objG = PicCanvas.CreateGraphics()
                  blnAltDown = (Control.ModifierKeys And Keys.Alt) <> 0
                  For intIndex = AllObjects.Count - 1 To 0 Step -1
                    objDrOnRect = CType(AllObjects(intIndex), AGEDrawable)
                    ' Selecting in toggle mode would deselect already selected objects, so with
                    ' Alt held they are skipped and stay selected.
                    If blnAltDown AndAlso SelectedObjects.Contains(objDrOnRect) Then Continue For
                    If objDrOnRect.Intersects(objRect, objG) Then
                      SelectObject(objDrOnRect, False)
                    End If
                  Next
                  objG.Dispose()
                End If
                RaiseEvent SelectionChanged()
              End If
            End If
            mvar_sngStartX = mvar_sngActualX : mvar_sngStartY = mvar_sngActualY
            mvar_enuActiveGrab = GrabHandle.NotPicked
            Invalidate()
          Case InteractStates.Moving
            EndMove()
          Case InteractStates.Resizing
            EndResize()
          Case InteractStates.AddNewResize
            ' Polylines stay in AddNewResize so they can take further points.
            If Not TypeOf mvar_objToBeAdded Is AGEDrawablePolyline Then
              EndNewObject(True)
            End If
            blnKeepState = True
          Case Else
            blnKeepState = True
        End Select
      Case MouseButtons.Right
        Select Case mvar_enuInteractState
          Case InteractStates.Selecting
            If e.Button = mvar_lastMouseDownButton Then
              blnToggleSelect = (Control.ModifierKeys And Keys.Control) = 0
              If mvar_enuActiveGrab = GrabHandle.NotPicked Then
                If blnToggleSelect Then UnselectAllObjects(True)
              Else
                If blnToggleSelect AndAlso SelectedObjects.Count = 1 Then _
                 RaiseEvent ObjectRightClicked(SelectedObjects(0), PicCanvas.PointToScreen(e.Location))
              End If
            End If
            mvar_sngStartX = mvar_sngActualX : mvar_sngStartY = mvar_sngActualY
            mvar_enuActiveGrab = GrabHandle.NotPicked
            Invalidate()
        End Select
    End Select
    ' For Moving, Resizing and Selecting, returning to Selecting also commits nothing pending and
    ' repaints.
    If Not blnKeepState Then InteractState = InteractStates.Selecting
    mvar_lastMouseDownButton = MouseButtons.None
  End Sub

  Private Sub PicCanvas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicCanvas.MouseUp
    Dim sngHI_X, sngHI_Y As Single
    If mvar_enuMeasurementUnit = MeasurementUnits.Undefined Then Return
    sngHI_X = MouseXToHI(e.X)
    sngHI_Y = MouseYToHI(e.Y)
    OnMouseUp(e, sngHI_X, sngHI_Y)
    ' A button-less move right after release re-runs the hover hit test, so the cursor fits the
    ' new state.
    OnMouseMove(New MouseEventArgs(MouseButtons.None, e.Clicks, e.X, e.Y, e.Delta), sngHI_X, sngHI_Y)
  End Sub

  Protected Overridable Sub OnMouseDoubleClick(ByVal e As MouseEventArgs, ByVal sngHI_X As Single, ByVal sngHI_Y As Single)
    If e.Button = MouseButtons.Left Then
      If SelectedObjects.Count = 1 Then _
       RaiseEvent ObjectDoubleClicked(SelectedObjects(0), PicCanvas.PointToScreen(e.Location))
    End If
  End Sub

  Private Sub PicCanvas_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicCanvas.MouseDoubleClick
    Dim sngHI_X, sngHI_Y As Single

    If mvar_enuMeasurementUnit = MeasurementUnits.Undefined Then Return
    sngHI_X = MouseXToHI(e.X)
    sngHI_Y = MouseYToHI(e.Y)
    OnMouseDoubleClick(e, sngHI_X, sngHI_Y)
  End Sub

#End Region

#Region "Keyboard"

  ''' <summary>
  ''' Modifiers must be exactly Ctrl, so for example Ctrl+Shift+Z does nothing; Escape and Delete
  ''' ignore modifiers.
  ''' </summary>
  Protected Overridable Sub OnKeyDown(ByVal e As KeyEventArgs)
    Select Case e.KeyCode
      Case Keys.Escape : Escape()
      Case Keys.Delete : Delete()
      Case Keys.A : If e.Modifiers = Keys.Control Then SelectAll()
      Case Keys.C : If e.Modifiers = Keys.Control Then Copy()
      Case Keys.V : If e.Modifiers = Keys.Control Then Paste()
      Case Keys.X : If e.Modifiers = Keys.Control Then Cut()
      Case Keys.Y : If e.Modifiers = Keys.Control Then Redo()
      Case Keys.Z : If e.Modifiers = Keys.Control Then Undo()
    End Select
  End Sub

  Private Sub TorviTix_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TheControl.KeyDown
    OnKeyDown(e)
  End Sub

  ''' <summary>
  ''' Only Escape is handled here; other keys stay with the rich text box.
  ''' </summary>
  Private Sub TextEditBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextEditBox.KeyDown
    Select Case e.KeyCode
      Case Keys.Escape
        Escape()
    End Select
  End Sub
  Private Sub TextEditBox_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextEditBox.MouseDoubleClick
    If e.Button = MouseButtons.Left Then
      If SelectedObjects.Count = 1 Then _
       RaiseEvent ObjectDoubleClicked(SelectedObjects(0), TextEditBox.PointToScreen(e.Location))
    End If
  End Sub

  Private Sub TextEditBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextEditBox.MouseUp
    If e.Button = MouseButtons.Right Then
      If SelectedObjects.Count = 1 Then _
       RaiseEvent ObjectRightClicked(SelectedObjects(0), TextEditBox.PointToScreen(e.Location))
    End If
  End Sub
#End Region

#Region "Colors and appareance"

  ''' <summary>
  ''' The half width comes from the property getter, which reads the width field initialized earlier
  ''' in this statement, so the handles start at 7 px with a half width of 3.
  ''' </summary>
  Dim mvar_intGrabHandleWidth As Integer = 7, mvar_intGrabHandleHalfWidth As Integer = GrabHandleWidth \ 2
  Dim mvar_clrBackColor As Color = Color.White, mvar_clrMaskObjectsColor As Color = Color.DarkGray
  Dim mvar_blnUseMask As Boolean = True

  ''' <summary>
  ''' The width is always odd, so a handle centers on its point. For example, 8 gives half width 4
  ''' and width 9, and 1 gives half width 1 and width 3.
  ''' </summary>
  Public Property GrabHandleWidth() As Integer
    Get
      Return mvar_intGrabHandleWidth
    End Get
    Set(ByVal Value As Integer)
      mvar_intGrabHandleHalfWidth = Value \ 2
      If mvar_intGrabHandleHalfWidth <= 0 Then mvar_intGrabHandleHalfWidth = 1
      mvar_intGrabHandleWidth = 2 * mvar_intGrabHandleHalfWidth + 1
    End Set
  End Property

  ''' <summary>
  ''' Failures are swallowed while no canvas is attached, so model operations can repaint while
  ''' detached.
  ''' </summary>
  Public Shadows Sub Invalidate()
    Try
      PicCanvas.Invalidate()
    Catch ex As Exception
    End Try
  End Sub

  Public Shadows Sub Update()
    Try
      PicCanvas.Update()
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Takes effect on the next paint; nothing is invalidated here.
  ''' </summary>
  Public Property BackgroundColor() As Color
    Get
      Return mvar_clrBackColor
    End Get
    Set(ByVal Value As Color)
      mvar_clrBackColor = Value
    End Set
  End Property

  ''' <summary>
  ''' Falls back to white while no panel is attached.
  ''' </summary>
  Friend ReadOnly Property PanelBackgroundColor() As Color
    Get
      Try
        Return ThePanel.BackColor
      Catch ex As Exception
        Return Color.White
      End Try
    End Get
  End Property

  Public Property MaskObjectsColor() As Color
    Get
      Return mvar_clrMaskObjectsColor
    End Get
    Set(ByVal Value As Color)
      mvar_clrMaskObjectsColor = Value
    End Set
  End Property

  ''' <summary>
  ''' When off, GetMaskPath returns Nothing, so neither painting nor Draw clips to the masks.
  ''' </summary>
  Public Property UseMask() As Boolean
    Get
      Return mvar_blnUseMask
    End Get
    Set(ByVal Value As Boolean)
      mvar_blnUseMask = Value
    End Set
  End Property

#End Region

#Region "Drawing"

  ''' <summary>
  ''' A square of the handle width centered on the point. For example, width 7 at (100, 50) gives
  ''' (97, 47, 7, 7).
  ''' </summary>
  Private Function CreateGrabHandle(ByVal intX As Integer, ByVal intY As Integer) As Rectangle
    CreateGrabHandle.X = intX - mvar_intGrabHandleHalfWidth
    CreateGrabHandle.Y = intY - mvar_intGrabHandleHalfWidth
    CreateGrabHandle.Width = mvar_intGrabHandleWidth
    CreateGrabHandle.Height = mvar_intGrabHandleWidth
  End Function

  ''' <summary>
  ''' Mask objects and every group reference contribute their mask path. The first path found
  ''' becomes the result, and later ones are appended unconnected. Nothing is returned when none
  ''' contributes.
  ''' </summary>
  Friend Shared Function GetMaskPath( _
  ByVal arrObjects As ArrayList _
  ) As System.Drawing.Drawing2D.GraphicsPath
    Dim objDr As AGEDrawable, objPath As System.Drawing.Drawing2D.GraphicsPath
    GetMaskPath = Nothing
    If arrObjects.Count > 0 Then
      For Each objDr In arrObjects
        If objDr.IsMask Or TypeOf objDr Is AGEDrawableGroupReference Then
          objPath = objDr.GetMaskPath()
          If objPath IsNot Nothing Then
            If GetMaskPath Is Nothing Then
              GetMaskPath = objPath
            Else
              GetMaskPath.AddPath(objPath, False)
            End If
          End If
        End If
      Next
    End If
  End Function

  Friend Function GetMaskPath() As System.Drawing.Drawing2D.GraphicsPath
    If Not mvar_blnUseMask Then Return Nothing
    Return GetMaskPath(AllObjects)
  End Function

  ''' <summary>
  ''' The mask path as a clip region, each figure XORed in: the path's alternate fill, so a mask
  ''' inside the border cuts a hole. Mono's New Region(GraphicsPath) fills every figure.
  ''' </summary>
  Friend Shared Function GetMaskRegion(ByVal objPath As System.Drawing.Drawing2D.GraphicsPath) As Region
    ' A single figure needs no combining and becomes the region directly.
    Dim objIt As New System.Drawing.Drawing2D.GraphicsPathIterator(objPath)
    Dim objFigure As New System.Drawing.Drawing2D.GraphicsPath, blnClosed As Boolean
    If objIt.SubpathCount <= 1 Then Return New Region(objPath)
    GetMaskRegion = New Region
    GetMaskRegion.MakeEmpty()
    Do While objIt.NextSubpath(objFigure, blnClosed) > 0
      GetMaskRegion.Xor(objFigure)
    Loop
  End Function

  ''' <summary>
  ''' Only Selecting passes invalidations on, so hosts are not told on every repaint during drags
  ''' and edits.
  ''' </summary>
  Private Sub PicCanvas_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles PicCanvas.Invalidated
    Select Case InteractState
      Case InteractStates.Selecting
        RaiseEvent CanvasInvalidated(Me)
    End Select
  End Sub

  ''' <summary>
  ''' Draws in hundredths of an inch under a zoom scale transform, then resets to pixels for handles
  ''' and grid marks. Any exception ends the paint silently.
  ''' </summary>
  Private Sub PicCanvas_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicCanvas.Paint
    Dim objDr As AGEDrawable, objRect As RectangleF, intCount As Integer, objChipSize As Point
    Dim sngHundredthInchToPixelX, sngHundredthInchToPixelY As Single, sngX As Single, sngY As Single
    Dim sngDeltaX, sngDeltaY As Single, sngBaselineX As Single, sngBaselineY As Single, objCenter As PointF
    Dim objP() As PointF, objSegmentDr As AGEDrawableSegment, sngFlipped(1) As Object
    Dim intCount1 As Integer, objGr As AGEDrawableGroupReference
    Dim blnResizable(1) As Boolean, objRect1 As New Rectangle, objPen As System.Drawing.Pen, intIndex As Integer
    Dim enuActiveGrab As GrabHandle, sngX1, sngY1, sngX2, sngY2 As Single
    Dim objPath As System.Drawing.Drawing2D.GraphicsPath, objRgn As Region, objObjectUnderCursor As AGEDrawable

    Try
      If mvar_enuMeasurementUnit = MeasurementUnits.Undefined Then Exit Sub
      e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
      sngHundredthInchToPixelX = mvar_dblZoomFactor * mvar_sngDpiX / 100.0#
      sngHundredthInchToPixelY = mvar_dblZoomFactor * mvar_sngDpiY / 100.0#
      e.Graphics.ScaleTransform(sngHundredthInchToPixelX, sngHundredthInchToPixelY)
      objPath = Me.GetMaskPath()
      objRgn = Nothing
      ' The canvas is cleared to MaskObjectsColor, then clipped to the mask region before being
      ' cleared to the background color and drawn, so the mask color remains outside that region.
      If Not objPath Is Nothing Then
        objRgn = e.Graphics.Clip
        e.Graphics.Clear(Me.MaskObjectsColor)
        e.Graphics.Clip = GetMaskRegion(objPath)
      End If
      e.Graphics.Clear(mvar_clrBackColor)
      ' The text being edited is drawn last, on top of everything, whatever its index.
      If mvar_enuInteractState = InteractStates.TextEditing Then
        objObjectUnderCursor = SelectedObjects(0)
        For Each objDr1 As AGEDrawable In AllObjects
          If objDr1 Is objObjectUnderCursor OrElse Not objDr1.Visible Then Continue For
          objDr1.Draw(e.Graphics, False, mvar_blnUseMask)
        Next

        objObjectUnderCursor.Draw(e.Graphics, False, mvar_blnUseMask)

      Else
        For Each objDr1 As AGEDrawable In AllObjects
          If objDr1.Visible Then objDr1.Draw(e.Graphics, False, mvar_blnUseMask)
        Next
      End If
      ' The old clip comes back before the overlays, so outlines and handles show over masked
      ' areas.
      If objPath IsNot Nothing Then e.Graphics.Clip = objRgn
      Select Case mvar_enuInteractState
        Case InteractStates.Selecting
          objRect = New RectangleF( _
           System.Math.Min(mvar_sngStartX, mvar_sngActualX), System.Math.Min(mvar_sngStartY, mvar_sngActualY), _
           System.Math.Abs(mvar_sngStartX - mvar_sngActualX), System.Math.Abs(mvar_sngStartY - mvar_sngActualY))
          If Not objRect.IsEmpty Then
            e.Graphics.DrawRectangle(svar_objOutlinePen, objRect.Left, objRect.Top, objRect.Width, objRect.Height)
          End If
        Case InteractStates.Moving
          sngDeltaX = mvar_sngActualX - mvar_sngStartX : sngDeltaY = mvar_sngActualY - mvar_sngStartY
          ' Uses the same snapped offsets as EndMove, so the preview matches the result.
          If SnapToGrid Then AdjustMoveOffsets(sngDeltaX, sngDeltaY)
          SelectedObjects.DrawMovedOutline(e.Graphics, sngDeltaX, sngDeltaY)
          Dim newLocation As New PointF(SelectedObjects.Left + sngDeltaX, SelectedObjects.Top + sngDeltaY)
          Dim newBounds As New RectangleF(newLocation, SelectedObjects.Size)
          RaiseEvent ObjectResizing(newBounds)
        Case InteractStates.Resizing
          objRect = SelectedObjects.DrawResizedOutline(e.Graphics, mvar_enuActiveGrab, _
           mvar_sngActualX, mvar_sngActualY)
          RaiseEvent ObjectResizing(objRect)
        Case InteractStates.AddNewResize
          objRect = mvar_objToBeAdded.DrawConstructingOutline(e.Graphics, GrabHandle.SE, mvar_sngActualX, mvar_sngActualY)
          RaiseEvent ObjectResizing(objRect)
      End Select
      ' From here on coordinates are canvas pixels, matching the mouse hit tests on the handles.
      e.Graphics.ResetTransform()
      intCount = SelectedObjects.Count
      If intCount > 0 Then
        blnResizable(0) = Not SelectedObjects.HasRotations
        ' Several objects, or one that is not a segment, get eight handles at the corners and edge
        ' midpoints of the bounding polygon.
        If intCount > 1 OrElse Not TypeOf SelectedObjects(0) Is AGEDrawableSegment Then
          ' group of dr: we paint a frame
          objP = SelectedObjects.BoundingPolygon
          mvar_objGrabHandle(0) = CreateGrabHandle(sngHundredthInchToPixelX * objP(0).X, sngHundredthInchToPixelY * objP(0).Y)
          mvar_objGrabHandle(1) = CreateGrabHandle(sngHundredthInchToPixelX * (objP(0).X + objP(1).X) / 2, sngHundredthInchToPixelY * (objP(0).Y + objP(1).Y) / 2)
          mvar_objGrabHandle(2) = CreateGrabHandle(sngHundredthInchToPixelX * objP(1).X, sngHundredthInchToPixelY * objP(1).Y)
          mvar_objGrabHandle(3) = CreateGrabHandle(sngHundredthInchToPixelX * (objP(1).X + objP(2).X) / 2, sngHundredthInchToPixelY * (objP(1).Y + objP(2).Y) / 2)
          mvar_objGrabHandle(4) = CreateGrabHandle(sngHundredthInchToPixelX * objP(2).X, sngHundredthInchToPixelY * objP(2).Y)
          mvar_objGrabHandle(5) = CreateGrabHandle(sngHundredthInchToPixelX * (objP(2).X + objP(3).X) / 2, sngHundredthInchToPixelY * (objP(2).Y + objP(3).Y) / 2)
          mvar_objGrabHandle(6) = CreateGrabHandle(sngHundredthInchToPixelX * objP(3).X, sngHundredthInchToPixelY * objP(3).Y)
          mvar_objGrabHandle(7) = CreateGrabHandle(sngHundredthInchToPixelX * (objP(3).X + objP(0).X) / 2, sngHundredthInchToPixelY * (objP(3).Y + objP(0).Y) / 2)
        ElseIf intCount = 1 Then
          ' A single segment shows only its two end handles; the other six rectangles are emptied
          ' so hit tests miss them.
          objSegmentDr = CType(SelectedObjects(0), AGEDrawableSegment)
          For intIndex = 0 To 7
            mvar_objGrabHandle(intIndex) = Rectangle.Empty
          Next
          ' The flips decide which handle indexes the ends take, so dragging an end resizes in the
          ' matching direction. Unflipped, point 1 is NW (0) and point 2 is SE (4).
          If objSegmentDr.FlipHorizontal Then
            If objSegmentDr.FlipVertical Then
              mvar_objGrabHandle(4) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X1, sngHundredthInchToPixelY * objSegmentDr.Y1)
              mvar_objGrabHandle(0) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X2, sngHundredthInchToPixelY * objSegmentDr.Y2)
            Else
              mvar_objGrabHandle(6) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X1, sngHundredthInchToPixelY * objSegmentDr.Y1)
              mvar_objGrabHandle(2) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X2, sngHundredthInchToPixelY * objSegmentDr.Y2)
            End If
          ElseIf objSegmentDr.FlipVertical Then
            mvar_objGrabHandle(2) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X1, sngHundredthInchToPixelY * objSegmentDr.Y1)
            mvar_objGrabHandle(6) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X2, sngHundredthInchToPixelY * objSegmentDr.Y2)
          Else
            mvar_objGrabHandle(0) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X1, sngHundredthInchToPixelY * objSegmentDr.Y1)
            mvar_objGrabHandle(4) = CreateGrabHandle(sngHundredthInchToPixelX * objSegmentDr.X2, sngHundredthInchToPixelY * objSegmentDr.Y2)
          End If
        End If
        For intIndex = 0 To 7
          ' Resizable selections get white handles with black edges; rotated ones, which cannot be
          ' resized from handles, get black handles with white edges.
          e.Graphics.FillRectangle(IIf(blnResizable(0), Brushes.White, Brushes.Black), mvar_objGrabHandle(intIndex))
          e.Graphics.DrawRectangle(IIf(blnResizable(0), Pens.Black, Pens.White), mvar_objGrabHandle(intIndex))
        Next
        ' With several objects selected, the reference object for the align commands is marked by
        ' dark blue squares on its corners.
        If intCount > 1 Then
          objDr = SelectedObjects(intCount - 1)
          objP = objDr.BoundingPolygon
          objRect1 = CreateGrabHandle(sngHundredthInchToPixelX * objP(0).X, sngHundredthInchToPixelY * objP(0).Y)
          objRect1.Inflate(-1, -1) : e.Graphics.FillRectangle(Brushes.DarkBlue, objRect1)
          objRect1 = CreateGrabHandle(sngHundredthInchToPixelX * objP(1).X, sngHundredthInchToPixelY * objP(1).Y)
          objRect1.Inflate(-1, -1) : e.Graphics.FillRectangle(Brushes.DarkBlue, objRect1)
          objRect1 = CreateGrabHandle(sngHundredthInchToPixelX * objP(2).X, sngHundredthInchToPixelY * objP(2).Y)
          objRect1.Inflate(-1, -1) : e.Graphics.FillRectangle(Brushes.DarkBlue, objRect1)
          objRect1 = CreateGrabHandle(sngHundredthInchToPixelX * objP(3).X, sngHundredthInchToPixelY * objP(3).Y)
          objRect1.Inflate(-1, -1) : e.Graphics.FillRectangle(Brushes.DarkBlue, objRect1)
        End If
      End If
      ' Draws 6 px crosses at every grid point on the page.
      If mvar_blnShowGrid Then
        objPen = New Pen(Color.Blue, 0)
        For sngBaselineY = 0 To mvar_objHISize.Height Step mvar_sngHIGridStepY
          sngY = sngHundredthInchToPixelY * sngBaselineY
          For sngBaselineX = 0 To mvar_objHISize.Width Step mvar_sngHIGridStepX
            sngX = sngHundredthInchToPixelX * sngBaselineX
            e.Graphics.DrawLine(objPen, sngX, sngY - 3, sngX, sngY + 3)
            e.Graphics.DrawLine(objPen, sngX - 3, sngY, sngX + 3, sngY)
          Next
        Next
        objPen.Dispose()
      End If
      RaiseEvent Paint(Me, sngHundredthInchToPixelX, sngHundredthInchToPixelY, e)

    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Renders the whole page onto another Graphics, for example for printing. Leaving for Selecting
  ''' commits any text edit first. The clip is the page or the mask region, given in hundredths of
  ''' an inch, so the caller's Graphics must already map those units. The caller's clip is restored
  ''' afterwards.
  ''' </summary>
  Public Overridable Sub Draw(ByVal gr As Graphics, ByVal blnPrintableOnly As Boolean)
    Me.InteractState = InteractStates.Selecting

    Dim objRgn As Region
    Dim objPath As System.Drawing.Drawing2D.GraphicsPath
    objRgn = gr.Clip
    objPath = Me.GetMaskPath
    If objPath Is Nothing Then
      ' Without masks the clip is the page rectangle in hundredths of an inch.
      gr.Clip = New Region(New RectangleF(0, 0, mvar_objHISize.Width, mvar_objHISize.Height))
    Else
      gr.Clip = GetMaskRegion(objPath)
    End If

    gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

    If Not blnPrintableOnly Then gr.Clear(mvar_clrBackColor)

    For Each obj As AGEDrawable In AllObjects
      obj.Draw(gr, blnPrintableOnly, mvar_blnUseMask)
    Next
    gr.Clip = objRgn
  End Sub

#End Region

#Region "Events"

  Public Event ZoomFactorChanged()
  Public Event WorkAreaBoundsChanged()
  ''' <summary>
  ''' Coordinates are in world units: hundredths of an inch divided by the unit factor.
  ''' </summary>
  Public Event CursorPositionChanged(ByVal dblWorldPosX As Double, ByVal dblWorldPosY As Double)
  Public Event ObjectAdded(ByVal objDr As AGEDrawable)
  Public Event ObjectNotAdded(ByVal objDr As AGEDrawable)
  Public Event ObjectRemoved(ByVal objDr As AGEDrawable)
  Public Event ObjectUnderCursor(ByVal objDr As AGEDrawable)
  ''' <summary>
  ''' Bounds are in hundredths of an inch: the moved, resized or new outline being previewed.
  ''' </summary>
  Public Event ObjectResizing(ByVal objNewBounds As RectangleF)
  Public Event ObjectRightClicked(ByVal objDr As AGEDrawable, ByVal objLocation As System.Drawing.Point)
  Public Event ObjectDoubleClicked(ByVal objDr As AGEDrawable, ByVal objLocation As System.Drawing.Point)
  Public Event InteractStateChanged()
  Public Event SelectionChanged()
  Public Event BeforeUndo()
  Public Event BeforeRedo()
  Public Event UndoLevelChanged()
  Public Event CanvasInvalidated(ByVal sender As AGEContext)
  Public Event GroupReferenceResolve(ByVal objRef As AGEDrawableGroupReference)
  Public Event TextPieceNeeded(ByVal objPiece As AGETextPiece)
  Public Event UndoShortened()

  Public Event ImageNeeded(ByVal sender As AGEDrawableDynamicImageBase)
  ''' <summary>
  ''' sngFX and sngFY are the hundredths-of-an-inch-to-pixel factors used for this paint.
  ''' </summary>
  Public Event Paint(ByVal sender As AGEContext, ByVal sngFX As Single, ByVal sngFY As Single, ByVal e As System.Windows.Forms.PaintEventArgs)
#End Region

End Class
