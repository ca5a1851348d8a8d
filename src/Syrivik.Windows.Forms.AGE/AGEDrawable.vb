Option Explicit On
Option Strict On

Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Collections
Imports System.Xml.Serialization
Imports Syrivik.Math


''' <summary>
''' Represents the base class for a drawable object.
''' </summary>
<Serializable()> _
Public MustInherit Class AGEDrawable

    Friend Shared UsedMemory As Integer = 0

#Region " Shared stuff "

    ' This class is also responsible for the creation of unique object identifiers.
    ' Use static (shared) variable to generate and store the last generated unique ID.
    Private Shared svar_intLastUniqueID As Integer = 0
    Private mvar_intUniqueID As Integer

    ' svar_objOutlinePen contains the Outline black thin dashed line used to outline the selected objects.
    Protected Shared svar_objOutlinePen As Pen = Nothing
#End Region
    ''' <summary>
    ''' Each instance takes the next value of the shared counter. The ID is not serialized, so
    ''' an object loaded from XML runs this constructor and receives a fresh ID.
    ''' </summary>
    Public Sub New()
        ' New instance of a derived object will automatically grab a unique identifier!
        svar_intLastUniqueID = svar_intLastUniqueID + 1
        mvar_intUniqueID = svar_intLastUniqueID

        ' The pen is assigned first because PenColor, PenWidth and the hatch brush all
        ' dereference mvar_objPen. The default width is 1 / 2.54, about 0.394 working units.
        Pen = New Pen(Color.Black, 1 / 2.54F)
        BackColor = Color.Transparent

        ' The dashed outline pen is shared by all instances and created by the first one. A
        ' width of 0 draws one device pixel wide at any zoom.
        If svar_objOutlinePen Is Nothing Then
            ' If this is the instance where the shared variables are allocated and initialized THEN ....

            svar_objOutlinePen = New Pen(Color.Black, 0)
            svar_objOutlinePen.DashStyle = DashStyle.Dash
        End If

        Properties.Clear()

    End Sub

    Private mvar_blnEditable As Boolean = True
    Private mvar_blnPrintable As Boolean = True

    <XmlAttribute()> Public Overridable Property Editable() As Boolean
        Get
            Return mvar_blnEditable
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnEditable = Value
        End Set
    End Property

    <XmlAttribute()> Public Overridable Property Printable() As Boolean
        Get
            Return mvar_blnPrintable
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnPrintable = Value
        End Set
    End Property

    ''' <summary>
    ''' The base class accepts only False, and setting False leaves the field unchanged.
    ''' mvar_blnIsMask is Protected Friend, so derived code can set it.
    ''' </summary>
    <XmlAttribute()> Public Overridable Property IsMask() As Boolean
        Get
            Return mvar_blnIsMask
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                Throw New System.Exception("Object cannot be used as Mask.")
            End If
        End Set
    End Property

    <XmlAttribute()> Public Property IsBackObject() As Boolean
        Get
            Return mvar_blnIsBackObject
        End Get
        Set(ByVal Value As Boolean)
            mvar_blnIsBackObject = Value
        End Set
    End Property

    ''' <summary>
    ''' Level 0 is an empty snapshot. Reconstructing it yields Nothing, which is how undoing
    ''' past an object's creation removes the object.
    ''' </summary>
    Friend Sub Create()
        mvar_objUndoList.Clear()
        mvar_objUndoList.Add("")
        mvar_intUndoLevel = 0
    End Sub
    ''' <summary>
    ''' The oldest snapshot is dropped and its characters are taken off the shared total. The
    ''' level drops by one so it still points at the same snapshot. Precondition: the list is
    ''' not empty.
    ''' </summary>
    Friend Sub RemoveFirstUndo()
        UsedMemory = UsedMemory - mvar_objUndoList.Item(0).Length
        mvar_objUndoList.RemoveAt(0)
        mvar_intUndoLevel = mvar_intUndoLevel - 1
    End Sub

    ' Removes all redo levels and releases their accounted memory.
    Friend Sub TruncateRedo()
        ' Are there any REDO levels?
        Dim r As Integer = mvar_objUndoList.Count - mvar_intUndoLevel - 1
        ' r counts the entries above the current level. For example, Count 5 and level 2 give
        ' r = 2, so entries 3 and 4 are removed and the level stays 2.
        If r > 0 Then
            For a As Integer = mvar_intUndoLevel + 1 To mvar_objUndoList.Count - 1
                UsedMemory = UsedMemory - mvar_objUndoList(a).Length
            Next
            ' Yes, so truncate the list.
            mvar_objUndoList.RemoveRange(mvar_intUndoLevel + 1, r)
            mvar_intUndoLevel = mvar_objUndoList.Count - 1
        End If
    End Sub

    Friend Sub [Save]()
        ' Redo entries are discarded before appending, so the new snapshot lands directly
        ' above the current level and becomes the current one.
        TruncateRedo() 'instead of each time REDO.

        With Me
            Dim objXmlString As String = .SaveToXmlString()
            ' UsedMemory counts string characters, not bytes. It is shared by all instances
            ' and must be adjusted whenever a snapshot enters or leaves a list.
            UsedMemory = UsedMemory + objXmlString.Length
            mvar_objUndoList.Add(objXmlString)
        End With
        mvar_intUndoLevel = mvar_intUndoLevel + 1
    End Sub

    ' This function is only called by Undo or Redo.
    ' Both have to make sure that the requested undo/redo level is allowed before calling this routine!
    Friend Function Reconstruct() As AGEDrawable
        ' Precondition: mvar_intUndoLevel indexes an existing entry. Undo and Redo check the
        ' range before moving the level.
        Dim s As String = mvar_objUndoList(mvar_intUndoLevel)

        ' If the saved sting is empty then a destroyed object is the result.
        If Len(String.Concat("", s)) = 0 Then
            Return Nothing
        End If

        ' The reconstructed object is a new instance, so its unique ID differs from this
        ' one's.
        Dim obj As AGEDrawable = LoadFromXmlString(s)

        ' Because the XML deserialization process creates a new instance of an object the undo list
        ' and the undo level are handed over to the new instance here.
        obj.mvar_objUndoList = mvar_objUndoList
        ' The new instance shares the same list object and level, so later Save, Undo and Redo
        ' calls on it continue the same history.
        obj.mvar_intUndoLevel = mvar_intUndoLevel

        Return obj
    End Function
    Friend Function Undo() As AGEDrawable
        ' Level 0 is the floor. Nothing is returned without moving the level.
        If mvar_intUndoLevel <= 0 Then Return Nothing

        mvar_intUndoLevel = mvar_intUndoLevel - 1
        Return Reconstruct()
    End Function
    Friend Function Redo() As AGEDrawable
        ' Nothing is returned at the newest snapshot without moving the level.
        If mvar_intUndoLevel >= mvar_objUndoList.Count - 1 Then Return Nothing

        mvar_intUndoLevel = mvar_intUndoLevel + 1
        Return Reconstruct()
    End Function
    ''' <summary>
    ''' An empty snapshot records the object's removal. Undo then restores the previous state,
    ''' and Redo removes the object again.
    ''' </summary>
    Friend Sub Destroy()
        TruncateRedo() 'instead of each time REDO.
        mvar_objUndoList.Add("")
        mvar_intUndoLevel = mvar_intUndoLevel + 1
    End Sub

