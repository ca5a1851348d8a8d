' Combines drawables into groups that act as one drawable, and into references that show another
' context's drawables. Each group keeps its children in an ArrayList. Drawing, moving, resizing,
' picking and dirty-marking are passed on to every child in list order. After each change the
' group's Bounds are rebuilt by RecalculateBounds as the union of the children's bounding
' polygons. A group with exactly one child takes its bounding polygons and rotation from that
' child. A reference takes its children from an AGEContext through MakeSlaveOf, cannot be edited,
' and draws them shifted by OffsetX and OffsetY inside a clip.
Imports System.Xml.Serialization

<Serializable()> Public Class AGEDrawableGroup
    Inherits AGEDrawableGroupBase

    ''' <summary>
    ''' Makes the base's protected child list public and tags it so the XML serializer writes every
    ''' child as an AGEDrawable element.
    ''' </summary>
    <XmlElement(GetType(AGEDrawable))> _
    Public Overloads Property Objects() As ArrayList
        Get
            Return MyBase.Objects
        End Get
        Set(ByVal Value As ArrayList)
            MyBase.Objects = Value
        End Set
    End Property

    <XmlIgnore()> Public Overrides Property RotationAngle() As Single
        Get
            Return MyBase.RotationAngle
        End Get
        Set(ByVal Value As Single)
            ' Mask children keep their own angle; every other child gets the new one.
            Dim objDr As AGEDrawable
            For Each objDr In Objects
                If Not objDr.IsMask Then
                    objDr.RotationAngle = Value
                End If
            Next
            ' The children have turned, so the group box is rebuilt from them.
            RecalculateBounds()
        End Set
    End Property

    ''' <summary>
    ''' May return Single.NaN if it does not have homogeneous rotationAngle.
    ''' </summary>
    Friend ReadOnly Property HomogeneousRotationAngle() As Single
        Get
            ' An empty group reports 0, not NaN.
            If Count <= 0 Then
                Return 0
            Else
                ' -1 stands for "no child seen yet", so the first child always passes the
                ' comparison. For example, angles 30 and 30 give 30, while 30 and 45 give NaN.
                Dim objDr As AGEDrawable, sngPreviousRotationAngle As Single = -1
                For Each objDr In Objects
                    If sngPreviousRotationAngle >= 0 And objDr.RotationAngle <> sngPreviousRotationAngle Then
                        Return Single.NaN
                    Else
                        sngPreviousRotationAngle = objDr.RotationAngle
                    End If
                Next
                Return sngPreviousRotationAngle
            End If
        End Get
    End Property
End Class

''' <summary>
''' Warning: an empty reference does not have dimensions.
''' </summary>
<Serializable()> Public MustInherit Class AGEDrawableGroupBase
    Inherits AGEDrawable

#Region " Properties and Methods "

    Public Sub New()
        MyBase.New()
    End Sub

#Region " Objects "
    ''' <summary>
    ''' The group starts with an empty list, so Count and the loops work before anything is added.
    ''' </summary>
    Private mvar_arrObjects As ArrayList = New ArrayList()
    ''' <summary>
    ''' Protected, because if you make it public the compiler cannot know how to serialize it.
    ''' </summary>
    Protected Property Objects() As ArrayList
        Get
            Return mvar_arrObjects
        End Get
        Set(ByVal Value As ArrayList)
            mvar_arrObjects = Value
        End Set
    End Property
#End Region

#Region " item "
    ''' <summary>
    ''' Casts the ArrayList entry to AGEDrawable; an index outside 0 to Count-1 throws.
    ''' </summary>
    <XmlIgnore()> Default Public ReadOnly Property Item(ByVal intIndex As Integer) As AGEDrawable
        Get
            Return Me.Objects(intIndex)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Only marks the children; the group keeps no cached structure of its own.
    ''' </summary>
    Friend Overrides Sub ForceInternalStructureDirty()
        ' There are no internal structures, but all contained drawables
        Dim drw As AGEDrawable
        For Each drw In Objects
            drw.ForceInternalStructureDirty()
        Next
    End Sub

