' Holds the image, list, polyline and rectangle drawables, and the XML round trip for a list of
' drawables. An image drawable stores its bitmap and writes it into the XML as a Base64 "Picture"
' document in one attribute. The same property reads the attribute back. AGEDrawableList
' serializes its untyped Objects list with a serializer built once. That serializer gives each
' registered drawable type its own element. A polyline grows point by point through Add and is
' finished by Complete. Every change to the points rebuilds Bounds, and drawing works on a
' transformed copy of the points. A rectangle draws itself and its move and resize outlines as a
' path with rounded corners, using its RoundingRadius.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization

<Serializable()> Public MustInherit Class AGEDrawableImageBase
    Inherits AGEDrawable

    ''' <summary>
    ''' The bitmap this drawable paints; Nothing means there is nothing to paint and no size.
    ''' </summary>
    Protected Friend mvar_objImage As Image

#Region " Properties and Methods "

#Region " OriginalSizeHI "
    ''' <summary>
    ''' OriginalSizeHI returns the original size of
    ''' the image in hundredth of inches, not a printer dependent size.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OriginalSizeHI() As SizeF
        Get
            If Not mvar_objImage Is Nothing Then
                Try
                    ' Converts pixels to hundredths of an inch at the image's own resolution. For
                    ' example, 300 px at 150 dpi gives 300 × 100 / 150 = 200, which is 2 inches.
                    ' With no image the result stays 0 × 0. If reading the image throws, the
                    ' result keeps whatever was set before the failure.
                    OriginalSizeHI = mvar_objImage.Size
                    OriginalSizeHI.Width = OriginalSizeHI.Width * (100.0 / mvar_objImage.HorizontalResolution)
                    OriginalSizeHI.Height = OriginalSizeHI.Height * (100.0 / mvar_objImage.VerticalResolution)
                Catch
                End Try
            End If
        End Get
    End Property
#End Region

#Region " Draw "
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        ' Printability is checked here, which is why the base is then called with blnPrintableOnly
        ' False.
        If blnPrintableOnly AndAlso Not Printable Then Exit Sub
        MyBase.Draw(gr, False, blnUseMask)
        ' Ghosts and drawables with no image only get what the base call drew.
        If IsGhost Or mvar_objImage Is Nothing Then Exit Sub

        Dim sngCenterX, sngCenterY, sngHalfPen As Single
        ' Save the graphics drawing state.
        Dim grState As Drawing2D.GraphicsState = gr.Save

        sngCenterX = Left + Width / 2.0
        sngCenterY = Top + Height / 2.0
        sngHalfPen = PenWidth / 2
        ' Rotation is applied around the drawable's centre, so the destination rectangle below is
        ' given relative to that centre.
        gr.TranslateTransform(sngCenterX, sngCenterY)
        gr.RotateTransform(RotationAngle)
        ' The image is inset by the margin plus half the pen on each side. For example, Width 200,
        ' Margins.Width 10 and PenWidth 4 give an inset of 12, so the image runs from x = -88 over
        ' a width of 176.
        gr.DrawImage(mvar_objImage, _
                     New RectangleF(Left - sngCenterX + Margins.Width + sngHalfPen, _
                                    Top - sngCenterY + Margins.Height + sngHalfPen, _
                                    Width - (Margins.Width + sngHalfPen) * 2, _
                                    Height - (Margins.Height + sngHalfPen) * 2), _
                     New RectangleF(0, 0, mvar_objImage.Width, mvar_objImage.Height), _
                     GraphicsUnit.Pixel)

        ' Restore the graphics drawing state.
        gr.Restore(grState)
    End Sub
#End Region

#End Region

End Class

<Serializable()> Public Class AGEDrawableImage
    Inherits AGEDrawableImageBase

