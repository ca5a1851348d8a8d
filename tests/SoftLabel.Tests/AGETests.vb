Imports System.Collections.Specialized
Imports System.Reflection
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

''' <summary>
''' The graphic editor as SoftLabel uses it: a DordeRa on a form, with a context in millimetres.
''' </summary>
Public Class AGETests

    ''' <summary>
    ''' A text whose lines the test can read.
    ''' </summary>
    Private Class ProbeText
        Inherits AGEDrawableText
        ''' <summary>
        ''' Exposes the inherited mvar_objTextLines list so the tests can read how the text was
        ''' split into lines and pieces once it has been laid out.
        ''' </summary>
        Public ReadOnly Property Lines() As List(Of AGETextLine)
            Get
                Return mvar_objTextLines
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One Arial font at \fs20 (RTF sizes are in half-points, so 10 points), holding the field
    ''' [Name]; the locked-field test expects the text to split into three pieces around it.
    ''' </summary>
    Private Const RtfHello As String = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\pard\f0\fs20 Hello [Name]!}"

    ''' <summary>
    ''' Builds a visible 500 x 350 form with the editor docked to fill it. Gives the editor a
    ''' millimetre context with a 100 x 50 world and returns that context. The form comes back
    ''' through ByRef so each test can dispose of it in Finally. The unit is set before the world
    ''' size, and the reload test expects 100 x 50 when it reads the size in millimetres.
    ''' </summary>
    Private Shared Function NewEditor(ByRef objForm As Form) As AGEContext
        Dim objEditor As New DordeRa
        objForm = New Form With {.ClientSize = New Size(500, 350)}
        objEditor.Dock = DockStyle.Fill
        objForm.Controls.Add(objEditor)
        ' Showing the form creates the window handles and gives the controls real sizes, which
        ' DrawToBitmap and the reflected mouse calls need.
        objForm.Show()
        Dim objContext As New AGEContext
        objContext.SetMeasurementUnit(AGEContext.MeasurementUnits.Millimeters)
        objEditor.Context = objContext
        objContext.SetWorldSize(New SizeF(100, 50))
        ' Pumps pending layout and paint messages so the canvas is sized and drawn before a test
        ' uses it.
        Application.DoEvents()
        Return objContext
    End Function

    ''' <summary>
    ''' Every object gets the same 120 x 60 box at (sngX, sngY) before AddNew, so the tests can
    ''' predict bounds. For example, the dynamic image added at 70,70 must reload as (70, 70, 120,
    ''' 60).
    ''' </summary>
    Private Shared Function Add(ByVal objContext As AGEContext, ByVal objDr As AGEDrawable, ByVal sngX As Single, ByVal sngY As Single) As AGEDrawable
        objDr.Bounds = New RectangleF(sngX, sngY, 120, 60)
        objContext.AddNew(objDr)
        Return objDr
    End Function

    ''' <summary>
    ''' Walks the editor's fixed chain of named child controls down to the canvas that paints and
    ''' takes the mouse. A missing name returns Nothing, so the next .Controls call throws.
    ''' </summary>
    Private Shared Function Canvas(ByVal objForm As Form) As Control
        Return objForm.Controls(0).Controls("TorviTix1").Controls("ThePanel").Controls("PicCanvas")
    End Function

    ''' <summary>
    ''' OnMouseDown/Move/Up are protected members of Control, so they are reached by reflection with
    ''' non-public instance binding. This runs the canvas's own handlers with one click and no wheel
    ''' delta, without moving the real cursor.
    ''' </summary>
    Private Shared Sub SendMouse(ByVal objCtl As Control, ByVal strEvent As String, ByVal enuButton As MouseButtons, ByVal intX As Integer, ByVal intY As Integer)
        GetType(Control).GetMethod(strEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objCtl, New Object() {New MouseEventArgs(enuButton, 1, intX, intY, 0)})
    End Sub

    <Fact>
    Public Sub ObjectsUnitAndSizeComeBackFromXml()
        ' NewEditor runs before Try, so Finally never disposes a form that was never made.
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            ' Adds objects of many drawable kinds. Each polyline gets three points and is closed
            ' with Complete before it is added.
            Add(objContext, New AGEDrawableSegment, 10, 10)
            Dim objLine As New AGEDrawablePolyline(False), objPolygon As New AGEDrawablePolyline(True)
            For Each objP As AGEDrawablePolyline In New AGEDrawablePolyline() {objLine, objPolygon}
                objP.Add(New PointF(10, 10)) : objP.Add(New PointF(90, 20)) : objP.Add(New PointF(40, 80))
                objP.Complete()
                objContext.AddNew(objP)
            Next
            Add(objContext, New AGEDrawableRectangle With {.RoundingRadius = 5}, 20, 20)
            Add(objContext, New AGEDrawableEllipse With {.IsMask = True}, 0, 0)
            Add(objContext, New AGEDrawableText With {.RtfText = RtfHello}, 30, 30)
            Add(objContext, New AGEDrawableCurvedText With {.RtfText = RtfHello, .TextAngle = 30}, 40, 40)
            Add(objContext, New AGEDrawableBarcode With {.RtfText = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\pard\f0\fs20 400638133393}"}, 50, 50)
            Add(objContext, New AGEDrawableImage(New Bitmap(8, 8)), 60, 60)
            Add(objContext, New AGEDrawableDynamicImage With {.SourceType = SourceTypeEnum.DBPath, .SourceName = "Picture"}, 70, 70)
            ' Selects the segment (index 0), then adds the rounded rectangle (index 3) with False,
            ' which keeps the first selection. Group therefore joins exactly two objects, the
            ' Count checked after reload.
            objContext.SelectObject(objContext.AllObjects(0))
            objContext.SelectObject(objContext.AllObjects(3), False)
            Assert.True(objContext.Group())
            Dim strXml As String = objContext.SaveToXmlString()

            ' A fresh context, tied to no editor, reads the XML back.
            Dim objLoaded As New AGEContext
            Assert.True(objLoaded.LoadFromXmlString(strXml, True))
            Assert.Equal(AGEContext.MeasurementUnits.Millimeters, objLoaded.MeasurementUnit)
            Assert.Equal(100.0!, objLoaded.WorldSize(AGEContext.AssignableMeasurementUnits.Millimeters).Width, 3)
            Assert.Equal(50.0!, objLoaded.WorldSize(AGEContext.AssignableMeasurementUnits.Millimeters).Height, 3)
            ' The type sequences must match item for item. This checks that every object returned
            ' and that the saved order was kept.
            Assert.Equal(objContext.AllObjects.Cast(Of Object).Select(Function(o) o.GetType), objLoaded.AllObjects.Cast(Of Object).Select(Function(o) o.GetType))
            Dim objImage As AGEDrawableDynamicImage = objLoaded.AllObjects.OfType(Of AGEDrawableDynamicImage).Single
            ' SourceType is compared against the enum's integer value.
            Assert.Equal(CInt(SourceTypeEnum.DBPath), objImage.SourceType)
            Assert.Equal(New RectangleF(70, 70, 120, 60), objImage.Bounds)
            Assert.Equal(2, CType(objLoaded.AllObjects.OfType(Of AGEDrawableGroup).Single, AGEDrawableGroup).Count)
        Finally
            objForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UndoAndRedoFollowAddMoveAndGroup()
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            ' Builds an undo history of four steps: add A, add B, move A, group.
            Dim objA As AGEDrawable = Add(objContext, New AGEDrawableRectangle, 10, 10)
            Dim objB As AGEDrawable = Add(objContext, New AGEDrawableEllipse, 200, 10)
            objContext.SelectObject(objA)
            ' Shifts A from (10,10) to (15,17); the later undo and redo checks use these numbers.
            Assert.True(objContext.MoveSelectedObjects(5, 7))
            objContext.SelectObject(objA) : objContext.SelectObject(objB, False)
            Assert.True(objContext.Group())
            Assert.IsType(Of AGEDrawableGroup)(objContext.AllObjects.Cast(Of AGEDrawable).Single)

            Assert.True(objContext.Undo())          ' the group
            Assert.Equal(2, objContext.AllObjects.Count)
            Assert.True(objContext.Undo())          ' the move
            Assert.Equal(New PointF(10, 10), CType(objContext.AllObjects(0), AGEDrawable).Location)
            Assert.True(objContext.Undo())          ' the ellipse
            Assert.Equal(1, objContext.AllObjects.Count)
            ' Two redos restore the ellipse and then the move, so A is back at 15,17. The third
            ' redo restores the group and empties the redo list.
            Assert.True(objContext.Redo()) : Assert.True(objContext.Redo())
            Assert.Equal(New PointF(15, 17), CType(objContext.AllObjects(0), AGEDrawable).Location)
            Assert.True(objContext.Redo())
            Assert.False(objContext.CanRedo())

            objContext.SelectObject(objContext.AllObjects(0))
            ' Ungroup returns the members in their earlier order (rectangle, then ellipse) and
            ' keeps A's moved position.
            Assert.True(objContext.Ungroup())
            Assert.Equal({GetType(AGEDrawableRectangle), GetType(AGEDrawableEllipse)}, objContext.AllObjects.Cast(Of Object).Select(Function(o) o.GetType))
            Assert.Equal(New PointF(15, 17), CType(objContext.AllObjects(0), AGEDrawable).Location)

            ' A turned group of two is as tall as its turned members.
            objContext.SelectObject(objContext.AllObjects(0)) : objContext.SelectObject(objContext.AllObjects(1), False)
            Assert.True(objContext.Group())
            ' At 90 degrees each member's bounding polygon is a turned box. The group's Height
            ' must equal the vertical span of all those corners, to three decimals.
            objContext.RotationAngle = 90
            Dim objGroup As AGEDrawableGroup = objContext.AllObjects(0)
            Dim arrCorners As IEnumerable(Of PointF) = objGroup.Objects.Cast(Of AGEDrawable).SelectMany(Function(d) d.BoundingPolygon)
            Assert.Equal(arrCorners.Max(Function(p) p.Y) - arrCorners.Min(Function(p) p.Y), objGroup.Height, 3)
        Finally
            objForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LockedFieldTakesItsValueFromTextPieceNeeded()
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            ' StringDictionary stores keys in lower case, and the handler below matches the
            ' lower-case "name".
            Dim objFields As New StringDictionary
            objFields.Add("Name", "[Name]")
            objContext.SetLockedFields(objFields)
            Dim strName As String = "Mario Rossi"
            ' The lambda captures the local strName, so reassigning the variable changes what the
            ' next layout shows without touching the RTF.
            AddHandler objContext.TextPieceNeeded, Sub(objPiece As AGETextPiece)
                                                       If objPiece.Key = "name" Then objPiece.DisplayText = strName
                                                   End Sub
            Dim objText As New ProbeText With {.RtfText = RtfHello}
            Add(objContext, objText, 10, 10)

            ' Single also asserts that the short text fits on one line of the 120-wide box.
            Dim objPieces As List(Of AGETextPiece) = objText.Lines.Single.Pieces
            Assert.Equal({"Hello ", "Mario Rossi", "!"}, objPieces.Select(Function(p) p.DisplayText))
            Assert.Equal({False, True, False}, objPieces.Select(Function(p) p.Locked))
            Assert.Equal("[Name]", objPieces(1).Text)
            Assert.True(objText.ContainsKey("Name"))
            ' The pieces follow one another: the field's value pushes the "!" to the right.
            Assert.True(objPieces(2).Location.X > objPieces(1).Location.X + 20)

            ' A new value shows at the next paint, though the text is the same.
            strName = "Anna Bianchi"
            ' Forces a paint and lets it run before the assertion reads the rebuilt pieces.
            objContext.Invalidate() : Application.DoEvents()
            Assert.Equal("Anna Bianchi", objText.Lines.Single.Pieces(1).DisplayText)
        Finally
            objForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ParagraphFormatsSetInTheEditorReachTheLines()
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            ' Colour-table entry 1 is red (entry 0 is the default), \fs28 gives 14 points, and
            ' \par splits the text into two paragraphs. These produce the alignment, size and
            ' colour asserted below.
            Dim objText As New ProbeText With {.RtfText = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}{\colortbl;\red255\green0\blue0;}\pard\f0\fs28 one \cf1 red\par two}"}
            objText.Bounds = New RectangleF(10, 10, 200, 80)
            ' AddNew with True leaves the context in text editing with its rich edit box open.
            objContext.AddNew(objText, True)
            Assert.Equal(AGEContext.InteractStates.TextEditing, objContext.InteractState)
            Dim objEdit As AGERichTextBox = CType(objContext.EditBox, AGERichTextBox)
            ' Selecting one character of the first paragraph applies centring and 1.5 spacing to
            ' that paragraph only. The caret at the end, inside the second paragraph, therefore
            ' still reads 1.0.
            objEdit.Select(0, 1)
            objEdit.SelectionAlignment = HorizontalAlignment.Center
            objEdit.SelectionLineSpacing = 1.5!
            objEdit.Select(objEdit.TextLength, 0)
            Assert.Equal(1.0!, objEdit.SelectionLineSpacing)
            ' A selection spanning both paragraphs, whose spacings differ, reads 0.
            objEdit.Select(0, objEdit.TextLength)
            Assert.Equal(0.0!, objEdit.SelectionLineSpacing)
            ' Leaving text editing and painting lays the lines out again from the edited text,
            ' which the assertions then read.
            objContext.InteractState = AGEContext.InteractStates.Selecting
            objContext.Invalidate() : Application.DoEvents()

            Dim objLines As List(Of AGETextLine) = objText.Lines
            Assert.Equal(2, objLines.Count)
            Assert.Equal(HorizontalAlignment.Center, objLines(0).Alignment)
            Assert.Equal(HorizontalAlignment.Left, objLines(1).Alignment)
            Assert.Equal(1.5!, objLines(0).LineSpacing)
            Assert.Equal(1.0!, objLines(1).LineSpacing)
            Assert.Equal({"one ", "red"}, objLines(0).Pieces.Select(Function(p) p.Text))
            Assert.Equal(14.0!, objLines(0).Pieces(0).Font.Size)
            Assert.Equal(Color.Red.ToArgb, objLines(0).Pieces(1).ForeColor.ToArgb)
        Finally
            objForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AlignmentWorksWithTheCaretOnAWrappedLine()
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            Dim objText As New ProbeText With {.RtfText = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\pard\f0\fs28 one two three four five six seven eight}"}
            ' A 60-wide box makes the long line wrap, so the caret at the end sits on a later
            ' display line. Setting the alignment must keep both the new alignment and the caret
            ' position.
            objText.Bounds = New RectangleF(10, 10, 60, 80)
            objContext.AddNew(objText, True)
            Dim objEdit As AGERichTextBox = CType(objContext.EditBox, AGERichTextBox)
            objEdit.Select(objEdit.TextLength, 0)
            Assert.True(objEdit.GetLineFromCharIndex(objEdit.TextLength) > 0)
            objEdit.SelectionAlignment = HorizontalAlignment.Center
            Assert.Equal(HorizontalAlignment.Center, objEdit.SelectionAlignment)
            Assert.Equal(objEdit.TextLength, objEdit.SelectionStart)
        Finally
            objForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EditorInMillimetresShowsObjectsAndRulersAndDrawsARectangleWithTheMouse()
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            ' The blue 120 x 60 box at 10,10 covers pixel (60,40). Pixel (300,150) lies outside it
            ' but inside the 394 x 197 world, so it shows the white page.
            Add(objContext, New AGEDrawableRectangle With {.BackColor = Color.Blue}, 10, 10)
            Dim objCanvas As Control = Canvas(objForm)
            Application.DoEvents()
            ' 100 x 50 mm at zoom 1 and 100 dpi: 394 x 197 pixels.
            Assert.Equal(394, objContext.WorldSize(AGEContext.AssignableMeasurementUnits.Pixel).Width, 0)
            Dim objRuler As Syrivik.Windows.Forms.RulerControl = objForm.Controls(0).Controls("RulerControlHorizontal")
            Assert.True(objRuler.Visible)
            Assert.Equal(394, objRuler.EndValue, 0)
            Using bmp As New Bitmap(objCanvas.Width, objCanvas.Height)
                objCanvas.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(60, 40).ToArgb)
                Assert.Equal(Color.White.ToArgb, bmp.GetPixel(300, 150).ToArgb)
            End Using

            ' Arms drawing of a new rectangle. A press at (200,100), a drag to (260,150) and a
            ' release give a box 60 wide and 50 tall, which is added after the blue one and left
            ' selected.
            objContext.StartNewObject(New AGEDrawableRectangle)
            SendMouse(objCanvas, "OnMouseDown", MouseButtons.Left, 200, 100)
            SendMouse(objCanvas, "OnMouseMove", MouseButtons.Left, 260, 150)
            SendMouse(objCanvas, "OnMouseUp", MouseButtons.Left, 260, 150)
            Assert.Equal(2, objContext.AllObjects.Count)
            Dim objNew As AGEDrawable = objContext.AllObjects(1)
            Assert.Equal(200.5!, objNew.Left, 1)
            Assert.Equal(60.0!, objNew.Width, 1)
            Assert.Equal(50.0!, objNew.Height, 1)
            Assert.True(objContext.IsObjectSelected(objNew))
        Finally
            objForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MaskInsideTheBorderCutsAHole()
        Dim objForm As Form = Nothing
        Dim objContext As AGEContext = NewEditor(objForm)
        Try
            ' Draws onto a grey bitmap with a border, a blue box and a mask. The mask at 100,40
            ' covers (120,60), which also lies inside the blue box, so grey there shows the mask
            ' cleared everything beneath it. Pixel (50,50), outside the mask, stays blue.
            objContext.AddBorderObject(New AGEDrawableRectangle)
            Add(objContext, New AGEDrawableRectangle With {.BackColor = Color.Blue}, 10, 10)
            Add(objContext, New AGEDrawableRectangle With {.IsMask = True}, 100, 40)
            Using bmp As New Bitmap(400, 200), gr As Graphics = Graphics.FromImage(bmp)
                gr.Clear(Color.Gray)
                objContext.Draw(gr, False)
                Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(50, 50).ToArgb)
                Assert.Equal(Color.Gray.ToArgb, bmp.GetPixel(120, 60).ToArgb)
            End Using
        Finally
            objForm.Dispose()
        End Try
    End Sub

End Class