#Region " DrawMyself "

    ''' <summary>
    ''' Children are painted in list order, so later entries appear on top of earlier ones.
    ''' </summary>
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        Dim objDr As AGEDrawable
        For Each objDr In Objects
            objDr.Draw(gr, blnPrintableOnly, blnUseMask)
        Next
    End Sub

#End Region

#Region " DrawMovedOutline "
    Public Overrides Sub DrawMovedOutline(ByVal gr As System.Drawing.Graphics, _
                                          ByVal sngDeltaX As Single, _
                                          ByVal sngDeltaY As Single)
        Dim objDr As AGEDrawable
        For Each objDr In Objects
            objDr.DrawMovedOutline(gr, sngDeltaX, sngDeltaY)
        Next
    End Sub
#End Region

#Region " DrawResizedOutline "
    ''' <summary>
    ''' Maps the handle position dragged on the group to the matching position for one child, so
    ''' that every child's edge on the dragged side moves by the same amount as the group's edge.
    ''' For example, with group Top 100, child Top 120 and the N handle dragged to y=90, the child
    ''' gets y=110, so both move up by 10.
    ''' </summary>
    Friend Sub TransformResizePoint(ByVal objDr As AGEDrawable, _
                                              ByVal enuWhichGrab As AGEContext.GrabHandle, _
                                              ByVal sngHI_X As Single, _
                                              ByVal sngHI_Y As Single, _
                                              ByRef sngX As Single, _
                                              ByRef sngY As Single)
        ' A lone child fills the group, so it uses the dragged point unchanged.
        If Objects.Count = 1 Then
            sngX = sngHI_X
            sngY = sngHI_Y
            Exit Sub
        End If
        Select Case enuWhichGrab
            Case AGEContext.GrabHandle.NW, AGEContext.GrabHandle.NE, AGEContext.GrabHandle.N
                sngY = sngHI_Y + objDr.Top - Me.Top
            Case AGEContext.GrabHandle.SW, AGEContext.GrabHandle.S, AGEContext.GrabHandle.SE
                sngY = sngHI_Y + objDr.Bottom - Me.Bottom
            ' E and W handles do not move a top or bottom edge, so Y is passed through.
            Case Else
                sngY = sngHI_Y
        End Select
        Select Case enuWhichGrab
            Case AGEContext.GrabHandle.NW, AGEContext.GrabHandle.W, AGEContext.GrabHandle.SW
                sngX = sngHI_X + objDr.Left - Me.Left
            Case AGEContext.GrabHandle.SE, AGEContext.GrabHandle.E, AGEContext.GrabHandle.NE
                sngX = sngHI_X + objDr.Right - Me.Right
            ' N and S handles do not move a left or right edge, so X is passed through.
            Case Else
                sngX = sngHI_X
        End Select
    End Sub

    Friend Overrides Function DrawResizedOutline(ByVal gr As System.Drawing.Graphics, _
                                                 ByVal enuWhichGrab As AGEContext.GrabHandle, _
                                                 ByVal sngHI_X As Single, _
                                                 ByVal sngHI_Y As Single) As RectangleF
        ' A group with rotations returns this default, an all-zero rectangle, and draws nothing.
        DrawResizedOutline = Nothing
        Dim rect As RectangleF = System.Drawing.RectangleF.Empty
        If Objects.Count > 0 Then
            If HasRotations Then
                Exit Function
            End If
            Dim objDr As AGEDrawable
            Dim sngX, sngY As Single

            For Each objDr In Objects
                TransformResizePoint(objDr, enuWhichGrab, _
                                     sngHI_X, sngHI_Y, _
                                     sngX, sngY)

                Dim objRect As RectangleF = objDr.DrawResizedOutline(gr, enuWhichGrab, sngX, sngY)
                ' An empty rect marks "nothing collected yet", so the first child's outline starts
                ' the union.
                If rect.Equals(System.Drawing.RectangleF.Empty) Then
                    rect = objRect
                Else
                    rect = System.Drawing.RectangleF.Union(rect, objRect)
                End If
            Next
        End If
        Return rect
    End Function
#End Region

#Region " Move "
    ''' <summary>
    ''' The moved children change the group's extent, so Bounds is rebuilt. An empty group is left
    ''' as it is.
    ''' </summary>
    Friend Overrides Sub Move(ByVal sngDeltaX As Single, _
                              ByVal sngDeltaY As Single)
        If Objects.Count > 0 Then
            Dim objDr As AGEDrawable
            For Each objDr In Me.Objects
                objDr.Move(sngDeltaX, sngDeltaY)
            Next
            RecalculateBounds()
        End If
    End Sub
#End Region

#Region " Resize "
    Friend Overrides Sub Resize(ByVal enuWhichGrab As AGEContext.GrabHandle, _
                                ByVal sngHI_X As Single, _
                                ByVal sngHI_Y As Single)
        ' Resizing is refused when HasRotations is true, which matches DrawResizedOutline showing
        ' no outline in that case.
        If Objects.Count > 0 Then
            If HasRotations Then
                Exit Sub
            End If
            Dim objDr As AGEDrawable
            Dim sngX, sngY As Single

            For Each objDr In Me.Objects
                TransformResizePoint(objDr, enuWhichGrab, _
                                     sngHI_X, sngHI_Y, _
                                     sngX, sngY)
                objDr.Resize(enuWhichGrab, sngX, sngY)
            Next
            RecalculateBounds()
        End If
    End Sub
#End Region

#Region " BoundingPolygon "
    <XmlIgnore()> Public Overrides ReadOnly Property BoundingPolygon() As System.Drawing.PointF()
        Get
            ' With a single child, the group's outline is that child's own polygon, including its
            ' rotation.
            If Count = 1 Then
                Return CType(Objects(0), AGEDrawable).BoundingPolygon
            Else
                Return MyBase.BoundingPolygon
            End If
        End Get
    End Property

    <XmlIgnore()> Friend Overrides ReadOnly Property InflatedBoundingPolygon() As System.Drawing.PointF()
        Get
            If Count = 1 Then
                Return CType(Objects(0), AGEDrawable).InflatedBoundingPolygon
            Else
                Return MyBase.InflatedBoundingPolygon
            End If
        End Get
    End Property
#End Region

#Region " RotationAngle "
    ''' <summary>
    ''' With one child this reports the child's angle, otherwise 0. Assignments are discarded here;
    ''' AGEDrawableGroup overrides the setter to pass the angle on to its children.
    ''' </summary>
    <XmlIgnore()> Public Overrides Property RotationAngle() As Single
        Get
            If Count = 1 Then
                Return CType(Objects(0), AGEDrawable).RotationAngle
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property
#End Region

#Region " HasRotations "
    <XmlIgnore()> Public Overrides ReadOnly Property HasRotations() As Boolean
        Get
            If Count = 1 Then
                ' A single plain child counts as unrotated, so it can still be resized. A single
                ' nested group or ghost child falls through to the per-child check below.
                If TypeOf Objects(0) Is AGEDrawableGroup OrElse CType(Objects(0), AGEDrawable).IsGhost Then
                    ' You cannot read a (readonly) reference rotationAngle.
                Else
                    Return False
                End If
            End If
            Dim objDr As AGEDrawable
            For Each objDr In Objects
                If objDr.HasRotations Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
#End Region

#Region " Pick "
    ''' <summary>
    ''' Selects the group if any of its objects is picked.
    ''' </summary>
    ''' <returns>True if selected</returns>
    Public Overrides Function Pick(ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As Boolean
        ' A group that cannot be edited is never picked. Otherwise the first child hit ends the
        ' search.
        If Not Editable Then Return False
        Dim objDr As AGEDrawable
        For Each objDr In Objects
            If objDr.Pick(sngHI_X, sngHI_Y) Then Return True
        Next
        Return False
    End Function
#End Region

#Region " RecalcBounds "
    ''' <summary>
    ''' Builds Bounds as the union of each child's BoundingPolygon extent, so rotated children add
    ''' their turned corners. With no children, Bounds becomes the empty rectangle.
    ''' </summary>
    Public Sub RecalculateBounds()
        Dim rectBound As RectangleF = Rectangle.Empty
        Dim objDr As AGEDrawable
        For Each objDr In Me.Objects
            Dim gp As New Drawing2D.GraphicsPath()
            gp.AddLines(objDr.BoundingPolygon)
            If rectBound.Equals(System.Drawing.RectangleF.Empty) Then
                rectBound = gp.GetBounds()
            Else
                rectBound = System.Drawing.RectangleF.Union(rectBound, gp.GetBounds())
            End If
        Next
        Me.Bounds = rectBound
    End Sub
#End Region

#Region " Add "
    Public Sub Add(ByVal item As AGEDrawable)
        Objects.Add(item)
        RecalculateBounds()
    End Sub
#End Region

#Region " AddRange "
    Public Sub AddRange(ByVal objGroup As AGEDrawableGroup)
        ' Copies the element references, so the same drawables then sit in both groups.
        Objects.AddRange(objGroup.Objects)
        RecalculateBounds()
    End Sub
    Public Sub AddRange(ByVal items As ICollection(Of AGEDrawable))
        Objects.AddRange(items)
        RecalculateBounds()
    End Sub
#End Region

#Region " Clear "
    Public Sub Clear()
        Objects.Clear()
        RecalculateBounds()
    End Sub
#End Region

#Region " Contains "
    Public Function Contains(ByVal item As AGEDrawable) As Boolean
        Return Objects.Contains(item)
    End Function
#End Region

#Region " CopyTo "
    Public Sub CopyTo(ByVal array() As AGEDrawable, ByVal arrayIndex As Integer)
        Objects.CopyTo(array, arrayIndex)
    End Sub
#End Region

#Region " Count "
    <XmlIgnore()> Public ReadOnly Property Count() As Integer
        Get
            Return Objects.Count
        End Get
    End Property
#End Region

#Region " Remove "
    ''' <summary>
    ''' Returns False without touching Bounds when the item is absent; ArrayList.Remove removes only
    ''' the first occurrence.
    ''' </summary>
    Public Function Remove(ByVal item As AGEDrawable) As Boolean
        If Not Contains(item) Then
            Return False
        Else
            Objects.Remove(item)
            RecalculateBounds()
            Return True
        End If
    End Function
#End Region

#End Region

End Class

<Serializable()> Public Class AGEDrawableGroupReference
    Inherits AGEDrawableGroupBase

    Public Sub New()
        MyBase.New()
    End Sub

#Region " Properties and Methods "

#Region " OffsetX "
    ''' <summary>
    ''' Horizontal shift applied to the graphics before the referenced drawables are drawn;
    ''' serialized as an XML attribute.
    ''' </summary>
    <XmlAttribute()> Public OffsetX As Single = 0
#End Region

#Region " OffsetY "
    <XmlAttribute()> Public OffsetY As Single = 0
#End Region

#Region " Editable "
    ''' <summary>
    ''' Always False, and assignments are ignored, so the inherited Pick never selects a reference.
    ''' </summary>
    <XmlIgnore()> Public Overrides Property Editable() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