#Region " Properties and Methods "

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reading ImageXml and assigning it back encodes the image and decodes it again. Afterwards
    ''' the drawable holds an image rebuilt from its own saved bytes, independent of the object
    ''' passed in.
    ''' </summary>
    Public Sub New(ByVal objImage As Image)
        mvar_objImage = objImage
        ImageXml = ImageXml
    End Sub

    ''' <summary>
    ''' With blnReference True the image object is kept as given, without the encode-and-decode
    ''' round trip.
    ''' </summary>
    Friend Sub New(ByVal objImage As Image, ByVal blnReference As Boolean)
        mvar_objImage = objImage
        If Not blnReference Then
            ImageXml = ImageXml
        End If
    End Sub

#Region " Image "
    <XmlIgnore()> Friend Property Image() As Image
        Get
            Image = mvar_objImage
        End Get
        Set(ByVal Value As Image)
            mvar_objImage = Value
        End Set
    End Property
#End Region

#Region " ImageXml "
    ''' <summary>
    ''' The getter writes a standalone XML document whose Picture element carries the Base64 bytes
    ''' and their count. The setter reads such a document back into an image. Both sides swallow
    ''' errors: the getter then returns an empty string and the setter leaves no image.
    ''' </summary>
    <XmlAttribute("Image")> Public Property ImageXml() As String
        Get
            Try
                Dim sw As New StringWriter
                Dim xml As New XmlTextWriter(sw)

                xml.WriteStartDocument(True)
                xml.WriteStartElement("Picture")
                xml.WriteAttributeString("Encoding", "Base64")

                Dim ms As New MemoryStream
                Try
                    ' Saving in the image's own format can fail, for example for images created in
                    ' memory, so BMP is used as the fallback.
                    mvar_objImage.Save(ms, mvar_objImage.RawFormat)
                Catch
                    mvar_objImage.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
                End Try
                Dim bytes(ms.Length - 1) As Byte
                bytes = ms.ToArray

                ' The byte count lets the reader size its buffer before decoding.
                xml.WriteAttributeString("NumBytes", bytes.Length)
                xml.WriteBase64(bytes, 0, bytes.Length)

                xml.WriteEndElement()
                xml.WriteEndDocument()
                xml.Close()
                ImageXml = sw.ToString()
            Catch
                ImageXml = ""
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                Dim sr As New StringReader(Value)
                Dim xml As New XmlTextReader(sr)
                ' No external resolver, so nothing referenced by the XML text is fetched while
                ' reading.
                xml.XmlResolver = Nothing

                While xml.Read()
                    If xml.Name = "Picture" Then
                        ' Only the first Picture element is decoded; the loop stops after it.
                        Dim intNumBytes As Long = CLng(xml.GetAttribute("NumBytes"))
                        ' The decoded data can never be longer than the text that holds it.
                        If intNumBytes < 0 OrElse intNumBytes > Value.Length Then
                            ' Thrown here and caught below, so a bad count leaves the drawable
                            ' with no image.
                            Throw New FormatException()
                        End If
                        Dim bytes(intNumBytes - 1) As Byte
                        xml.ReadBase64(bytes, 0, intNumBytes)

                        Dim ms As New MemoryStream(bytes)

                        mvar_objImage = Image.FromStream(ms)
                        Exit While
                    End If
                End While
                xml.Close()
            Catch ex As Exception
                mvar_objImage = Nothing
            End Try
        End Set
    End Property
#End Region

#End Region

End Class

<Serializable()> Public Class AGEDrawableList

    <XmlElement(GetType(AGEDrawable))> Public Objects As ArrayList = New ArrayList()