#Region " Basic props: Geometric "
    ' Geometry props

    ' High Internal (HI) - Working units (cm for press processes)
    ' As opposed to low internal (LI) units (1/96 inch for Windows devices)
    Private mvar_objHIBounds As RectangleF

    ' These three private arrays hold an ordered set of coordinates
    ' that define the object's Bounds, Inflated Bounds, and Internal Structure Bounds, respectively.
    ' They can be filled by calling FillPolygonFromRect()
    Private mvar_objBoundingPolygonPts(4) As PointF
    ''' <summary>
    ''' Each array has 5 points. The last repeats the first so the polygon is closed.
    ''' </summary>
    Private mvar_objInflatedBoundingPolygonPts(4) As PointF
    Private mvar_objInternalStructureBoundingPolygonPts(4) As PointF

    ' The polygons are updated automatically by the internal function UpdateBoundingPolygon(),
    ' if BoundingPolygonDirty is set to True.
    Private mvar_blnBoundingPolygonDirty As Boolean = True

    ''' <summary>
    ''' The base class only sets this flag. Derived classes rebuild their structure and clear
    ''' it.
    ''' </summary>
    Protected mvar_blnInternalStructureDirty As Boolean = True

    ' Support for the left-top optional margins
    Private mvar_objMargins As SizeF
    <XmlAttribute()> Public Name As String = Nothing
    ''' <summary>
    ''' Holds DictionaryEntry items so they can be written as XML elements.
    ''' </summary>
    <XmlElement(GetType(Collections.DictionaryEntry))> Public Properties As New ArrayList
    <XmlAttribute()> Public FlipHorizontal As Boolean = False
    <XmlAttribute()> Public FlipVertical As Boolean = False

    Protected Friend mvar_blnIsMask As Boolean = False
    Private mvar_blnIsBackObject As Boolean = False
    Private mvar_blnIsGhost As Boolean = False

    ''' <summary>
    ''' These are set by every ResizedBounds call, including outline drawing during a drag, and
    ''' are applied by Resize.
    ''' </summary>
    Protected Friend mvar_blnCalculatedFlipHorizontal As Boolean = False
    Protected Friend mvar_blnCalculatedFlipVertical As Boolean = False

    ' RectangleF properties

    ' Returns left-top coordinate within the document 
    <XmlAttribute()> Public Property Left() As Single
        Get
            Return mvar_objHIBounds.Left
        End Get
        Set(ByVal value As Single)
            ' Only the location changes and the size is kept, so internal structure stays
            ' valid.
            mvar_objHIBounds.Location = New PointF(value, mvar_objHIBounds.Top)
            mvar_blnBoundingPolygonDirty = True
        End Set
    End Property
    <XmlAttribute()> Public Property Top() As Single
        Get
            Return mvar_objHIBounds.Top
        End Get
        Set(ByVal value As Single)
            mvar_objHIBounds.Location = New PointF(mvar_objHIBounds.Left, value)
            mvar_blnBoundingPolygonDirty = True
        End Set
    End Property

    ' The object's width in ObjectSpace units
    <XmlAttribute()> Public Property Width() As Single
        Get
            Return mvar_objHIBounds.Width
        End Get
        Set(ByVal value As Single)
            ' Size changes invalidate both the outer polygons and the internal structure.
            mvar_objHIBounds.Width = value
            mvar_blnBoundingPolygonDirty = True
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    ' The object's height in ObjectSpace units
    <XmlAttribute()> Public Property Height() As Single
        Get
            Return mvar_objHIBounds.Height
        End Get
        Set(ByVal value As Single)
            mvar_objHIBounds.Height = value
            mvar_blnBoundingPolygonDirty = True
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    ' Returns the object's left edge
    <XmlIgnore()> Public ReadOnly Property X() As Single
        Get
            Return Left
        End Get
    End Property
    ' Returns the object's top edge
    <XmlIgnore()> Public ReadOnly Property Y() As Single
        Get
            Return Top
        End Get
    End Property
    ' Returns the object's right edge
    <XmlIgnore()> Public ReadOnly Property Right() As Single
        Get
            Return mvar_objHIBounds.Right
        End Get
    End Property
    ' Returns the object's bottom edge
    <XmlIgnore()> Public ReadOnly Property Bottom() As Single
        Get
            Return mvar_objHIBounds.Bottom
        End Get
    End Property
    ' The object's outermost bounds
    <XmlIgnore()> Public Overridable Property Bounds() As RectangleF
        Get
            Return mvar_objHIBounds
        End Get
        Set(ByVal value As RectangleF)
            mvar_objHIBounds = value
            mvar_blnBoundingPolygonDirty = True
            mvar_blnInternalStructureDirty = True
        End Set
    End Property

    <XmlIgnore()> Public Overridable Property Location() As PointF
        Get
            Return mvar_objHIBounds.Location
        End Get
        Set(ByVal value As PointF)
            mvar_objHIBounds.Location = value
            mvar_blnBoundingPolygonDirty = True
        End Set
    End Property
    <XmlIgnore()> Public Property Size() As SizeF
        Get
            Return mvar_objHIBounds.Size
        End Get
        Set(ByVal value As SizeF)
            mvar_objHIBounds.Size = value
            mvar_blnBoundingPolygonDirty = True
            mvar_blnInternalStructureDirty = True
        End Set
    End Property

    ' Margins stuff
    <XmlAttribute()> Public Property MarginWidth() As Single
        Get
            Return mvar_objMargins.Width
        End Get
        Set(ByVal value As Single)
            mvar_objMargins.Width = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlAttribute()> Public Property MarginHeight() As Single
        Get
            Return mvar_objMargins.Height
        End Get
        Set(ByVal value As Single)
            mvar_objMargins.Height = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property
    <XmlIgnore()> Public Property Margins() As SizeF
        Get
            Return mvar_objMargins
        End Get
        Set(ByVal value As SizeF)
            mvar_objMargins = value
            mvar_blnInternalStructureDirty = True
        End Set
    End Property

    Private mvar_sngRotationAngle As Single

    <XmlAttribute()> Public Overridable Property RotationAngle() As Single
        Get
            Return mvar_sngRotationAngle
        End Get
        Set(ByVal value As Single)
            mvar_sngRotationAngle = value
            mvar_blnBoundingPolygonDirty = True
        End Set
    End Property

    <XmlIgnore()> Public Overridable ReadOnly Property HasRotations() As Boolean
        Get
            Return RotationAngle <> 0
        End Get
    End Property


    ' Angle measured from the X axis, in radians
    <XmlIgnore()> Public ReadOnly Property AngleFromXAxis() As Single
        Get
            ' Converts degrees to radians, since Atan(1) / 45 = pi / 180, measured from the X
            ' axis. For example, RotationAngle 30 gives 60 degrees, about 1.047 radians.
            Return CSng((90 - RotationAngle) * System.Math.Atan(1) / 45)
        End Get
    End Property


    ' Fills the passed array of coordinates with the corners of the passed rectangle
    Protected Friend Shared Sub FillPolygonFromRect(ByVal objRect As RectangleF, _
          ByRef objPts() As PointF)

        ' Fill winding-ordered vertex array based on the passed rectangle's locations and sizes.
        ' Top/left (winding order first member).
        objPts(0).X = objRect.Left
        ' The order is top-left, bottom-left, bottom-right, top-right, then the first point
        ' again to close the shape. objPts must hold at least 5 points.
        objPts(0).Y = objRect.Top

        ' Bottom left.
        objPts(1).X = objPts(0).X
        objPts(1).Y = objPts(0).Y + objRect.Height

        ' Bottom right.
        objPts(2).X = objPts(0).X + objRect.Width
        objPts(2).Y = objPts(1).Y

        ' Top right.
        objPts(3).X = objPts(2).X
        objPts(3).Y = objPts(0).Y

        ' Top left (close-out).
        objPts(4).X = objPts(0).X
        objPts(4).Y = objPts(0).Y
    End Sub


    ' Returns an inflated version of the Bounds property
    Friend Overridable Function InflatedBounds(ByVal sngFraction As Single) As RectangleF
        ' Each side moves out by Width / sngFraction and Height / sngFraction. For example, 10
        ' x 4 with fraction 20 becomes 11 x 4.4, and with -20 becomes 9 x 3.6.
        InflatedBounds = Bounds

        InflatedBounds.Inflate(InflatedBounds.Width / sngFraction, _
                                InflatedBounds.Height / sngFraction)
    End Function

    ' Updates one or more boundings of the object. 
    Private Sub UpdateBoundingPolygon()

        ' All three polygons are rebuilt together whenever any geometry, rotation, pen or
        ' ghost change marks them dirty.
        If mvar_blnBoundingPolygonDirty = False Then Exit Sub

        ' Contains an updated translated rect based on the current object's location.
        Dim objR As RectangleF = Bounds

        ' Fill outer polygons first based on this rect.
        FillPolygonFromRect(Bounds, mvar_objBoundingPolygonPts)
        ' A fraction of 20 grows each side by 5% of the size, and -20 shrinks it by the same
        ' amount. Pick and PickInternalStructure use the same factors for unrotated shapes, so
        ' both paths agree.
        FillPolygonFromRect(InflatedBounds(20), mvar_objInflatedBoundingPolygonPts)
        FillPolygonFromRect(InflatedBounds(-20), mvar_objInternalStructureBoundingPolygonPts)

        ' Rotation check
        If Not IsGhost AndAlso RotationAngle <> 0 Then
            ' Create a Local matrix.
            Dim objM As New Matrix

            ' Apply necessary transformation to the local matrix.
            ' First translate to the shape's center.
            Dim objLI_CenterX As Single = CSng(Left + Width / 2.0)
            Dim objLI_CenterY As Single = CSng(Top + Height / 2.0)
            ' Because the Matrix calls prepend, points are moved by minus the center, rotated,
            ' then moved back, which rotates them about the shape's center.
            objM.Translate(objLI_CenterX, objLI_CenterY)

            ' Rotate around center according to RA.
            objM.Rotate(RotationAngle)

            ' Translate back to original location
            objM.Translate(-objLI_CenterX, -objLI_CenterY)

            ' Transform outer polygons.
            objM.TransformPoints(mvar_objBoundingPolygonPts)
            objM.TransformPoints(mvar_objInflatedBoundingPolygonPts)
            objM.TransformPoints(mvar_objInternalStructureBoundingPolygonPts)
        End If

        ' No need to update the outer polygon(s) anymore.
        mvar_blnBoundingPolygonDirty = False
    End Sub

    ' Performs a rotate transformation of the passed Graphics object
    Protected Sub RotateTransform(ByVal gr As Graphics, ByVal objR As RectangleF)

        ' Ghost objects are never rotated. This matches UpdateBoundingPolygon and the hit
        ' tests, which also ignore rotation for ghosts.
        If IsGhost Then Return

        ' Perform rotation ensuring minimal overhead.
        If RotationAngle <> 0 Then
            Dim objLI_CenterX As Single = CSng(objR.Left + objR.Width / 2.0)
            Dim objLI_CenterY As Single = CSng(objR.Top + objR.Height / 2.0)
            ' This adds to gr's current transform and does not restore it.
            gr.TranslateTransform(objLI_CenterX, objLI_CenterY)
            gr.RotateTransform(RotationAngle)
            gr.TranslateTransform(-objLI_CenterX, -objLI_CenterY)
        End If
    End Sub

    Private mvar_objUndoList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' The level stays -1 until Create adds the initial empty snapshot.
    ''' </summary>
    Private mvar_intUndoLevel As Integer = -1
#End Region

    ' Returns one or more boundings (if there are) of the object. 
    <XmlIgnore()> Public Overridable ReadOnly Property BoundingPolygon() As PointF()
        Get
            ' The cached array is returned, not a copy. A caller that transforms the points
            ' must clone them first, as DrawMovedOutline does, or the cache is corrupted.
            UpdateBoundingPolygon()

            ' By default return outer polygon.
            Return mvar_objBoundingPolygonPts
        End Get
    End Property

    <XmlIgnore()> Friend Overridable ReadOnly Property InflatedBoundingPolygon() As PointF()
        Get
            UpdateBoundingPolygon()

            Return mvar_objInflatedBoundingPolygonPts
        End Get
    End Property

    <XmlIgnore()> Friend Overridable ReadOnly Property InternalStructureBoundingPolygon() As PointF()
        Get
            UpdateBoundingPolygon()

            Return mvar_objInternalStructureBoundingPolygonPts
        End Get
    End Property

    ' Returns (without effecting) an alternative bounds, with the object resized 
    ' according to a grab handle value and high-precision X/Y coordinates.
    ' Calling code can use this alternate rect as a bounding rectangle for an 
    ' invalidate call during mouse click+drag operation, before the object's 
    ' bounds property, per se, can be re-calculated and assigned.
    Friend Function ResizedBounds(ByVal enuWhichGrab As AGEContext.GrabHandle, ByVal sngHI_X As Single, _
          ByVal sngHI_Y As Single) As RectangleF

        'First, resolve resizing with respect to the rotation angle.
        'This means that we have to calculate the resize on the unrotated shape to get
        'appropriate grab handle width and height and then rotate back.

        Dim objM As New Matrix
        Dim objPts() As PointF 'to translate the grabbed point


        Dim defaultRectangle As RectangleF

        Dim sngCalcHalfWidth, sngCalcHalfHeight As Single


        ' The original geometry is captured before anything changes, so the whole calculation
        ' works from the shape as it was when the drag step began.
        Dim shapeLI_X As Single = Left
        Dim shapeLI_Y As Single = Top
        Dim originalHalfWidth As Single = Width / 2
        Dim originalHalfHeight As Single = Height / 2

        'default values for flipHorizontal and FlipVertical
        mvar_blnCalculatedFlipHorizontal = FlipHorizontal
        ' ResizedBounds leaves the current flags untouched and writes the would-be flips here.
        ' Only Resize copies them into FlipHorizontal and FlipVertical.
        mvar_blnCalculatedFlipVertical = FlipVertical


        'step 1 - translate to the origin and unrotate the point
        objM.Rotate(-RotationAngle)
        ' Matrix calls prepend by default, so with the Rotate above, the point is first moved
        ' by minus the shape's center and then rotated by minus RotationAngle. This gives the
        ' grab point in the shape's own unrotated frame, centered at the origin.
        objM.Translate(-shapeLI_X - originalHalfWidth, -shapeLI_Y - originalHalfHeight)

        objPts = {New PointF(sngHI_X, sngHI_Y)}
        objM.TransformPoints(objPts)

        sngHI_X = objPts(0).X
        sngHI_Y = objPts(0).Y

        ' The unrotated rectangle centered at the origin.
        defaultRectangle = New RectangleF(-originalHalfWidth, -originalHalfHeight, Width, Height)

        'calculate vertical properties (top, bottom, height)
        Select Case enuWhichGrab
            ' N and S handles change only the vertical extent, and W and E only the
            ' horizontal. Corner handles appear in both Select blocks.
            Case AGEContext.GrabHandle.NW, AGEContext.GrabHandle.NE, AGEContext.GrabHandle.N
                Dim sngBottom As Single = defaultRectangle.Bottom
                ' Dragging a top handle past the bottom edge turns the rectangle over: the old
                ' bottom becomes the top and the vertical flip toggles. For example, height 4
                ' spans -2 to 2, so dragging N to y = 3 gives Y = 2, height 1. Height never
                ' goes negative.
                If sngHI_Y > sngBottom Then
                    defaultRectangle.Height = sngHI_Y - sngBottom
                    defaultRectangle.Y = sngBottom
                    mvar_blnCalculatedFlipVertical = Not mvar_blnCalculatedFlipVertical
                Else
                    defaultRectangle.Height = defaultRectangle.Height - (sngHI_Y - defaultRectangle.Y)
                    defaultRectangle.Y = sngHI_Y
                End If

            Case AGEContext.GrabHandle.SW, AGEContext.GrabHandle.S, AGEContext.GrabHandle.SE
                ' Dragging a bottom handle above the top edge swaps the edges and toggles the
                ' vertical flip, as with the top handles.
                If sngHI_Y < defaultRectangle.Y Then
                    defaultRectangle.Height = defaultRectangle.Y - sngHI_Y
                    defaultRectangle.Y = sngHI_Y
                    mvar_blnCalculatedFlipVertical = Not mvar_blnCalculatedFlipVertical
                Else
                    defaultRectangle.Height = sngHI_Y - defaultRectangle.Y
                End If
        End Select

        'calculate horizontal properties (left, width, right)
        Select Case enuWhichGrab

            Case AGEContext.GrabHandle.NW, AGEContext.GrabHandle.W, AGEContext.GrabHandle.SW
                Dim sngRight As Single = defaultRectangle.Right
                ' Dragging a left handle past the right edge swaps the edges and toggles the
                ' horizontal flip, so the width stays non-negative.
                If sngHI_X > sngRight Then
                    defaultRectangle.Width = sngHI_X - sngRight
                    defaultRectangle.X = sngRight
                    mvar_blnCalculatedFlipHorizontal = Not mvar_blnCalculatedFlipHorizontal
                Else
                    defaultRectangle.Width = defaultRectangle.Width - (sngHI_X - defaultRectangle.X)
                    defaultRectangle.X = sngHI_X
                End If


            Case AGEContext.GrabHandle.SE, AGEContext.GrabHandle.E, AGEContext.GrabHandle.NE
                ' Dragging a right handle left of the left edge swaps the edges and toggles
                ' the horizontal flip.
                If sngHI_X < defaultRectangle.X Then
                    defaultRectangle.Width = defaultRectangle.X - sngHI_X
                    defaultRectangle.X = sngHI_X
                    mvar_blnCalculatedFlipHorizontal = Not mvar_blnCalculatedFlipHorizontal
                Else
                    defaultRectangle.Width = sngHI_X - defaultRectangle.X
                End If
        End Select

        sngCalcHalfWidth = CSng(defaultRectangle.Width / 2.0)
        sngCalcHalfHeight = CSng(defaultRectangle.Height / 2.0)


        'Step 2 - translate to the center of the calculated rectangle and translate back to default position
        objPts = {New PointF(defaultRectangle.Left + sngCalcHalfWidth, defaultRectangle.Top + sngCalcHalfHeight)}
        objM = New Matrix
        ' The new center is rotated back by +RotationAngle about the original center. The
        ' rectangle is then placed so that this point is its center. The result is unrotated
        ' bounds that rotate about their own center, as drawing does.
        objM.Translate(shapeLI_X + originalHalfWidth, shapeLI_Y + originalHalfHeight)
        objM.Rotate(RotationAngle)
        objM.TransformPoints(objPts)

        ' Apply the rotated center to the defaultRectangle.
        defaultRectangle.X = objPts(0).X - sngCalcHalfWidth
        defaultRectangle.Y = objPts(0).Y - sngCalcHalfHeight

        ' Worked example, no rotation: Left 0, Top 0, 10 x 4, SE dragged to (12, 6). The local
        ' point is (7, 4) and the local rect (-5, -2, 12, 6), whose center (1, 1) maps back to
        ' (6, 3). The result is (0, 0, 12, 6).
        Return defaultRectangle
    End Function

    ' Moves the object along the Delta X and Y plane.
    ' The default simply adjusts the values in Bounds. Override if the derived object needs more.
    Friend Overridable Sub Move(ByVal sngDeltaX As Single, _
          ByVal sngDeltaY As Single)

        ' A move changes only the location, so internal structure is not marked dirty.
        mvar_objHIBounds.Offset(sngDeltaX, sngDeltaY)
        mvar_blnBoundingPolygonDirty = True
    End Sub

    ' Resizes the object according to a grab handle value and high-precision X/Y coordinates
    Friend Overridable Sub Resize(ByVal enuWhichGrab As AGEContext.GrabHandle, ByVal sngHI_X As Single, _
          ByVal sngHI_Y As Single)

        ' Generic resize processing.  Override as needed to fit base class' needs.
        Bounds = ResizedBounds(enuWhichGrab, sngHI_X, sngHI_Y)
        ' Bounds is assigned first. The flips are copied only after ResizedBounds has computed
        ' them from the current FlipHorizontal and FlipVertical.
        Me.FlipHorizontal = mvar_blnCalculatedFlipHorizontal
        Me.FlipVertical = mvar_blnCalculatedFlipVertical
    End Sub

    ''' <summary>
    ''' The object is wrapped in a one-item list, so single objects and lists share one XML
    ''' format.
    ''' </summary>
    Public Function SaveToXmlString() As String
        Dim objList As New AGEDrawableList()
        objList.Objects.Add(Me)
        Return objList.SaveToXmlString()
    End Function

    Public Shared Function LoadFromXmlString(ByVal strXml As String) As AGEDrawable
        Try
            Dim objList As AGEDrawableList = AGEDrawableList.LoadFromXmlString(strXml)
            Return CType(objList.Objects.Item(0), AGEDrawable)
        Catch ex As Exception
            ' Any failure returns Nothing, including an empty list or a first item of another
            ' type.
            Return Nothing
        End Try
    End Function

#Region " Basic props: Drawing and interior colors/brushes "

    ' Drawing and interior colors/brushes
    Private mvar_objBrush As Brush = Brushes.Transparent
    Protected mvar_objPen As Pen
    Private mvar_blnVisible As Boolean = True

    ''' <summary>
    ''' Precedence: a texture wins over a hatch, and a hatch wins over a plain fill. A
    ''' transparent back color gets the shared transparent brush rather than a new SolidBrush.
    ''' </summary>
    Private Sub SetTheBrush()
        If Not Texture Is Nothing Then
            Brush = New TextureBrush(Texture, TextureWrapMode)
        ElseIf Not HatchStyle = HatchStyleNone Then
            ' If the hatch foreground is transparent, the pen color is used instead. IIf
            ' evaluates both arguments, so PenColor is always read here.
            Brush = New HatchBrush(HatchStyle, CType(IIf(HatchForeColorArgb = Color.Transparent.ToArgb, PenColor, mvar_clrHatchForeColor), Color), mvar_clrBackColor)
        Else
            ' Colors are compared by ARGB value because Color equality also compares names. A
            ' FromArgb color with Transparent's value would otherwise not match.
            If mvar_clrBackColor.ToArgb = Color.Transparent.ToArgb Then
                Brush = Brushes.Transparent
            Else
                Brush = New SolidBrush(mvar_clrBackColor)
            End If
        End If

    End Sub

    Private mvar_clrBackColor As Color

    ' This is the fill derived from BackColor 
    <XmlIgnore()> Public Overridable Property BackColor() As Color
        Get
            Return mvar_clrBackColor
        End Get
        Set(ByVal value As Color)
            mvar_clrBackColor = value
            SetTheBrush()
        End Set
    End Property

    <XmlAttribute("BackColor")> Public Property BackColorArgb() As Integer
        Get
            Return BackColor.ToArgb()
        End Get
        Set(ByVal objValue As Integer)
            BackColor = Color.FromArgb(objValue)
        End Set
    End Property


    Private mvar_clrHatchForeColor As Color = Color.Transparent
    Private mvar_intHatchStyle As Int32 = HatchStyleNone
    ''' <summary>
    ''' When a hatch is set and both the hatch foreground and the pen are transparent, the
    ''' foreground becomes black so the hatch stays visible. The brush is rebuilt in every case.
    ''' </summary>
    Private Sub AdjustHatchForeColor()
        If mvar_intHatchStyle <> HatchStyleNone Then
            If HatchForeColorArgb = Color.Transparent.ToArgb Then
                If PenColorArgb = Color.Transparent.ToArgb Then
                    mvar_clrHatchForeColor = Color.Black
                End If
            End If
        End If
        SetTheBrush()
    End Sub

    <XmlIgnore()> Public Overridable Property HatchForeColor() As Color
        Get
            Return mvar_clrHatchForeColor
        End Get
        Set(ByVal Value As Color)
            mvar_clrHatchForeColor = Value
            AdjustHatchForeColor()
        End Set
    End Property

    <XmlAttribute("HatchForeColor")> Public Property HatchForeColorArgb() As Integer
        Get
            Return HatchForeColor.ToArgb()
        End Get
        Set(ByVal objValue As Integer)
            HatchForeColor = Color.FromArgb(objValue)
        End Set
    End Property

    Public Const HatchStyleNone As Integer = -1
    <XmlIgnore()> Public Property HatchStyle() As HatchStyle
        Get
            Return CType(mvar_intHatchStyle, HatchStyle)
        End Get
        Set(ByVal value As HatchStyle)
            ' Values below -1 are ignored. -1 (HatchStyleNone) means no hatch.
            If CInt(value) < -1 Then
                Exit Property
            End If
            mvar_intHatchStyle = CInt(value)
            AdjustHatchForeColor()
        End Set
    End Property
    <XmlAttribute("HatchStyle")> Public Property HatchStyleInt() As Integer
        Get
            Return CInt(HatchStyle)
        End Get
        Set(ByVal value As Integer)
            HatchStyle = CType(value, HatchStyle)
        End Set
    End Property

    Private mvar_objTexture As Image = Nothing
    Private mvar_enuTextureWrapMode As WrapMode = WrapMode.Tile
    <XmlIgnore()> Public Property Texture() As Image
        Get
            Return mvar_objTexture
        End Get
        Set(ByVal value As Image)
            mvar_objTexture = value
            SetTheBrush()
        End Set
    End Property

    <XmlAttribute("Texture")> Public Property TextureXml() As String
        Get
            ' An empty string is written when there is no texture, which the setter reads back
            ' as Nothing.
            If Texture Is Nothing Then Return ""
            Dim objImage As New AGEDrawableImage(Texture, True)
            Return objImage.ImageXml
        End Get
        Set(ByVal value As String)
            ' An empty or missing attribute means no texture.
            If String.IsNullOrEmpty(value) Then
                Texture = Nothing
            Else
                Dim objImage As New AGEDrawableImage
                objImage.ImageXml = value
                Texture = objImage.Image
            End If

        End Set
    End Property

    <XmlAttribute()> Public Property TextureWrapMode() As WrapMode
        Get
            Return mvar_enuTextureWrapMode
        End Get
        Set(ByVal value As WrapMode)
            mvar_enuTextureWrapMode = value
            SetTheBrush()
        End Set
    End Property

    <XmlIgnore()> Public WriteOnly Property Pen() As Pen
        Set(ByVal objValue As Pen)
            mvar_objPen = objValue
            mvar_blnBoundingPolygonDirty = True
            ' Pen color can feed the hatch foreground, so the brush is rebuilt.
            AdjustHatchForeColor()
        End Set
    End Property

    <XmlIgnore()> Public Property PenColor() As Color
        Get
            Return mvar_objPen.Color
        End Get
        Set(ByVal objValue As Color)
            mvar_objPen.Color = objValue
            AdjustHatchForeColor()
        End Set
    End Property

    <XmlAttribute("PenColor")> Public Property PenColorArgb() As Integer
        Get
            Return PenColor.ToArgb()
        End Get
        Set(ByVal objValue As Integer)
            PenColor = Color.FromArgb(objValue)
        End Set
    End Property

    <XmlAttribute()> Public Property PenWidth() As Single
        Get
            Return mvar_objPen.Width
        End Get
        Set(ByVal sngValue As Single)
            mvar_objPen.Width = sngValue
            mvar_blnBoundingPolygonDirty = True
        End Set
    End Property

    <XmlAttribute()> Public Property PenDashStyle() As DashStyle
        Get
            Return mvar_objPen.DashStyle
        End Get
        Set(ByVal value As DashStyle)
            mvar_objPen.DashStyle = value
        End Set
    End Property

    <XmlArray()> Public Property PenDashPattern() As Single()
        Get
            ' The pattern is reported only for a custom style, so standard styles save no
            ' pattern.
            If mvar_objPen.DashStyle = DashStyle.Custom Then
                Return mvar_objPen.DashPattern
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Single())
            mvar_objPen.DashPattern = value
            ' A non-empty pattern switches the style to Custom, so the getter returns it again
            ' on the next save.
            If value IsNot Nothing AndAlso value.Length > 0 Then
                mvar_objPen.DashStyle = DashStyle.Custom
            End If
        End Set
    End Property

    <XmlAttribute()> Public Property PenDashCap() As DashCap
        Get
            Return mvar_objPen.DashCap
        End Get
        Set(ByVal value As DashCap)
            mvar_objPen.DashCap = value
        End Set
    End Property

    <XmlIgnore()> Public Overridable Property Brush() As Brush
        Get
            Return mvar_objBrush
        End Get
        Set(ByVal objValue As Brush)
            mvar_objBrush = objValue
        End Set
    End Property
#End Region

    '----- Forces internal structure dirty
    Friend Overridable Sub ForceInternalStructureDirty()
        mvar_blnInternalStructureDirty = True
    End Sub

    <XmlIgnore()> Friend Overridable ReadOnly Property NeedTextEdit() As Boolean
        Get
            Return False
        End Get
    End Property

    <XmlIgnore()> Public Property Visible() As Boolean
        Get
            Return mvar_blnVisible
        End Get
        Set(ByVal value As Boolean)
            mvar_blnVisible = value
        End Set
    End Property
    <XmlIgnore()> Friend Property IsGhost() As Boolean
        Get
            Return mvar_blnIsGhost
        End Get
        Set(ByVal value As Boolean)
            mvar_blnIsGhost = value
            mvar_blnBoundingPolygonDirty = True
        End Set
    End Property

    Friend Overridable Function GetMaskPath() As GraphicsPath
        Return Nothing
    End Function

    ' Draws the object into a Graphics object's coordinate system.
    ' The default draws the bounding polygon using Brush and Pen, so it may be overridden if the class needs
    ' different behavior
    Public Overridable Sub Draw(ByVal gr As Graphics, _
            ByVal blnPrintableOnly As Boolean, _
            Optional ByVal blnUseMask As Boolean = True)

        ' When only printable output is wanted, non-printable objects draw nothing.
        If blnPrintableOnly AndAlso Printable = False Then Exit Sub

        ' The fill is drawn before the outline so the outline stays on top.
        gr.FillPolygon(Brush, BoundingPolygon)
        gr.DrawPolygon(mvar_objPen, BoundingPolygon)
    End Sub

    ' Draws only the outline of the object's bounds, moved by the passed deltas,
    ' so that the object is visibly moved onscreen while dragging.
    Public Overridable Sub DrawMovedOutline(ByVal gr As Graphics, ByVal sngDeltaX As Single, ByVal sngDeltaY As Single)

        ' Create a clone of the bounding polygon.
        Dim objPts() As PointF = DirectCast(BoundingPolygon.Clone(), PointF())

        ' Create a local matrix
        Dim objM As New Matrix

        ' Apply translation based on the deltas.
        objM.Translate(sngDeltaX, sngDeltaY)

        ' Transform a copy of the array.
        objM.TransformPoints(objPts)

        ' Draw the moved outline.
        gr.DrawPolygon(svar_objOutlinePen, objPts)

    End Sub

    '-----draws only the outline of the object's resized bounds into a Graphics object's client area.
    ' This function calls ResizedBounds function to obtain the calculated rectangle, based on the 
    ' mouse pointer movements.
    Friend Overridable Function DrawResizedOutline(ByVal gr As Graphics, ByVal enuWhichGrab As AGEContext.GrabHandle, _
          ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As RectangleF

        ' Create and temporary point array.
        Dim objPts(4) As PointF

        ' Get the ResizedBounds
        Dim objResizedBounds As RectangleF = ResizedBounds(enuWhichGrab, sngHI_X, sngHI_Y)

        ' Fill the array of points with the obtained rectangle
        FillPolygonFromRect(objResizedBounds, objPts)

        ' The outline rotates about the resized rectangle's own center, matching how
        ' ResizedBounds placed that rectangle.
        If RotationAngle <> 0 Then
            ' Rotate this outline around its own center.

            ' Create a local matrix
            Dim objM As New Matrix

            Dim objLI_OrigCenterX As Single = CSng(objResizedBounds.Left + objResizedBounds.Width / 2.0)
            Dim objLI_OrigCenterY As Single = CSng(objResizedBounds.Top + objResizedBounds.Height / 2.0)

            ' Step 1 - Translate to the object's (to-be) center.
            objM.Translate(objLI_OrigCenterX, objLI_OrigCenterY)

            ' Step 2 - Rotate around center according to the rotation angle.
            objM.Rotate(RotationAngle)

            ' Step 3 - Translate to the original location based on the object's (to-be) center.
            objM.Translate(-objLI_OrigCenterX, -objLI_OrigCenterY)

            ' Transform the array itself.
            objM.TransformPoints(objPts)
        End If

        ' Draw the elligible outline.
        gr.DrawPolygon(svar_objOutlinePen, objPts)

        Return objResizedBounds
    End Function

    Public Overridable Function DrawConstructingOutline(ByVal gr As Graphics, ByVal enuWhichGrab As Integer, _
          ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As RectangleF

        ' The integer handle is cast to GrabHandle, and the same resize outline is drawn.
        DrawConstructingOutline = DrawResizedOutline(gr, CType(enuWhichGrab, AGEContext.GrabHandle), sngHI_X, sngHI_Y)
    End Function

    '----- Mouse-sensing routines
    ' Determines whether the passed point lies within the ellipse inscribed in the object's bounds,
    ' taking the rotation angle into account.
    Protected Function PickAsEllipse(ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As Boolean

        Dim sngTestX As Single = sngHI_X
        Dim sngTestY As Single = sngHI_Y

        ' The point is unrotated around the shape's center and then tested against the ellipse
        ' inscribed in the unrotated bounds centered at the origin.
        If RotationAngle <> 0 Then
            ' Create local matrix
            Dim objM As New Matrix

            ' Unrotate the incoming high-precision coordinate around the shape's center.
            Dim sngServLeft As Single = Left
            Dim sngServTop As Single = Top
            Dim sngServCenterX As Single = Width / 2
            Dim sngServCenterY As Single = Height / 2

            ' Set the opposite inverted rotation angle, applied after the translation to the origin.
            objM.Rotate(-RotationAngle)
            ' With the Rotate above, this moves the point by minus the center and then rotates
            ' it by minus RotationAngle.
            objM.Translate(-sngServLeft - sngServCenterX, -sngServTop - sngServCenterY)

            ' Create a pointF array and fill it with the point.
            Dim objPts() As PointF = {New PointF(sngHI_X, sngHI_Y)}

            ' Transform the point's HI values into original, unrotated HI values.
            objM.TransformPoints(objPts)

            ' Re-assign testing values with new, unrotated values.
            sngTestX = objPts(0).X
            sngTestY = objPts(0).Y

            ' Test against the unrotated bounds centered at the origin.
            Dim objPt As PointF = New PointF(sngTestX, sngTestY)
            Return Math.PointInEllipse(objPt, _
                New RectangleF(-sngServCenterX, -sngServCenterY, Width, Height))
        Else
            Dim objPt As PointF = New PointF(sngTestX, sngTestY)
            Return Math.PointInEllipse(objPt, Bounds)
        End If
    End Function

    ' Determines whether the passed X/Y coordinates are within the object's inflated bounds area.
    ' When the object is rotated, the rotated inflated bounding polygon is tested instead.
    ' Override for different hit-testing of the shape.
    Public Overridable Function Pick(ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As Boolean


        ' Non-editable objects can never be picked.
        If Not Editable Then Return False

        ' Ghosts and unrotated shapes are tested against axis-aligned bounds. Rotated shapes
        ' use the cached rotated polygon.
        If IsGhost = False AndAlso RotationAngle <> 0 Then
            ' Create a test HI PointF.
            Dim objPt As PointF = New PointF(sngHI_X, sngHI_Y)

            ' Detect point within rotated InflatedBoundingPolygon.
            Return Math.PointInPolygon(objPt, InflatedBoundingPolygon)
        Else
            ' The 5% margin on each side adds tolerance: a 10 x 4 shape also accepts points up
            ' to 0.5 and 0.2 outside it.
            Return InflatedBounds(20).Contains(sngHI_X, sngHI_Y)
        End If


    End Function

    ' Similar to Pick, but tests against the internal structure bounds
    Friend Overridable Function PickInternalStructure(ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As Boolean

        If Not Editable Then Return False

        If IsGhost = False AndAlso RotationAngle <> 0 Then
            ' Create a test HI PointF.
            Dim objPt As PointF = New PointF(sngHI_X, sngHI_Y)

            ' Detect point within rotated InternalStructureBoundingPolygon.
            Return Math.PointInPolygon(objPt, InternalStructureBoundingPolygon)
        Else
            ' This tests the interior shrunk by 5% on each side, so points in the border band
            ' are excluded.
            Return InflatedBounds(-20).Contains(sngHI_X, sngHI_Y)
        End If

    End Function

    ' Determines whether the passed rectangle intersects the object's bounds.
    Friend Overridable Function Intersects(ByVal objRect As RectangleF, ByVal gr As Graphics) As Boolean
        If Not Editable Then Return False

        ' A rotated shape is tested through a region built from its polygon. IsEmpty needs a
        ' Graphics to evaluate the region.
        If Not IsGhost AndAlso RotationAngle <> 0 Then
            Dim path As New GraphicsPath
            path.AddPolygon(BoundingPolygon)
            Dim objRgn As New Region(path)
            objRgn.Intersect(objRect)
            Return Not objRgn.IsEmpty(gr)
        Else
            Return Bounds.IntersectsWith(objRect)
        End If
    End Function


End Class