#End Region

#Region " IsSlaveOf "
    Public Function IsSlaveOf(ByVal objEd As AGEContext) As Boolean
        ' Recognises the link only by the Name that MakeSlaveOf writes.
        Return (Name = "SLAVEOF_" & objEd.Identifier)
    End Function
#End Region

#Region " MakeSlaveOf "
    ''' <summary>
    ''' Passing Nothing turns this into an empty reference. Otherwise the reference takes the
    ''' context's AllObjects as its children and the context's size in hundredths of an inch as its
    ''' own. Bounds are not rebuilt from the children here.
    ''' </summary>
    Public Sub MakeSlaveOf(ByVal objEd As AGEContext)
        If objEd Is Nothing Then
            Me.Name = "EmptyReference"
            Objects = New ArrayList()
        Else
            Me.Name = "SLAVEOF_" & objEd.Identifier
            Objects = objEd.AllObjects
            Me.Size = objEd.HundredthInchSize
        End If
    End Sub
#End Region

#Region " GetMaskPath "
    Friend Overrides Function GetMaskPath() As System.Drawing.Drawing2D.GraphicsPath
        GetMaskPath = AGEContext.GetMaskPath(Objects)
    End Function
#End Region

#Region " DrawMyself "

    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        Dim grState As Drawing2D.GraphicsState

        ' Save the graphics drawing state.
        grState = gr.Save()
        Dim regSaved As Region = gr.Clip

        ' The clip below is set after the translation, so it is given relative to the offset
        ' origin, with one unit of slack on every side.
        gr.TranslateTransform(OffsetX, OffsetY)
        gr.Clip = New Region(New RectangleF(-1, -1, Width + 2, Height + 2))
        If Objects.Count > 0 Then
            If blnUseMask Then
                Dim objPath As Drawing2D.GraphicsPath = GetMaskPath()
                ' When a mask path exists, its region replaces the rectangular clip rather than
                ' narrowing it.
                If Not objPath Is Nothing Then
                    gr.Clip = AGEContext.GetMaskRegion(objPath)
                End If
            End If

            MyBase.Draw(gr, blnPrintableOnly, blnUseMask)
        ElseIf Not blnPrintableOnly Then
            gr.DrawRectangle(svar_objOutlinePen, Left, Top, Width, Height)
        End If
        ' Restore the saved clipping region and graphics state.
        gr.Clip = regSaved
        gr.Restore(grState)
    End Sub
#End Region

#End Region

End Class