#Region " Properties and Methods "

    ''' <summary>
    ''' Built only once, on the first call, from the types registered at that moment; types
    ''' registered later are not included. The framework does not cache XmlSerializer instances made
    ''' with overrides, so keeping this one avoids building a new one for every save and load.
    ''' </summary>
    Private Shared svar_objOverrideSerializer As XmlSerializer = Nothing
    Private Shared Function CreateOverrideSerializer() As XmlSerializer
        If svar_objOverrideSerializer Is Nothing Then
            Dim attrs As New XmlAttributes
            Dim attrOverrides As New XmlAttributeOverrides

            ' Each registered type becomes its own element choice for Objects, so the untyped
            ' ArrayList entries are written and read with their real classes.
            For Each clsType As Type In TorviTixSerializer.svar_typClassesToSerialize
                Dim xmlItem As New XmlElementAttribute(clsType)
                attrs.XmlElements.Add(xmlItem)
            Next clsType

            attrOverrides.Add(GetType(AGEDrawableList), "Objects", attrs)
            svar_objOverrideSerializer = New XmlSerializer(GetType(AGEDrawableList), attrOverrides)
        End If

        Return svar_objOverrideSerializer
    End Function


#Region " Save "

    Public Function SaveToXmlString() As String
        Try
            Dim s As XmlSerializer = CreateOverrideSerializer()
            Dim w2 As New System.IO.StringWriter
            s.Serialize(w2, Me)
            w2.Close()
            SaveToXmlString = w2.ToString

        Catch e As Exception
            ' Error details are shown only while a debugger is attached. Otherwise the failure
            ' shows only as the empty result.
            If Diagnostics.Debugger.IsAttached Then
                If MessageBox.Show(e.Message & vbCrLf & "Show internal error?", "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    MessageBox.Show(IIf(e.InnerException Is Nothing, e, e.InnerException).ToString, "Internal Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            SaveToXmlString = ""
        End Try
    End Function

#End Region

#Region " Load "

    Public Shared Function LoadFromXmlString(ByVal strXml As String) As AGEDrawableList
        Dim r As System.IO.StringReader
        Try
            Dim s As XmlSerializer = CreateOverrideSerializer()
            r = New System.IO.StringReader(strXml)
            Dim adlist As AGEDrawableList = CType(s.Deserialize(r), AGEDrawableList)
            r.Close()

            LoadFromXmlString = adlist

        Catch e As Exception
            If Diagnostics.Debugger.IsAttached Then
                If MessageBox.Show(e.Message & vbCrLf & "Show internal error?", "Save Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    MessageBox.Show(IIf(e.InnerException Is Nothing, e, e.InnerException).ToString, "Internal Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            ' Callers must expect Nothing when the XML cannot be read.
            LoadFromXmlString = Nothing
        End Try
    End Function

#End Region

#End Region

End Class
#Region " DrawablePolyline "
''' <summary>
''' DrawablePolyline is used by the Polyline tool.
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class AGEDrawablePolyline
    Inherits AGEDrawable

    <XmlAttribute()> Public Closed As Boolean = False
    ''' <summary>
    ''' Points in drawing units. The constructor starts it as an empty array, never Nothing, so the
    ''' Length checks below always work.
    ''' </summary>
    <XmlArray()> Public Points() As PointF

#Region " Descriptor "
    Protected Friend Sub RecalculateBounds()
        Dim gp As New Drawing2D.GraphicsPath
        ' Bounds always follow the current points. Every change to the points calls this method.
        gp.AddLines(Points)
        Bounds = gp.GetBounds
    End Sub
#End Region

#Region " Properties and Methods "

#Region " Location "
    <XmlIgnore()> Public Overrides Property Location() As System.Drawing.PointF
        Get
            Location = MyBase.Location
        End Get
        Set(ByVal Value As System.Drawing.PointF)
            MyBase.Location = Value
            ' A polyline with no points yet takes the new location as its first point.
            If Points.Length <= 0 Then
                ReDim Points(0)
                Points(0) = Value
            End If
        End Set
    End Property
#End Region

#Region " Pick "
    Public Overrides Function Pick(ByVal sngHI_X As Single, ByVal sngHI_Y As Single) As Boolean
        If Not Editable Then Return False
        ' A purely horizontal or vertical polyline has almost no area, so it counts as hit within
        ' 1 unit of the diagonal of its bounds. For example, with bounds from (10,5) to (50,5), a
        ' click at (30,5.8) is 0.8 away and is picked.
        If Width < 0.001 Or Height < 0.001 Then
            Return Math.PointToSegmentDistance(sngHI_X, sngHI_Y, X, Y, X + Width, Y + Height) <= 1
        Else
            Return MyBase.Pick(sngHI_X, sngHI_Y)
        End If
    End Function
#End Region

#Region " Add "
    Public Overridable Sub Add(ByVal objPt As PointF)
        Dim intIdx As Integer = Points.Length

        If intIdx > 0 Then
            ' Only a repeat of the last point is refused; earlier points may recur.
            If objPt.Equals(Points(intIdx - 1)) Then
                'No duplicate points allowed
                Exit Sub
            End If
        End If
        ReDim Preserve Points(intIdx)
        Points(intIdx) = objPt
        RecalculateBounds()
    End Sub
#End Region

#Region " Complete "
    ''' <summary>
    ''' This function is needed to check the minimum
    ''' number of points before we get the ewOtherEndpoint
    ''' cursor. It is called by the AGEToolPolyline.
    ''' </summary>
    ''' <returns>True if polyline is valid.</returns>
    ''' <remarks></remarks>
    Public Overridable Function Complete() As Boolean
        ' A closed shape needs at least 3 points. The copy of the first point added to close it is
        ' skipped if the last point already equals the first. For example, A, B, C becomes A, B,
        ' C, A.
        If Closed Then
            If Points.Length < 3 Then Return False
            Add(Points(0))
            Return True
        End If
        ' An open polyline needs at least two points to form a segment.
        If Points.Length < 2 Then Return False
        Return True
    End Function
