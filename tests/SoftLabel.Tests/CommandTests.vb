Imports System.IO
Imports System.Reflection
Imports SoftLabel
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

''' <summary>
''' The commands of the tool bars and menus, sent as FormMain and FormProject send them, and the
''' rules of the dialogs they open.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' The main window with a one-label project (label 4 x 3 inches on a 8.27 x 11.69 sheet) open.
    ''' </summary>
    Private Shared Function MainWithProject() As FormMain
        ' The project holds one 400 by 300 label on an 827 by 1169 page, in the hundredths of an
        ' inch that the summary gives.
        Dim objProject As New ProjectContext
        objProject.Resize(New TorviTix, New SizeF(827, 1169), New PointF(0, 0), GetType(AGEDrawableRectangle), New SizeF(400, 300), 0, 1, 1, 0, 0, _
                          AGEContext.MeasurementUnits.Millimeters, "Master", 1, False)
        ' The GUID, in its "N" form of 32 hex digits, gives each call a fresh name, so runs don't
        ' share a project file.
        Dim strFile As String = Path.Combine(Path.GetTempPath, "Commands_" & Guid.NewGuid.ToString("N") & ".prj")
        File.WriteAllText(strFile, objProject.SaveToXmlString)
        ' Turned off before FormMain is created, so the tests can take ActiveMdiChild to be the
        ' project that OpenDocument opens below.
        Global.SoftLabel.My.MySettings.Default.AutoNewProject = False
        Dim frmMain As New FormMain
        ' The window is shown and its messages pumped before and after opening, so the MDI child
        ' exists and is active when the test asks for it. A Nothing from OpenDocument fails the
        ' setup at once.
        frmMain.Show()
        Application.DoEvents()
        Assert.NotNull(frmMain.OpenDocument(strFile))
        Application.DoEvents()
        Return frmMain
    End Function

    Private Shared Sub CloseMain(ByVal frmMain As FormMain)
        ' Every project is marked unmodified first, because the tests change their documents and
        ' the close shouldn't turn on their unsaved state.
        For Each frm As FormProject In frmMain.MdiChildren
            frm.Document.Modified = False
        Next
        frmMain.Close()
    End Sub

    ''' <summary>
    ''' Draws the object that the editor waits for, dragging the mouse on the card's canvas.
    ''' </summary>
    Private Shared Sub Drag(ByVal frmView As FormProject, ByVal intX1 As Integer, ByVal intY1 As Integer, ByVal intX2 As Integer, ByVal intY2 As Integer)
        ' The canvas is reached by control names down the editor's tree. A renamed control makes
        ' this lookup fail before any mouse event is sent.
        Dim objCanvas As Control = frmView.TheGraphicsEditor.Controls("TorviTix1").Controls("ThePanel").Controls("PicCanvas")
        ' A press at the start, one move to the end and a release there: the editor sees a single
        ' drag from (intX1, intY1) to (intX2, intY2), in canvas pixels.
        For Each objStep As Object() In New Object()() {New Object() {"OnMouseDown", intX1, intY1}, New Object() {"OnMouseMove", intX2, intY2}, New Object() {"OnMouseUp", intX2, intY2}}
            ' OnMouseDown, OnMouseMove and OnMouseUp are protected members of Control, so they are
            ' found by reflection on Control and invoked on the canvas, where its own overrides
            ' run.
            GetType(Control).GetMethod(CStr(objStep(0)), BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objCanvas, _
                New Object() {New MouseEventArgs(MouseButtons.Left, 1, CInt(objStep(1)), CInt(objStep(2)), 0)})
        Next
        ' Lets the messages queued by the drag run before the caller checks the card.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A click on a tool bar button, as the mouse gives it: the button's Click, then its tool bar's
    ''' ItemClicked (Mono's PerformClick gives only the first).
    ''' </summary>
    Private Shared Sub Press(ByVal objItem As ToolStripItem)
        objItem.PerformClick()
        ' OnItemClicked is protected, so it is called by reflection on the item's owner with the
        ' same item, as a real click would raise it.
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objItem.Owner, New Object() {New ToolStripItemClickedEventArgs(objItem)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub InsertRectangleAndText_AlignGroupAndUndo_FromTheToolBars()
        ' Set before the rectangle is drawn, so the new object takes width 2, which is checked
        ' below. The Finally resets all settings for the other tests.
        Global.SoftLabel.My.MySettings.Default.DefaultPenWidth = 2
        Dim frmMain As FormMain = MainWithProject()
        Try
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            Dim objCard As AGEContext = frmView.ActiveContext

            ' Pressing the tool checks its button and leaves the card waiting for the first point
            ' of a new object.
            Press(frmMain.RectangleToolStripButton)
            Assert.True(frmMain.RectangleToolStripButton.Checked)
            Assert.Equal(AGEContext.InteractStates.AddNewStart, objCard.InteractState)
            Drag(frmView, 30, 20, 90, 60)
            ' Before the drag the card holds one object at index 0. The rectangle therefore lands
            ' at index 1 and the text later at index 2.
            Dim objRect As AGEDrawableRectangle = Assert.IsType(Of AGEDrawableRectangle)(objCard.AllObjects(1))
            Assert.Equal(2.0!, objRect.PenWidth)
            ' The tool acts once: after the rectangle is drawn the button is unchecked again.
            Assert.False(frmMain.RectangleToolStripButton.Checked)

            ' A text goes into editing; the serial number field and bold go to the text.
            Press(frmMain.TextToolStripButton)
            Drag(frmView, 120, 90, 220, 140)
            Assert.IsType(Of AGEDrawableText)(objCard.AllObjects(2))
            Assert.Equal(AGEContext.InteractStates.TextEditing, objCard.InteractState)
            ' The new text is empty, so the selection is the caret. This inserts "N. ", and the
            ' serial number button then inserts the field at the caret after it.
            frmView.ActiveTextEdit.SelectedText = "N. "
            Press(frmMain.SerialNumberToolStripButton)
            Assert.Equal("N. " & ProjectContext.SerialNumberField, frmView.ActiveTextEdit.Text)
            ' Bold applies to the selection, so the whole text is selected first.
            frmView.ActiveTextEdit.SelectAll()
            Press(frmMain.BoldToolStripButton)
            Assert.True(frmView.ActiveTextEdit.SelectionFont.Bold)
            ' Leaving text editing ends the edit. The RTF check below expects the field to be in
            ' the text object by then.
            objCard.InteractState = AGEContext.InteractStates.Selecting
            Dim objText As AGEDrawableText = objCard.AllObjects(2)
            Assert.Contains(ProjectContext.SerialNumberField, objText.RtfText)

            ' Select All takes the rectangle and the text but not the object at index 0, hence the
            ' count of 2.
            frmView.SelectAllToolStripMenuItem.PerformClick()
            Assert.Equal(2, objCard.SelectedObjects.Count)
            ' After aligning, the two lefts are compared to two decimals.
            Press(frmMain.AlignFormatsLeftToolStripButton)
            Assert.Equal(CType(objCard.AllObjects(1), AGEDrawable).Left, CType(objCard.AllObjects(2), AGEDrawable).Left, 2)
            ' Grouping replaces objects 1 and 2 with one group: 3 objects become 2, with the group
            ' at index 1.
            Press(frmMain.GroupToolStripButton)
            Assert.Equal(2, objCard.AllObjects.Count)
            Assert.True(AGEContext.IsGroup(objCard.AllObjects(1)))
            Assert.True(frmView.Document.Modified)

            ' The first Undo removes the group, giving 3 objects again. The second Undo removes
            ' the alignment, so the lefts differ. Redo aligns them once more.
            Press(frmMain.UndoToolStripButton)
            Assert.Equal(3, objCard.AllObjects.Count)
            Press(frmMain.UndoToolStripButton)
            Assert.NotEqual(CType(objCard.AllObjects(1), AGEDrawable).Left, CType(objCard.AllObjects(2), AGEDrawable).Left)
            Press(frmMain.RedoToolStripButton)
            Assert.Equal(CType(objCard.AllObjects(1), AGEDrawable).Left, CType(objCard.AllObjects(2), AGEDrawable).Left, 2)
        Finally
            Global.SoftLabel.My.MySettings.Default.Reset()
            CloseMain(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub Properties_OfARotatedObject_ChangeItsSizeButNotItsPosition_AsOneUndoStep()
        Dim frmMain As FormMain = MainWithProject()
        Try
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            Dim objCard As AGEContext = frmView.ActiveContext
            ' A 100 by 60 rectangle at (50, 40), rotated 30 degrees. Its location is kept to show
            ' that the dialog leaves it in place.
            Dim objRect As New AGEDrawableRectangle With {.Bounds = New RectangleF(50, 40, 100, 60)}
            objCard.AddNew(objRect, True)
            objCard.RotationAngle = 30
            Dim objLocation As PointF = objRect.Location
            Dim blnPositionEnabled As Boolean = True
            ' The handler closes any form other than the properties dialog. In the dialog it
            ' records whether either position box is enabled, then types a width of 50 and presses
            ' OK.
            ModelsTests.WithDialogs(Sub() Press(frmMain.PropertiesToolStripButton),
                                    Sub(objForm)
                                        Dim dlg As PropertiesDialog = TryCast(objForm, PropertiesDialog)
                                        If dlg Is Nothing Then objForm.Close() : Return
                                        blnPositionEnabled = dlg.updwPosX.Enabled OrElse dlg.updwPosY.Enabled
                                        dlg.updwFormatW.Value = 50
                                        dlg.OK_Button.PerformClick()
                                    End Sub)
            ' The position boxes are disabled for the rotated object. The width typed in
            ' millimetres is converted by WorldToHI before comparing, and the left edge hasn't
            ' moved.
            Assert.False(blnPositionEnabled)
            ' Read back from the card, so the checks look at the object the card holds after the
            ' dialog.
            objRect = objCard.AllObjects(1)
            Assert.Equal(AGEContext.WorldToHI(AGEContext.AssignableMeasurementUnits.Millimeters, 50), objRect.Width, 1)
            Assert.Equal(objLocation.X, objRect.Left, 2)
            ' A single Undo restores the width of 100, so the dialog's change forms one undo step.
            frmView.Execute("Undo")
            Assert.Equal(100.0!, CType(objCard.AllObjects(1), AGEDrawable).Width, 2)
        Finally
            CloseMain(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub CurvedText_FromItsPropertySheet_AndCancelGoesBack()
        Dim frmMain As FormMain = MainWithProject()
        Try
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            Dim objCard As AGEContext = frmView.ActiveContext
            Dim strTyped As String = ""
            ' The new curved text opens its properties at once.
            Press(frmMain.CurvedTextToolStripButton)
            ' The drag sits inside WithDialogs because drawing the curved text opens the
            ' properties dialog, on its curved-text tab.
            ModelsTests.WithDialogs(Sub() Drag(frmView, 40, 40, 240, 200),
                                    Sub(objForm)
                                        Dim dlg As PropertiesDialog = TryCast(objForm, PropertiesDialog)
                                        If dlg Is Nothing Then objForm.Close() : Return
                                        Assert.Same(dlg.TabPageCurvedText, dlg.TheTabControl.SelectedTab)
                                        dlg.TheCurvedTextPropertySheet.txtText.Text = "ABC"
                                        dlg.TheCurvedTextPropertySheet.optAbove.Checked = True
                                        dlg.TheCurvedTextPropertySheet.updwAngle.Value = 90
                                        dlg.OK_Button.PerformClick()
                                    End Sub)
            Dim objCT As AGEDrawableCurvedText = Assert.IsType(Of AGEDrawableCurvedText)(objCard.AllObjects(1))
            Assert.Contains("ABC", objCT.RtfText)
            Assert.Equal(AGEDrawableCurvedText.TextLayout.AboveCurve, objCT.TextPosition)
            Assert.Equal(90.0!, objCT.TextAngle)

            ' Position from the text tool bar; the angle typed in the sheet is undone by Cancel.
            Press(frmMain.CurvedTextPositionToolStripButton)
            objCT = objCard.AllObjects(1)
            ' One press of the position button moved the text from above the curve to below it.
            Assert.Equal(AGEDrawableCurvedText.TextLayout.BelowCurve, objCT.TextPosition)
            ' Here the properties open through Execute. Cancelling after a change brings a
            ' question, which the handler answers through the form that has a Yes button.
            ModelsTests.WithDialogs(Sub() frmView.Execute("Properties"),
                                    Sub(objForm)
                                        Dim dlg As PropertiesDialog = TryCast(objForm, PropertiesDialog)
                                        If dlg Is Nothing Then
                                            ' "Cancel the changes?": yes.
                                            Dim btnYes As Button = objForm.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Yes")
                                            ' A form with no Yes button is closed, so an
                                            ' unexpected window can't block the test.
                                            If btnYes Is Nothing Then objForm.Close() Else btnYes.PerformClick()
                                            Return
                                        End If
                                        ' The angle changes to 180 before the cancel is posted;
                                        ' this is the change that Cancel must take back.
                                        dlg.TheCurvedTextPropertySheet.updwAngle.Value = 180
                                        ' Posted, so that the question it asks comes at a later tick.
                                        dlg.BeginInvoke(New MethodInvoker(AddressOf dlg.Cancel_Button.PerformClick))
                                    End Sub)
            ' After Cancel the angle is back to 90 while the position stays below the curve.
            ' Cancel takes back only what was typed in the sheet, not the earlier tool bar change.
            objCT = objCard.AllObjects(1)
            Assert.Equal(90.0!, objCT.TextAngle)
            Assert.Equal(AGEDrawableCurvedText.TextLayout.BelowCurve, objCT.TextPosition)
        Finally
            CloseMain(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub SerialNumberProperties_NewStartShowsInTheFields_AndForgettingRestartsFromOne()
        Dim frmMain As FormMain = MainWithProject()
        Try
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            Dim colShown As New List(Of String)
            ' Each field piece the card draws passes through TextPieceNeeded. Its display text is
            ' collected to see what the serial number field shows.
            AddHandler frmView.ActiveContext.TextPieceNeeded, Sub(objPiece As AGETextPiece) colShown.Add(objPiece.DisplayText)
            Dim objText As New AGEDrawableText With {.Bounds = New RectangleF(20, 20, 200, 60)}
            ' The field goes in as RTF, made from plain text by a rich text box.
            Using rtb As New RichTextBox
                rtb.Text = ProjectContext.SerialNumberField
                objText.RtfText = rtb.Rtf
            End Using
            frmView.ActiveContext.AddNew(objText)
            Dim blnResetToOne As Boolean = False
            ModelsTests.WithDialogs(Sub() frmView.SerialNumberPropertiesToolStripMenuItem.PerformClick(),
                                    Sub(objForm)
                                        Dim dlg As SerialNumberPropertiesDialog = TryCast(objForm, SerialNumberPropertiesDialog)
                                        If dlg Is Nothing Then objForm.Close() : Return
                                        ' Remember is ticked and 500 typed, and OK stores both on
                                        ' the project.
                                        dlg.chkRemember.Checked = True
                                        dlg.updwStartValue.Value = 500
                                        dlg.OK_Button.PerformClick()
                                    End Sub)
            Assert.Equal(500, frmView.Project.SerialNumberInitialValue)
            Assert.True(frmView.Project.RememberLastSerialNumber)
            ' Update and DoEvents repaint the card, which asks again for the field's text, so
            ' "500" must be among the texts shown.
            frmView.ActiveContext.Update()
            Application.DoEvents()
            Assert.Contains("500", colShown)

            ModelsTests.WithDialogs(Sub() frmView.Execute("SerialNumberProperties"),
                                    Sub(objForm)
                                        Dim dlg As SerialNumberPropertiesDialog = TryCast(objForm, SerialNumberPropertiesDialog)
                                        If dlg Is Nothing Then objForm.Close() : Return
                                        ' Clearing Remember puts the start value back to 1 in the
                                        ' dialog itself, before OK. It is read here and checked
                                        ' afterwards on the project.
                                        dlg.chkRemember.Checked = False
                                        blnResetToOne = (dlg.updwStartValue.Value = 1)
                                        dlg.OK_Button.PerformClick()
                                    End Sub)
            Assert.True(blnResetToOne)
            Assert.Equal(1, frmView.Project.SerialNumberInitialValue)
        Finally
            CloseMain(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub Resize_RefusesLabelsWiderThanThePage_AndLaysOutTheAcceptedSheet()
        Dim frmMain As FormMain = MainWithProject()
        Try
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            Dim strTooWide As String = "", strFits As String = ""
            ModelsTests.WithDialogs(Sub() frmView.Execute("Resize"),
                                    Sub(objForm)
                                        Dim dlg As ModelSizeDialog = TryCast(objForm, ModelSizeDialog)
                                        If dlg Is Nothing Then objForm.Close() : Return
                                        dlg.chkCheckPrinter.Checked = False
                                        ' Three labels 4 inches wide don't fit in 8.27 inches.
                                        dlg.updwNumCols.Value = 3
                                        ' The error provider is read right after each change, so
                                        ' the check runs as a value changes. Three labels of 4
                                        ' inches need 12 inches, more than 8.27. Two columns need
                                        ' 8 inches, and 3 rows of 3 inches need 9, within 11.69.
                                        strTooWide = dlg.TheErrorProvider.GetError(dlg.lblStatus)
                                        dlg.updwNumCols.Value = 2
                                        dlg.updwNumRows.Value = 3
                                        strFits = dlg.TheErrorProvider.GetError(dlg.lblStatus)
                                        dlg.OK_Button.PerformClick()
                                    End Sub)
            Assert.NotEqual("", strTooWide)
            Assert.Equal("", strFits)
            ' OK lays out 2 by 3 = 6 labels on the page.
            Assert.Equal(6, frmView.Project.Page.AllObjects.Count)
            ' After the layout, the editor again shows the active card.
            Assert.Same(frmView.ActiveContext, frmView.TheGraphicsEditor.Context)
            Assert.True(frmView.Document.Modified)
        Finally
            CloseMain(frmMain)
        End Try
    End Sub

    <Fact>
    Public Sub Cards_AddedAndSwitched_KeepTheZoom_AndOnlyCardsAfterTheSecondCanBeDeleted()
        Dim frmMain As FormMain = MainWithProject()
        Try
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            ' Delete starts disabled while there is only one card.
            Assert.False(frmView.BindingNavigatorDeleteItem.Enabled)
            ' The new card becomes the active one, at index 1.
            frmView.BindingNavigatorAddNewItem.PerformClick()
            Assert.Equal(2, frmView.Project.Context.Count)
            Assert.Same(frmView.Project.Context(1), frmView.ActiveContext)
            Assert.False(frmView.BindingNavigatorDeleteItem.Enabled, "the first two cards stay")
            frmView.BindingNavigatorAddNewItem.PerformClick()
            ' With a third card, deleting is allowed.
            Assert.True(frmView.BindingNavigatorDeleteItem.Enabled)
            ' Zoom is set to 200 on the third card. Going back to the first card keeps the factor
            ' 2.0, and the combo shows "200%".
            frmView.Zoom("200")
            frmView.BindingNavigatorMoveFirstItem.PerformClick()
            Assert.Same(frmView.Project.Context(0), frmView.ActiveContext)
            Assert.Equal(2.0, frmView.ActiveContext.ZoomFactor, 2)
            Assert.Equal("200%", frmMain.ZoomToolStripComboBox.Text)
        Finally
            CloseMain(frmMain)
        End Try
    End Sub

End Class
