Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports Syrivik.Windows.Forms
Imports Syrivik.Windows.Forms.OfficePickers
Imports Xunit

''' <summary>
''' New documents of this type take the name given here: the test expects "Notes1.tnote".
''' </summary>
<DocumentAttribute("Notes", ".tnote", 0, True)> _
Public Class TestNoteDocument
    Inherits MdiDocument

    Protected Overrides Function OnCreateView() As MdiViewForm
        Return New MdiViewForm
    End Function
End Class

''' <summary>
''' A document kept under a name it finds itself, as models are.
''' </summary>
<DocumentAttribute("Sketches", ".tsk", 1, False)> _
Public Class TestSketchDocument
    Inherits MdiDocument

    ''' <summary>
    ''' Records the path OnSaveDocument was given, after any replacement.
    ''' </summary>
    Public SavedTo As String

    Protected Overrides Function OnCreateView() As MdiViewForm
        Return New MdiViewForm
    End Function

    ''' <summary>
    ''' sFilePath is ByRef, so a blank path is replaced with the document's own name and handed
    ''' back; the test then expects FileName to be "own name.tsk".
    ''' </summary>
    Protected Overrides Function OnSaveDocument(ByRef sFilePath As String) As Boolean
        If sFilePath = "" Then sFilePath = "own name.tsk"
        SavedTo = sFilePath
        Return True
    End Function
End Class

Public Class TestParentForm
    Inherits MdiParentForm

    ''' <summary>
    ''' Exposes the protected Save As menu item so the test can click it and hook its AfterClick.
    ''' </summary>
    Public ReadOnly Property SaveAsItem() As MdiMenuItem
        Get
            Return m_menuItemFileSaveAs
        End Get
    End Property
End Class