#End Region

#Region " Move "
    Friend Overrides Sub Move(ByVal sngDeltaX As Single, ByVal sngDeltaY As Single)
        Dim sz As New SizeF(sngDeltaX, sngDeltaY)
        Dim idx As Integer
        For idx = 0 To Points.Length - 1
            Points(idx) = PointF.Add(Points(idx), sz)
        Next
        RecalculateBounds()
    End Sub
#End Region

#Region " DrawMyself "
    Protected Friend Sub DrawMyself(ByVal gr As System.Drawing.Graphics, Optional ByVal blnFill As Boolean = True)
        'Little bugfix: you can click once in the drawing area with Polyline tool and the MouseUp w/in tool will get
        'hold of it, thinking it was a valid drawing area area.  So ReDim would fail with an error in DrawingTool.PositionMouseDown.
        If Me.Points.Length <= 1 Then
            Exit Sub
        End If

        Dim grState As Drawing2D.GraphicsState

        ' Save the graphics drawing state.
        grState = gr.Save

        ' Calculate the center of the rectangle.
        Dim Points As PointF()

        ' Transforms a copy of the points so the stored points stay unchanged. Ghosts are drawn
        ' untransformed.
        If Not Me.IsGhost AndAlso (Me.RotationAngle <> 0 _
        Or Me.FlipHorizontal _
        Or Me.FlipVertical) Then
            ' Translate to the center of the rectangle.
            ' Rotate.
            ' Translate back.
            Points = CType(Me.Points.Clone, System.Drawing.PointF())
            Dim m As Drawing2D.Matrix = New Drawing2D.Matrix()
            Dim sngCenterX As Single = Me.Left + Me.Width / 2.0
            Dim sngCenterY As Single = Me.Top + Me.Height / 2.0
            ' Matrix calls prepend by default, so each point is first moved by minus the centre,
            ' then flipped, then rotated, then moved back. For example, a horizontal flip with
            ' centre x 50 sends x 30 to -20, then 20, then 70.
            m.Translate(sngCenterX, sngCenterY)
            m.Rotate(Me.RotationAngle)
            Dim scale As Drawing2D.Matrix = New Drawing2D.Matrix(IIf(Me.FlipHorizontal, -1, 1), 0, 0, IIf(Me.FlipVertical, -1, 1), 0, 0)
            m.Multiply(scale)
            m.Translate(-sngCenterX, -sngCenterY)
            m.TransformPoints(Points)
        Else
            Points = Me.Points
        End If

        If blnFill Then
            ' FillPolygon closes the shape itself. DrawLines leaves it open, which is why Complete
            ' appends the first point to closed polylines.
            gr.FillPolygon(Brush, Points)
        End If
        gr.DrawLines(mvar_objPen, Points)

        ' Restore the graphics drawing state.
        gr.Restore(grState)
    End Sub

    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        If blnPrintableOnly AndAlso Not Printable Then Exit Sub
        ' Only closed polylines are filled.
        DrawMyself(gr, Closed)
    End Sub