Public Class WindowsFormsTests

    <Fact>
    Public Sub TranslateReadsTheApplicationResourcesOrGivesTheDefault()
        Syrivik.Resources.ResourceManager.InitTranslate("ApplicationStringResources")
        Try
            ' A key found in the resources gives its translation; COLOR_Lime gives back the
            ' default passed in.
            Assert.Equal("Rosso", Syrivik.Resources.ResourceManager.Translate("COLOR_Red", "Red"))
            Assert.Equal("Lime", Syrivik.Resources.ResourceManager.Translate("COLOR_Lime", "Lime"))
        Finally
            ' Switches to a resource name that is not found, so the table loaded here does not
            ' carry over into other tests.
            Syrivik.Resources.ResourceManager.InitTranslate("NoSuchStringResources")
        End Try
    End Sub

    <Fact>
    Public Sub ProgramStringResourcesHoldTheMessagesThatCallersLeaveToThem()
        ' The keys that the program translates with no text of its own ("???").
        For Each strKey As String In {"SqlFilter_MissingData", "SqlFilter_ConfirmReplace", "PRN_BadPage", "Model_CannotDeleteModel"}
            ' The key is passed as the failure message so a failing run names the missing entry.
            Assert.False(String.IsNullOrEmpty(Global.SoftLabel.My.Resources.ApplicationStringResources.ResourceManager.GetString(strKey)), strKey)
        Next
    End Sub

    ''' <summary>
    ''' Calls the protected OnMouseUp through reflection, as if the left button were released at
    ''' (intX, intY) on objControl.
    ''' </summary>
    Private Shared Sub ClickAt(ByVal objControl As Control, ByVal intX As Integer, ByVal intY As Integer)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objControl, New Object() {New MouseEventArgs(MouseButtons.Left, 1, intX, intY, 0)})
    End Sub

    <Fact>
    Public Sub ColorPickerPicksFromItsGrid()
        Dim objPicker As New ColorPicker.ToolStripColorPicker
        objPicker.Color = Color.White
        Dim intFired As Integer
        AddHandler objPicker.SelectedColorChanged, Sub(s, e) intFired += 1
        ' The colour grid is the control hosted in the first drop-down item.
        Dim objGrid As Control = CType(objPicker.DropDown.Items(0), ToolStripControlHost).Control

        ' The second cell of the second row: Orange
        ClickAt(objGrid, 4 + 18 + 9, 4 + 22 + 4 + 18 + 9)
        Assert.Equal(Color.FromArgb(255, 255, &H66, 0), objPicker.Color)
        ' The top row: Transparent
        ClickAt(objGrid, 40, 10)
        ' Transparent is told apart by its alpha of 0, not by its RGB.
        Assert.Equal(0, objPicker.Color.A)
        ' One SelectedColorChanged event for each of the two picks.
        Assert.Equal(2, intFired)
    End Sub

    <Fact>
    Public Sub HatchComboPicksAPatternOrNone()
        Dim objCombo As HatchStyleComboBox.HSComboBox = New HatchStyleComboBox.HSToolStripComboBox().HSComboBoxControl
        Dim intFired As Integer
        AddHandler objCombo.SelectedIndexChanged, Sub(s, e) intFired += 1
        ' The last item is SolidDiamond.
        objCombo.SelectedIndex = objCombo.Items.Count - 1
        Assert.Equal(HatchStyle.SolidDiamond, objCombo.HatchStyle)
        ' A value of -1 selects index 0, the "no pattern" entry.
        objCombo.HatchStyle = CType(-1, HatchStyle)
        Assert.Equal(0, objCombo.SelectedIndex)
        ' One event for each of the two changes of index.
        Assert.Equal(2, intFired)
    End Sub

    <Fact>
    Public Sub DashComboPicksAStyle()
        Dim objCombo As DashStyleComboBox.DSComboBox = New DashStyleComboBox.DSToolStripComboBox().DSComboBoxControl
        Dim intFired As Integer
        AddHandler objCombo.SelectedIndexChanged, Sub(s, e) intFired += 1
        ' Index 2 maps to DashStyle.Dot, and the change raises exactly one event.
        objCombo.SelectedIndex = 2
        Assert.Equal(DashStyle.Dot, objCombo.DashStyle)
        Assert.Equal(1, intFired)
    End Sub

    <Fact>
    Public Sub RulerShowsItsSelectedRangeAsABand()
        Using objRuler As New RulerControl
            objRuler.Size = New Size(200, 20)
            objRuler.StartValue = 0
            objRuler.EndValue = 100
            ' With 0..100 spread over 200 pixels, the range 25..50 covers about x = 50 to 100, so
            ' x = 75 is inside the band and x = 150 is outside it.
            objRuler.SelectedRange = New PointF(25, 50)
            Using objBitmap As New Bitmap(200, 20)
                objRuler.DrawToBitmap(objBitmap, New Rectangle(0, 0, 200, 20))
                Assert.Equal(SystemColors.Highlight.ToArgb, objBitmap.GetPixel(75, 8).ToArgb)
                Assert.NotEqual(SystemColors.Highlight.ToArgb, objBitmap.GetPixel(150, 8).ToArgb)
                ' An empty range removes the band; the same bitmap is drawn over again.
                objRuler.SelectedRange = PointF.Empty
                objRuler.DrawToBitmap(objBitmap, New Rectangle(0, 0, 200, 20))
                Assert.NotEqual(SystemColors.Highlight.ToArgb, objBitmap.GetPixel(75, 8).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ParentFormCreatesSavesAndClosesDocumentsByExtension()
        Using objForm As New TestParentForm
            ' Silent keeps the form from asking anything, so closing a modified document cannot
            ' block the test.
            objForm.Silent = True
            objForm.Show()
            ' An extension that no DocumentAttribute declares gives Nothing.
            Assert.Null(objForm.CreateEmptyDocument("x.unknown"))
            ' Only the extension chooses the type; the name is replaced by the one built from the
            ' attribute.
            Dim objNote As MdiDocument = objForm.CreateEmptyDocument("$$%$$.tnote")
            Assert.IsType(Of TestNoteDocument)(objNote)
            Assert.Equal("Notes1.tnote", objNote.FileName)

            Dim objSketch As TestSketchDocument = Assert.IsType(Of TestSketchDocument)(objForm.CreateEmptyDocument("Sketch1.tsk"))
            Assert.Contains(objSketch, MdiDocument.Documents)
            Dim objView As MdiViewForm = objForm.MdiChildren.OfType(Of MdiViewForm).First(Function(v) v.Document Is objSketch)
            ' Activating the sketch's view and letting messages run makes Save As act on the
            ' sketch.
            objView.Activate()
            Application.DoEvents()

            ' Save As on a document that finds its own name, then AfterClick
            objSketch.Modified = True
            Dim blnAfterClick As Boolean
            ' FilePath is checked inside AfterClick, so the save must have finished before
            ' AfterClick is raised.
            AddHandler objForm.SaveAsItem.AfterClick, Sub(s, e) blnAfterClick = (objSketch.FilePath = "own name.tsk")
            objForm.SaveAsItem.PerformClick()
            Assert.True(blnAfterClick)
            Assert.False(objSketch.Modified)
            Assert.Equal("own name.tsk", objSketch.FileName)

            ' Closing a modified document asks nothing when silent, and lets it go
            objSketch.Modified = True
            objView.Close()
            ' Closing the view also removes the document from the shared Documents list.
            Assert.DoesNotContain(objSketch, MdiDocument.Documents)
            objForm.Close()
        End Using
    End Sub

End Class