#End Region

#Region " DrawConstructingOutline "
    ''' <summary>
    ''' The DrawConstructingOutline creates the drawing
    ''' while making it. It includes only the wire frame
    ''' of the polyline along with a temporary segment to add.
    ''' </summary>
    ''' <param name="gr"></param>
    ''' <param name="enuWhichGrab"></param>
    ''' <param name="sngHI_X"></param>
    ''' <param name="sngHI_Y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DrawConstructingOutline(ByVal gr As System.Drawing.Graphics, _
                                                      ByVal enuWhichGrab As Integer, _
                                                      ByVal sngHI_X As Single, _
                                                      ByVal sngHI_Y As Single) As RectangleF
        'Draw the polyline at present state
        DrawMyself(gr, False)

        ' Draw the last segment.
        Dim nLast As Integer = Points.Length - 1
        ' A rubber-band segment from the last fixed point to the cursor, drawn with the shared
        ' outline pen.
        gr.DrawLine(AGEDrawable.svar_objOutlinePen, Points(nLast).X, Points(nLast).Y, sngHI_X, sngHI_Y)

        ' Return the bounding rectangle.
        Dim rectOld As RectangleF = Bounds
        Dim rectNew As New RectangleF(sngHI_X, sngHI_Y, 0, 0)
        ' A zero-size rectangle at the cursor extends the union to include that point. For
        ' example, bounds (0,0,10,10) with the cursor at (20,5) give (0,0,20,10).
        Return RectangleF.Union(rectOld, rectNew)
    End Function
#End Region

#End Region

    Public Sub New()
        ' Starts with an empty array rather than Nothing.
        ReDim Points(-1)
    End Sub
    Public Sub New(ByVal blnClosed As Boolean)
        Me.New()
        Me.Closed = blnClosed
    End Sub

End Class
#End Region

<Serializable()> Public Class AGEDrawableRectangle
    Inherits AGEDrawable

    Public Sub New()
    End Sub

#Region " Rounded rectangles "
    Private mvar_sngRoundingRadius As Single = 0

    ''' <summary>
    ''' The rounding radius changes the rectangle in a rounded rectangle.
    ''' </summary>
    ''' <value>The rounding radius in Hi units.</value>
    ''' <returns></returns>
    ''' <remarks>This value is serialized too.</remarks>
    <XmlAttribute()> Public Overridable Property RoundingRadius() As Single
        Get
            RoundingRadius = mvar_sngRoundingRadius
        End Get
        Set(ByVal Value As Single)
            mvar_sngRoundingRadius = Value
            ' Changing the radius changes the shape, so the internal structure is marked for
            ' rebuilding.
            MyBase.mvar_blnInternalStructureDirty = True
        End Set
    End Property

    <XmlAttribute()> _
    Public NotOverridable Overrides Property IsMask() As Boolean
        Get
            IsMask = MyBase.IsMask
        End Get
        Set(ByVal Value As Boolean)
            ' The setter writes the inherited field directly; NotOverridable stops subclasses from
            ' changing this property.
            mvar_blnIsMask = Value
        End Set
    End Property

    Friend Overrides Function GetMaskPath() As System.Drawing.Drawing2D.GraphicsPath
        Dim objRoundedPath As New Drawing.Drawing2D.GraphicsPath()

        ' The mask matches what is drawn: the bounds with the same rounded corners.
        objRoundedPath.AddRoundedRectangle(Bounds, RoundingRadius)
        GetMaskPath = objRoundedPath.Path
    End Function
#End Region

#Region " DrawAsRectangle "
    ''' <summary>
    ''' Draws the rectangle, with rounded corners
    ''' when the rounding radius is greater than zero.
    ''' </summary>
    ''' <param name="gr">The graphics to draw into.</param>
    Protected Overridable Sub DrawAsRectangle(ByVal gr As Graphics)
        Dim rect As RectangleF = Bounds
        Dim grState As Drawing2D.GraphicsState

        'The 'normal' case.
        ' Save the graphics state.
        grState = gr.Save
        ' The rotation is applied after the state is saved, so the restore below keeps it from
        ' reaching later drawing.
        RotateTransform(gr, rect)

        ' A radius of 0 or less draws a plain rectangle instead of a path.
        If Me.RoundingRadius > 0 Then
            Dim objRoundedRectangle As New Drawing.Drawing2D.GraphicsPath()

            objRoundedRectangle.AddRoundedRectangle(rect, Me.RoundingRadius)
            Dim objPath As Drawing2D.GraphicsPath = objRoundedRectangle.Path()
            gr.FillPath(Brush, objPath)
            gr.DrawPath(mvar_objPen, objPath)
        Else
            ' Fill and draw the rectangle.
            gr.FillRectangle(Brush, rect)
            gr.DrawRectangle(mvar_objPen, rect.X, rect.Y, rect.Width, rect.Height)
        End If

        ' Restore the graphics state.
        gr.Restore(grState)
    End Sub

    ' Draws with the rounding radius; MyClass keeps the text's ghost fill out of it.
    Public Overrides Sub Draw(ByVal gr As Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        If blnPrintableOnly AndAlso Not Printable Then Exit Sub
        ' MyClass calls this class's DrawAsRectangle even when a subclass overrides it.
        MyClass.DrawAsRectangle(gr)
    End Sub
#End Region

#Region " DrawMovedOutline "
    Public Overrides Sub DrawMovedOutline(ByVal gr As System.Drawing.Graphics, _
                                          ByVal sngDeltaX As Single, _
                                          ByVal sngDeltaY As Single)
        Dim rect As RectangleF = Bounds
        Dim grState As Drawing2D.GraphicsState

        ' Save the graphics state.
        grState = gr.Save
        ' Move the rectangle by the indicated amount.
        gr.TranslateTransform(sngDeltaX, sngDeltaY)
        RotateTransform(gr, rect)

        ' Draw the rectangle outline.
        Dim objRoundedRectangle As New Drawing.Drawing2D.GraphicsPath()

        objRoundedRectangle.AddRoundedRectangle(rect, RoundingRadius)
        Dim objPath As Drawing2D.GraphicsPath = objRoundedRectangle.Path()
        gr.DrawPath(AGEDrawable.svar_objOutlinePen, objPath)
        ' Restore the graphics state.
        gr.Restore(grState)
    End Sub
#End Region

#Region " DrawResizedOutline "
    Friend Overrides Function DrawResizedOutline(ByVal gr As System.Drawing.Graphics, _
                                                 ByVal enuWhichGrab As AGEContext.GrabHandle, _
                                                 ByVal sngHI_X As Single, _
                                                 ByVal sngHI_Y As Single) _
                                                 As RectangleF

        ' The outline is drawn where the rectangle would lie after the resize, and that rectangle
        ' is returned to the caller.
        Dim rect As RectangleF = ResizedBounds(enuWhichGrab, sngHI_X, sngHI_Y)
        Dim grState As Drawing2D.GraphicsState

        ' Save the graphics state.
        grState = gr.Save
        RotateTransform(gr, rect)

        ' Draw the rectangle outline.
        Dim objRoundedRectangle As New Drawing.Drawing2D.GraphicsPath()

        objRoundedRectangle.AddRoundedRectangle(rect, RoundingRadius)
        Dim objPath As Drawing2D.GraphicsPath = objRoundedRectangle.Path()
        gr.DrawPath(AGEDrawable.svar_objOutlinePen, objPath)

        ' Restore the graphics state.
        gr.Restore(grState)

        ' Return the bounding rectangle.
        Return rect
    End Function
#End Region
End Class
