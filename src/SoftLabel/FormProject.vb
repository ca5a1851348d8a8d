' An MDI child window that edits one project, whose cards are the AGEContext objects in
' Project.Context. A binding source and navigator choose the current card, and the window makes
' that card the active context in the graphics editor. Events from the active context (selection,
' interact state, undo level, resizing, painting) flow into SetSensitives, OnActiveContextChanged
' and the status-bar formatters, which update the parent FormMain's menus, toolbars and status
' bar. The public setters that FormMain calls push toolbar changes back into the selected drawable
' or the rich text box. Two halt flags, one per form and one shared, make those setters return
' while this code is writing the same controls itself. Printing calls InitDraw before Draw, and
' Draw detaches the editor and then reattaches the current card.
Option Explicit On

Imports System.ComponentModel
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Windows.Forms
Imports Syrivik.Resources
Imports Syrivik.Drawing.Printing

Public Class FormProject
    Inherits Syrivik.Windows.Forms.MdiViewForm
    ''' <summary>
    ''' Set by the constructor and read only there, to hide the navigator. SetSensitives asks
    ''' Project.IsModel instead.
    ''' </summary>
    Private mvar_blnIsModel As Boolean
    ''' <summary>
    ''' Maximizing waits for the Shown event rather than happening in the constructor.
    ''' </summary>
    Private mvar_blnWantMaximize As Boolean
    ''' <summary>
    ''' Shared by every project form. SetSensitives raises it while it writes the grid check states,
    ''' so ShowGrid and SnapToGrid on any form return at once if they are reached during that write.
    ''' </summary>
    Private Shared svar_blnGlobalHaltRecursion As Boolean = False
    ''' <summary>
    ''' Must be assigned before Load runs, because Load, LoadDBColumns and DBChanged read it with no
    ''' Nothing check.
    ''' </summary>
    Public Project As ProjectContext
    ''' <summary>
    ''' True while this form writes model values into the toolbar, or while it applies a text
    ''' setting. The public setters return early while it is set, so the resulting control events
    ''' cannot write back into the model.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = False
    ''' <summary>
    ''' Lists Project.Context, so its Position chooses the active card. Adding a row through the
    ''' navigator creates a new card in AddingNew.
    ''' </summary>
    Private WithEvents TheBindingsSource As New BindingSource
    ''' <summary>
    ''' Holds one menu item per usable data column. LoadDBColumns builds it and each activation
    ''' hands it to FormMain. It is Nothing until LoadDBColumns has run and an empty array after
    ''' that.
    ''' </summary>
    Private mvar_arrDBColumnsMenuItems As ToolStripItem()
    ''' <summary>
    ''' Builds one insert-field menu item for each column of the project's data link. Each item is
    ''' wired to DBColumnsToolStripMenuItem_Click.
    ''' </summary>
    Private Sub LoadDBColumns()
        Dim dtcCol As DataColumnCollection = Me.Project.DBLinkDataColumns
        ' Starts as a zero-length array, so a project with no link or no columns still leaves an
        ' array that SetDBColumnsList can test with Length.
        ReDim mvar_arrDBColumnsMenuItems(-1)
        If dtcCol IsNot Nothing AndAlso dtcCol.Count > 0 Then
            ' The array is first sized for every column. intI then counts only the items that are
            ' kept.
            ReDim mvar_arrDBColumnsMenuItems(dtcCol.Count - 1)
            Dim intI As Integer = 0
            For Each dtcColumn As DataColumn In dtcCol
                ' A column whose type is an array or a COM object gets no menu item and uses up no
                ' index.
                If Not (dtcColumn.DataType.IsArray Or dtcColumn.DataType.IsCOMObject) Then
                    Dim tsmn As New ToolStripMenuItem
                    ' The name uses the packed index, so item names run from 0 to n-1 with no gaps
                    ' even when columns are skipped.
                    tsmn.Name = "DBColumnsToolStripMenuItem" + CStr(intI)
                    tsmn.Size = New System.Drawing.Size(133, 22)
                    tsmn.Text = dtcColumn.ColumnName
                    AddHandler tsmn.Click, AddressOf DBColumnsToolStripMenuItem_Click
                    mvar_arrDBColumnsMenuItems(intI) = tsmn
                    intI = intI + 1
                End If
            Next
            ' Trims the array to the kept count. Example: 5 columns, one of them a byte array,
            ' give an array of 5 and intI ends at 4, so ReDim Preserve to bound 3 keeps 4 items.
            ' If every column is skipped, intI is 0 and bound -1 leaves an empty array.
            ReDim Preserve mvar_arrDBColumnsMenuItems(intI - 1)
        End If
    End Sub
    ''' <summary>
    ''' Refills FormMain's single insert-field dropdown with this form's items, so the dropdown
    ''' shows the columns of whichever child was activated last. Clear runs first and drops the
    ''' previous child's items. The same item objects are reused on every activation rather than
    ''' rebuilt.
    ''' </summary>
    Private Sub SetDBColumnsList()
        With CType(MdiParent, FormMain)
            .InsertDBFieldToolStripDropDownButton.DropDownItems.Clear()
            ' AddRange is skipped when the array is empty.
            If mvar_arrDBColumnsMenuItems.Length > 0 Then _
                .InsertDBFieldToolStripDropDownButton.DropDownItems.AddRange(mvar_arrDBColumnsMenuItems)
        End With
    End Sub
    ''' <summary>
    ''' Returns the array instance itself, so a caller that changes its elements changes this form's
    ''' list.
    ''' </summary>
    Public ReadOnly Property DBColumnsMenuItems() As ToolStripItem()
        Get
            Return mvar_arrDBColumnsMenuItems
        End Get
    End Property
    ''' <summary>
    ''' Run after the data link changes. It makes every card lay out its texts again with the
    ''' project's locked fields, repaints each card, and then reselects the card at the binding
    ''' position.
    ''' </summary>
    Public Sub DBChanged()
        ' Ends any edit in progress first. The Try swallows the exception raised when there is no
        ' active context yet, as on the call from Load.
        Try
            ActiveContext.InteractState = AGEContext.InteractStates.Selecting
        Catch ex As Exception
        End Try
        ' Each card is attached to the editor before it is invalidated and updated, so it repaints
        ' with the new field values while attached.
        For Each Context As AGEContext In Project.Context
            Context.ForceAllTextsDirty()
            ActiveContext = Context
            TheGraphicsEditor.Context = Context
            Context.SetLockedFields(Project.LockedFields)
            Context.Invalidate()
            Context.Update()
        Next
        ' When the loop ends, the last card is the one attached. ActivateCurrentContext restores
        ' the card at the binding source's position.
        ActivateCurrentContext()
        ActiveContext.Invalidate()
    End Sub

    ''' <summary>
    ''' Wraps a bitmap in a drawable and scales it to half the page's limiting dimension, keeping
    ''' its aspect ratio. It centres the drawable on the page and applies the default styles. It
    ''' then either adds the drawable at once or starts interactive placement, as the settings say.
    ''' </summary>
    Public Sub AddImage(ByVal im As Image, ByVal objFrm As FormMain)

        'Aggiunge un'immagine al suo centro
        Dim imd As AGEDrawableImage = Nothing
        Dim dblFact As Double
        Dim dblLX As Double
        Dim dblLY As Double

        With ActiveContext
            imd = New AGEDrawableImage(im)
            ' The caller's image is disposed here once the drawable exists, so callers must not
            ' use im after this call.
            im.Dispose()
            im = Nothing
            With imd.OriginalSizeHI
                If .IsEmpty Then
                    ' An image with no original size is dropped and nothing is added.
                    Exit Sub
                End If
                dblLX = .Width
                dblLY = .Height
            End With

            With .HundredthInchSize
                ' Example: a page of 850x1100 and an image of 400x200 give Min(2.125, 5.5)/2 =
                ' 1.0625. The image becomes 425x212.5, placed at (212.5, 443.75).
                dblFact = Math.Min(.Width / dblLX, .Height / dblLY) / 2

                dblLX = dblLX * dblFact
                dblLY = dblLY * dblFact

                imd.Bounds = New RectangleF((.Width - dblLX) / 2, (.Height - dblLY) / 2, dblLX, dblLY)
            End With

            imd.PenColor = objFrm.LineToolStripColorPicker.Color
            imd.BackColor = objFrm.FillToolStripColorPicker.Color
            ' The My.Settings values are assigned last, so they are the pen and back colours the
            ' image keeps.
            imd.PenColor = My.Settings.DefaultLineColor
            imd.PenWidth = My.Settings.DefaultPenWidth
            imd.PenDashStyle = My.Settings.DefaultLineStyle
            imd.BackColor = My.Settings.DefaultFillColor
            imd.HatchStyle = My.Settings.DefaultFillStyle
            imd.HatchForeColor = My.Settings.DefaultHatchForeColor

            ' AddImageImmediately adds the drawable as a finished object. Otherwise StartNewObject
            ' hands it to the context so the user can place it.
            If My.Settings.AddImageImmediately Then
                .AddNew(imd, True)
            Else
                .StartNewObject(imd)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Called when the document framework saves. It stores the project's XML in the document and
    ''' clears Modified. It also sets JustSaved, which stops OnActiveContextChanged from marking the
    ''' document modified again because of old undo history, until the next undo-level change clears
    ''' the flag.
    ''' </summary>
    Protected Overrides Sub OnUpdateDocument()
        MyBase.OnUpdateDocument()
        With CType(Document, ProjectDocumentBase)
            .XmlProjectRepresentation = Project.SaveToXmlString
            Project.Modified = False
            Project.WasSaved = True
            Project.JustSaved = True
        End With
    End Sub

    Protected Overrides Sub OnUpdateView(ByVal update As Object)
        MyBase.OnUpdateView(update)
    End Sub

    ''' <summary>
    ''' Recomputes the enabled, checked and visible states of this form's menus and of FormMain's
    ''' toolbars and status bar. The inputs are the document's modified flag, the active context's
    ''' selection, undo stack and interact state, and the data link's record position. It needs
    ''' MdiParent to be a FormMain and ActiveContext to be set.
    ''' </summary>
    Public Sub SetSensitives()

        With CType(Me.MdiParent, FormMain)

            Dim doc As ProjectDocumentBase = CType(Me.Document, ProjectDocumentBase)
            Dim blnModified As Boolean = doc.Modified
            Dim cntx As AGEContext = Me.ActiveContext
            Dim enuAge As AGEContext.InteractStates = Me.ActiveContext.InteractState
            Dim objDrCurrent As AGEDrawable = Nothing
            Dim blnCanUndo, blnCanRedo, blnIsSelected, blnEnabled As Boolean
            Dim blnCanChangeFormats As Boolean = False
            Dim blnImageIsSelected As Boolean = False
            With cntx
                blnCanUndo = .CanUndo()
                blnCanRedo = .CanRedo()
                blnIsSelected = .SelectedObjects.Count > 0
                If blnIsSelected Then _
                    objDrCurrent = .SelectedObjects.Item(0)
                ' Formats can change only when exactly one object is selected and it is not a
                ' group. AndAlso keeps IsGroup from being called with Nothing when the selection
                ' is empty.
                blnCanChangeFormats = (.SelectedObjects.Count = 1) AndAlso Not AGEContext.IsGroup(objDrCurrent)
                If blnCanChangeFormats Then _
                    blnImageIsSelected = AGEContext.IsImage(objDrCurrent)
            End With
            ' Held as Object, so the Not and AndAlso tests below convert it at run time.
            Dim nobjIsModel As Object = Me.Project.IsModel
            'impostazione sensitives
            'file
            .MenuItemFileSave.Enabled = (blnModified AndAlso Not doc.IsNewProject)
            .MenuItemFileSaveAs.Enabled = True
            ' Needs a project that is not a model, a page holding exactly one object, and support
            ' reported by LightScribe.IsSupported.
            .MenuItemLightScribe.Enabled = If(Not nobjIsModel AndAlso Me.Project.Page.AllObjects.Count = 1 AndAlso LightScribe.IsSupported, True, False)
            .LightScribeToolStripButton.Enabled = If(Not nobjIsModel AndAlso Me.Project.Page.AllObjects.Count = 1 AndAlso LightScribe.IsSupported, True, False)
            .MenuItemFilePrintSetup.Enabled = Not nobjIsModel
            .PrintSetupToolStripButton.Enabled = Not nobjIsModel
            .SaveToolStripButton.Enabled = (blnModified OrElse doc.IsNewProject)
            ' Mail and file properties need a project with no unsaved changes. Mail also needs a
            ' project that is not new.
            .MenuItemMail.Enabled = (Not blnModified AndAlso Not nobjIsModel AndAlso Not doc.IsNewProject)
            .MailToolStripButton.Enabled = (Not blnModified AndAlso Not nobjIsModel AndAlso Not doc.IsNewProject)
            .MenuItemFileProperties.Enabled = (Not blnModified AndAlso Not nobjIsModel)

            .ZoomToolStripLabel.Enabled = True
            .ZoomToolStripComboBox.Enabled = True

            ' Brings the zoom combo text up to date. Any error here is swallowed so the remaining
            ' states are still set.
            Try
                Me.ActiveContext_ZoomFactorChanged()
            Catch ex As Exception

            End Try

            'modifica
            Me.DeleteToolStripMenuItem.Enabled = blnIsSelected
            Me.CutMenuItem.Enabled = blnIsSelected
            .CutToolStripButton.Enabled = blnIsSelected
            Me.CopyMenuItem.Enabled = blnIsSelected
            .CopyToolStripButton.Enabled = blnIsSelected
            Me.PasteMenuItem.Enabled = True
            .PasteToolStripButton.Enabled = True
            Me.UndoMenuItem.Enabled = blnCanUndo
            .UndoToolStripButton.Enabled = blnCanUndo
            Me.RedoMenuItem.Enabled = blnCanRedo
            .RedoToolStripButton.Enabled = blnCanRedo

            'formato
            Me.MenuSeparatorResize.Visible = nobjIsModel
            Me.ResizeMenuItem.Visible = nobjIsModel

            'elementi vari
            Me.DatabaseToolStripMenuItem.Visible = Not nobjIsModel

            ' The items are handled late-bound as Object. An error on any item is ignored, so one
            ' failure cannot stop the loop.
            For Each objElement As Object In .ToolStripInsert.Items
                Try
                    objElement.Enabled = True
                Catch ex As Exception

                End Try
            Next

            .MenuItemScan.Enabled = True 'attenzione: Ok se aperto da file XML

            ' Insert buttons stay checked only while a new object is being started or resized. In
            ' any other state every check is cleared, and items that have no Checked member throw
            ' and are skipped.
            Select Case enuAge
                Case AGEContext.InteractStates.AddNewStart, AGEContext.InteractStates.AddNewResize
                Case Else
                    For Each objElement As Object In .ToolStripInsert.Items
                        Try
                            objElement.Checked = False
                        Catch ex As Exception

                        End Try
                    Next
            End Select

            Me.PropertiesToolStripMenuItem.Enabled = blnCanChangeFormats
            .PropertiesToolStripButton.Enabled = blnCanChangeFormats


            ' Bring forward and bring to front share one test. Send backward and send to back
            ' share the next one.
            blnEnabled = cntx.CanBringForward()

            Me.BringToFrontMenuItem.Enabled = blnEnabled
            .BringToFrontToolStripButton.Enabled = blnEnabled
            Me.BringForwardMenuItem.Enabled = blnEnabled
            .BringForwardToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.CanSendBackward()

            Me.SendBackwardMenuItem.Enabled = blnEnabled
            .SendBackwardToolStripButton.Enabled = blnEnabled
            Me.SendToBackMenuItem.Enabled = blnEnabled
            .SendToBackToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.CanGroup()

            Me.GroupMenuItem.Enabled = blnEnabled
            .GroupToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.CanUngroup()

            Me.UngroupMenuItem.Enabled = blnEnabled
            .UngroupToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.CanRotate()

            Me.RotateToolStripMenuItem.Enabled = blnEnabled
            .RotateToolStripButton.Enabled = blnEnabled

            blnEnabled = blnIsSelected

            Me.CenterHorizontalToolStripMenuItem.Enabled = blnEnabled
            .CenterHorizontalToolStripButton.Enabled = blnEnabled
            Me.CenterVerticalToolStripMenuItem.Enabled = blnEnabled
            .CenterVerticalToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.CanAlign()

            Me.AlignFormatsLeftToolStripMenuItem.Enabled = blnEnabled
            .AlignFormatsLeftToolStripButton.Enabled = blnEnabled
            Me.AlignFormatsRightToolStripMenuItem.Enabled = blnEnabled
            .AlignFormatsRightToolStripButton.Enabled = blnEnabled
            Me.AlignFormatsTopToolStripMenuItem.Enabled = blnEnabled
            .AlignFormatsTopToolStripButton.Enabled = blnEnabled
            Me.AlignFormatsBottomToolStripMenuItem.Enabled = blnEnabled
            .AlignFormatsBottomToolStripButton.Enabled = blnEnabled

            'griglia
            FormProject.svar_blnGlobalHaltRecursion = True

            blnEnabled = cntx.ShowGrid

            Me.ShowGridToolStripMenuItem.Checked = blnEnabled
            .ShowGridToolStripButton.Checked = blnEnabled

            ' Snap to grid is offered only while the grid is shown.
            Me.SnapToGridToolStripMenuItem.Enabled = blnEnabled
            .SnapToGridToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.SnapToGrid

            Me.SnapToGridToolStripMenuItem.Checked = blnEnabled
            .SnapToGridToolStripButton.Checked = blnEnabled

            FormProject.svar_blnGlobalHaltRecursion = False

            blnEnabled = cntx.CanSetBackObject()

            Me.SetBackObjectToolStripMenuItem.Enabled = blnEnabled
            .SetBackObjectToolStripButton.Enabled = blnEnabled

            blnEnabled = cntx.HasBackObject()

            Me.RemoveBackObjectToolStripMenuItem.Enabled = blnEnabled
            .RemoveBackObjectToolStripButton.Enabled = blnEnabled

            'pulsanti testo
            blnEnabled = (enuAge = AGEContext.InteractStates.TextEditing)

            ' The text formatting buttons are usable only in the TextEditing state.
            For Each objElement As Object In .ToolStripText.Items
                objElement.Enabled = blnEnabled
            Next

            ' The insert-field dropdown needs text editing and a project that uses its data link.
            .InsertDBFieldToolStripDropDownButton.Enabled = (blnEnabled AndAlso Me.Project.UseDBLink)

            ' When a barcode is being edited, the size, style, alignment and spacing controls are
            ' turned off again. The other text-strip items keep the state the loop gave them.
            blnEnabled = (blnEnabled AndAlso TypeOf objDrCurrent Is AGEDrawableBarcode)

            If blnEnabled Then

                .FontSizeToolStripComboBox.Enabled = False
                .BoldToolStripButton.Enabled = False
                .ItalicToolStripButton.Enabled = False
                .UnderlineToolStripButton.Enabled = False
                .AlignLeftToolStripButton.Enabled = False
                .AlignCenterToolStripButton.Enabled = False
                .AlignRightToolStripButton.Enabled = False
                .LineSpacingToolStripLabel.Enabled = False
                .LineSpacingToolStripComboBox.Enabled = False
                .LineSpacingToolStripComboBox.Text = ""

            End If

            ' Uses blnCanChangeFormats rather than the text-editing state, so the curved-text
            ' buttons work on a selected curved text outside editing.
            blnEnabled = (blnCanChangeFormats AndAlso TypeOf objDrCurrent Is AGEDrawableCurvedText)

            ' AndAlso makes sure the CType runs only when the object really is a curved text.
            .CurvedTextPositionToolStripButton.Checked = (blnEnabled AndAlso CType(objDrCurrent, AGEDrawableCurvedText).TextPosition = AGEDrawableCurvedText.TextLayout.BelowCurve)

            .CurvedTextPositionToolStripButton.Enabled = blnEnabled
            .CurvedTextAngleToolStripButton.Enabled = blnEnabled

            If blnEnabled Then

                .UnderlineToolStripButton.Enabled = False
                .AlignLeftToolStripButton.Enabled = False
                .AlignCenterToolStripButton.Enabled = False
                .AlignRightToolStripButton.Enabled = False
                .LineSpacingToolStripLabel.Enabled = False
                .LineSpacingToolStripComboBox.Enabled = False
                .LineSpacingToolStripComboBox.Text = ""

            End If

            ' Deciding which objects can be filled: a polyline only when it is closed, a segment
            ' never, and any other single non-group object yes.
            blnEnabled = False 'forme piene/vuote
            If blnCanChangeFormats Then
                If TypeOf objDrCurrent Is AGEDrawablePolyline Then
                    blnEnabled = CType(objDrCurrent, AGEDrawablePolyline).Closed 'attenzione : poligoni
                Else
                    blnEnabled = Not TypeOf objDrCurrent Is AGEDrawableSegment
                End If

                ' The halt flag is up while the pickers are loaded, so SetLineColor and the other
                ' setters ignore the change events this causes.
                Me.mvar_blnHaltRecursion = True

                .LineToolStripColorPicker.Color = objDrCurrent.PenColor
                .DrawingLineWidth = objDrCurrent.PenWidth
                .DSComboBoxFillStyle.DashStyle = objDrCurrent.PenDashStyle

                ' Fill values are copied only for objects that can be filled. For other objects
                ' the fill pickers keep their old values but are disabled below.
                If blnEnabled Then
                    .FillToolStripColorPicker.Color = objDrCurrent.BackColor
                    .HSComboBoxFillStyle.HatchStyle = objDrCurrent.HatchStyle
                    .HSForeStripColorPicker.Color = objDrCurrent.HatchForeColor
                End If
                Me.mvar_blnHaltRecursion = False

            End If
            .LineToolStripColorPicker.Enabled = blnCanChangeFormats
            .LineWidthToolStripButton.Enabled = blnCanChangeFormats
            .DSComboBoxFillStyle.Enabled = blnCanChangeFormats
            .FillToolStripColorPicker.Enabled = blnEnabled
            .HSComboBoxFillStyle.Enabled = blnEnabled
            ' The hatch colour picker also needs the hatch-style combo's selected index to be
            ' above 0.
            .HSForeStripColorPicker.Enabled = blnEnabled And .HSComboBoxFillStyle.SelectedIndex > 0

            .DBSetupToolStripButton.Enabled = Not nobjIsModel

            ' With the data link on, first and previous are off at BOF, and next and last are off
            ' at EOF. With no data link, all four are off.
            blnEnabled = (Me.Project.UseDBLink AndAlso Not Me.Project.DBLinkBOF())

            Me.MoveFirstToolStripMenuItem.Enabled = blnEnabled
            .MoveFirstToolStripButton.Enabled = blnEnabled
            Me.MovePreviousToolStripMenuItem.Enabled = blnEnabled
            .MovePreviousToolStripButton.Enabled = blnEnabled

            blnEnabled = (Me.Project.UseDBLink AndAlso Not Me.Project.DBLinkEOF())

            Me.MoveNextToolStripMenuItem.Enabled = blnEnabled
            .MoveNextToolStripButton.Enabled = blnEnabled
            Me.MoveLastToolStripMenuItem.Enabled = blnEnabled
            .MoveLastToolStripButton.Enabled = blnEnabled

            ' The dimension panel is active while something is selected, a new object is being
            ' sized, or text is being edited. Otherwise its text is cleared.
            blnEnabled = (blnIsSelected Or enuAge = AGEContext.InteractStates.AddNewResize _
                          Or enuAge = AGEContext.InteractStates.TextEditing)

            ' IIf evaluates both branches, so Translate runs even when the empty string is chosen.
            .StatusBarPanelDimensionLabel.Text = IIf(blnEnabled, _
                                                ResourceManager.Translate("OBJ_Size", "Dimensioni"), "")

            .StatusBarPanelDimension.BorderStyle = IIf(blnEnabled, _
                                                StatusBarPanelBorderStyle.Sunken, StatusBarPanelBorderStyle.None)

            If Not blnEnabled Then
                .StatusBarPanelDimension.Text = ""
            End If

            ' The percent panel is active only for a single selected image. DisplayPercent fills
            ' its text.
            If blnImageIsSelected Then

                .StatusBarPanelPercent.BorderStyle = StatusBarPanelBorderStyle.Sunken

            Else

                .StatusBarPanelPercent.BorderStyle = StatusBarPanelBorderStyle.None
                .StatusBarPanelPercent.Text = ""

            End If

        End With

    End Sub
    ''' <summary>
    ''' Works out whether the document is modified: the project's own flag, or, unless it was just
    ''' saved, any card that has undo history. It then refreshes the sensitives. Example: after one
    ''' edit on card 2 and a switch to card 1, card 2 still has undo history, so the document stays
    ''' modified.
    ''' </summary>
    Private Sub OnActiveContextChanged()
        Dim doc As ProjectDocumentBase = CType(Me.Document, ProjectDocumentBase)
        Dim blnModified As Boolean = Me.Project.Modified

        If Not blnModified AndAlso Not Me.Project.JustSaved Then
            For Each Context As AGEContext In Project.Context
                If Context.CanUndo Then
                    blnModified = True
                    Exit For
                End If
            Next
        End If
        doc.Modified = blnModified
        SetSensitives()
    End Sub

    ''' <summary>
    ''' Once the project has been saved, undoing moves it away from the saved state, so it is marked
    ''' modified. A project never saved relies on the undo-history check, where emptying the history
    ''' lets it read as unmodified again.
    ''' </summary>
    Private Sub ActiveContext_BeforeUndo() Handles ActiveContext.BeforeUndo
        If Project.WasSaved Then
            Project.Modified = True
        End If
    End Sub

    ''' <summary>
    ''' The cursor position is shown only while nothing is selected and the user is selecting or
    ''' starting a new object. The coordinates arrive in world units, so they are formatted
    ''' directly, unlike FormatPosition, which converts.
    ''' </summary>
    Private Sub ActiveContext_CursorPositionChanged(ByVal dblWorldPosX As Double, ByVal dblWorldPosY As Double) Handles ActiveContext.CursorPositionChanged
        Dim enuAge As AGEContext.InteractStates = Me.ActiveContext.InteractState
        If (enuAge = AGEContext.InteractStates.Selecting Or _
            enuAge = AGEContext.InteractStates.AddNewStart) AndAlso _
           Me.ActiveContext.SelectedObjects.Count = 0 Then
            With CType(Me.MdiParent, FormMain)
                .StatusBarPanelPosition.Text = "X: " & Format(dblWorldPosX, "0.00") & ActiveContext.MeasurementUnitSymbol & "  " &
                 "Y:" & Format(dblWorldPosY, "0.00") & ActiveContext.MeasurementUnitSymbol
            End With
        End If
    End Sub

    ''' <summary>
    ''' Forwards the request from whichever card is active. The project supplies the content.
    ''' </summary>
    Private Sub ActiveContext_ImageNeeded(ByVal sender As AGEDrawableDynamicImageBase) Handles ActiveContext.ImageNeeded
        Me.Project.ImageNeededHandler(sender)
    End Sub


    ''' <summary>
    ''' A change of interact state, such as entering text editing, changes which tools apply.
    ''' </summary>
    Private Sub ActiveContext_InteractStateChanged() Handles ActiveContext.InteractStateChanged
        SetSensitives()
    End Sub

    ''' <summary>
    ''' Converts hundredths of an inch to the context's measurement unit, with two decimals and the
    ''' unit symbol. With no As clause, the function returns Object.
    ''' </summary>
    Private Function FormatPosition(ByVal sngX As Single, ByVal sngY As Single)
        Return "X: " & Format(AGEContext.HIToWorld(ActiveContext.MeasurementUnit, sngX), "0.00") & ActiveContext.MeasurementUnitSymbol & "  " & _
               "Y:" & Format(AGEContext.HIToWorld(ActiveContext.MeasurementUnit, sngY), "0.00") & ActiveContext.MeasurementUnitSymbol
    End Function

    Private Function FormatSize(ByVal sngW As Single, ByVal sngH As Single)
        Return Format(AGEContext.HIToWorld(ActiveContext.MeasurementUnit, sngW), "0.00") & ActiveContext.MeasurementUnitSymbol & _
               " x " & Format(AGEContext.HIToWorld(ActiveContext.MeasurementUnit, sngH), "0.00") & ActiveContext.MeasurementUnitSymbol
    End Function

    ''' <summary>
    ''' Turns scale factors into percentages with one decimal. Example: 1.5 and 0.25 give "150.0% x
    ''' 25.0%".
    ''' </summary>
    Private Function FormatPercent(ByVal sngFX As Single, ByVal sngFY As Single)
        Return Format(sngFX * 100, "0.0") & "% x " & Format(sngFY * 100, "0.0") & "%"
    End Function

    ''' <summary>
    ''' Shows a bounds size relative to the image's original size. Example: an original of 200x100
    ''' shown at 300x50 gives "150.0% x 50.0%". For objects other than images, the panel is left
    ''' unchanged. Item(0) needs at least one object to be selected.
    ''' </summary>
    Private Sub DisplayPercent(ByVal objFrm As FormMain, ByVal objR As RectangleF)
        Dim objDr As AGEDrawable = Me.ActiveContext.SelectedObjects.Item(0)
        Dim sngFX, sngFY As Single
        Dim szf As SizeF
        If AGEContext.IsImage(objDr) Then
            szf = CType(objDr, AGEDrawableImage).OriginalSizeHI
            sngFX = objR.Width / szf.Width
            sngFY = objR.Height / szf.Height
            objFrm.StatusBarPanelPercent.Text = FormatPercent(sngFX, sngFY)
        End If
    End Sub

    ''' <summary>
    ''' A newly added curved text opens the Properties command at once, if Properties is currently
    ''' enabled.
    ''' </summary>
    Private Sub ActiveContext_ObjectAdded(ByVal objDr As Syrivik.Windows.Forms.AGE.AGEDrawable) Handles ActiveContext.ObjectAdded
        If TypeOf objDr Is AGEDrawableCurvedText AndAlso Me.PropertiesToolStripMenuItem.Enabled Then
            Execute("Properties")
        End If
    End Sub

    Private Sub ActiveContext_ObjectDoubleClicked(ByVal objDr As Syrivik.Windows.Forms.AGE.AGEDrawable, ByVal objLocation As System.Drawing.Point) Handles ActiveContext.ObjectDoubleClicked
        If Me.PropertiesToolStripMenuItem.Enabled Then
            Execute("Properties")
        End If
    End Sub


    ''' <summary>
    ''' Removing the back object changes whether setting or removing a back object applies, so only
    ''' that removal refreshes the sensitives.
    ''' </summary>
    Private Sub ActiveContext_ObjectRemoved(ByVal objDr As Syrivik.Windows.Forms.AGE.AGEDrawable) Handles ActiveContext.ObjectRemoved
        If objDr.IsBackObject Then
            SetSensitives()
        End If
    End Sub

    ''' <summary>
    ''' Gives live feedback from the bounds being proposed while the user drags, before the resize
    ''' is complete.
    ''' </summary>
    Private Sub ActiveContext_ObjectResizing(ByVal objNewBounds As System.Drawing.RectangleF) Handles ActiveContext.ObjectResizing
        With CType(Me.MdiParent, FormMain)
            .StatusBarPanelPosition.Text = FormatPosition(objNewBounds.X, objNewBounds.Y)
            .StatusBarPanelDimension.Text = FormatSize(objNewBounds.Width, objNewBounds.Height)
            If Me.ActiveContext.SelectedObjects.Count = 1 Then
                Me.DisplayPercent(CType(Me.MdiParent, FormMain), objNewBounds)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Shows the position and size of the combined bounds of the selection. With nothing selected,
    ''' the panels are left as they are.
    ''' </summary>
    Private Sub DisplaySelectedObjects()
        Dim intSelected As Integer = Me.ActiveContext.SelectedObjects.Count
        Dim objR As RectangleF
        If intSelected > 0 Then
            With CType(Me.MdiParent, FormMain)
                objR = Me.ActiveContext.SelectedObjects.Bounds
                .StatusBarPanelPosition.Text = FormatPosition(objR.X, objR.Y)
                .StatusBarPanelDimension.Text = FormatSize(objR.Width, objR.Height)
                If intSelected = 1 Then
                    Me.DisplayPercent(CType(Me.MdiParent, FormMain), objR)
                End If
            End With
        End If
    End Sub


    Private Sub ContextPropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContextPropertiesToolStripMenuItem.Click
        Execute("Properties")
    End Sub

    ''' <summary>
    ''' The context menu appears only when Properties applies, that is, when a single non-group
    ''' object is selected.
    ''' </summary>
    Private Sub ActiveContext_ObjectRightClicked(ByVal objDr As Syrivik.Windows.Forms.AGE.AGEDrawable, ByVal objLocation As System.Drawing.Point) Handles ActiveContext.ObjectRightClicked
        If Me.PropertiesToolStripMenuItem.Enabled Then
            TheContextMenuStrip.Show(objLocation)
        End If
    End Sub

    ''' <summary>
    ''' Draws the printer's printable area over the card as red dashed lines when ShowPrintableArea
    ''' is on. The area is compared directly with the page's hundredth-inch size, so it is taken to
    ''' be in that unit.
    ''' </summary>
    Private Sub ActiveContext_Paint(ByVal sender As AGEContext, ByVal sngFX As Single, ByVal sngFY As Single, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ActiveContext.Paint
        Dim n As Integer
        Dim objDr As AGEDrawableGroupReference
        Dim sngX, sngY As Single
        Dim objFrm As FormMain = Me.MdiParent
        Dim r As RectangleF
        Dim szf As SizeF
        Dim objPen As Pen

        If My.Settings.ShowPrintableArea = False Then Exit Sub

        r = objFrm.ActivePrintableArea

        If r.IsEmpty Then Exit Sub
        With Me.Project.Page

            ' Matches the orientation of the area to the page by the sign of height minus width.
            ' Example: an area of 800x1050 (sign +1) on a page of 1100x850 (sign -1) becomes
            ' 1050x800 with X and Y swapped. A square gives 0 and is swapped as well.
            n = Math.Sign(r.Height - r.Width)
            With .HundredthInchSize
                If n <> Math.Sign(.Height - .Width) Then
                    r.Location = New PointF(r.Y, r.X)
                    r.Size = New SizeF(r.Height, r.Width)
                End If
            End With

            ' The left and top lines are shifted by the first object's offsets, and the right and
            ' bottom lines by the last object's. Both objects must be group references.
            objDr = .AllObjects(0)
            szf = .HundredthInchSize
            ' Scales the page to the view's factors. Lines that fall outside 0 to that size are
            ' not drawn.
            szf = New SizeF(szf.Width * sngFX, .HundredthInchSize.Height * sngFY)
            sngX = (r.X - objDr.OffsetX) * sngFX
            sngY = (r.Y - objDr.OffsetY) * sngFY

            ' A pen of width 0 always draws one pixel wide, whatever the scaling.
            objPen = New Pen(Color.Red, 0)
            objPen.DashStyle = Drawing2D.DashStyle.Dash

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.Default
            If sngX >= 0 And sngX <= szf.Width Then
                e.Graphics.DrawLine(objPen, sngX, 0, sngX, szf.Height)
            End If
            If sngY >= 0 And sngY <= szf.Height Then
                e.Graphics.DrawLine(objPen, 0, sngY, szf.Width, sngY)
            End If

            objDr = .AllObjects(.AllObjects.Count - 1)

            sngX = (r.X + r.Width - objDr.OffsetX) * sngFX
            sngY = (r.Y + r.Height - objDr.OffsetY) * sngFY

            If sngX >= 0 And sngX <= szf.Width Then
                e.Graphics.DrawLine(objPen, sngX, 0, sngX, szf.Height)
            End If
            If sngY >= 0 And sngY <= szf.Height Then
                e.Graphics.DrawLine(objPen, 0, sngY, szf.Width, sngY)
            End If
            objPen.Dispose()

        End With

    End Sub

    ''' <summary>
    ''' The sensitives are refreshed before the status panels, because SetSensitives clears the
    ''' dimension text when nothing is selected.
    ''' </summary>
    Private Sub ActiveContext_SelectionChanged() Handles ActiveContext.SelectionChanged
        SetSensitives()
        DisplaySelectedObjects()
    End Sub

    ''' <summary>
    ''' Forwards the request from the active card to the project, which supplies the text piece.
    ''' </summary>
    Private Sub ActiveContext_TextPieceNeeded(ByVal objPiece As AGETextPiece) Handles ActiveContext.TextPieceNeeded
        Me.Project.TextPieceNeededHandler(objPiece)
    End Sub

    ''' <summary>
    ''' Any undo-level change ends the just-saved state, so the next check counts undo history
    ''' again.
    ''' </summary>
    Private Sub ActiveContext_UndoLevelChanged() Handles ActiveContext.UndoLevelChanged

        Project.JustSaved = False
        OnActiveContextChanged()

    End Sub

    ''' <summary>
    ''' For a model, the navigator is hidden and the editor grows upward into its space. Example:
    ''' navigator Top 0, editor Top 25 and Height 400 become editor Top 0 and Height 425.
    ''' </summary>
    Public Sub New(ByVal blnIsModel As Boolean, ByVal blnWantMaximize As Boolean)
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        Me.mvar_blnWantMaximize = blnWantMaximize
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        If Not DesignMode Then
            TheGraphicsEditor.ShowRulers = My.Settings.ShowRulers
        End If

        mvar_blnIsModel = blnIsModel
        If mvar_blnIsModel Then
            Me.TheBindingNavigator.Visible = False
            ' obliga a ridimensionare
            With Me.TheGraphicsEditor
                .Height += Me.TheGraphicsEditor.Top - Me.TheBindingNavigator.Top
                .Top = Me.TheBindingNavigator.Top
            End With

        End If
        Me.Icon = My.Resources.ApplicationIcon
    End Sub

    ''' <summary>
    ''' The navigator's add button creates a card through the project. AddSlaveFormat appends it, so
    ''' the last context is the new card. It is returned as the new list item and made current.
    ''' </summary>
    Private Sub TheBindingsSource_AddingNew(sender As Object, e As System.ComponentModel.AddingNewEventArgs) Handles TheBindingsSource.AddingNew
        Project.Modified = True
        Project.AddSlaveFormat(TheGraphicsEditor.Control, ResourceManager.Translate("PRJ_Card", "Scheda"))
        e.NewObject = Project.Context(Project.Context.Count - 1)
        TheBindingsSource.Position = TheBindingsSource.Count - 1
    End Sub

    ''' <summary>
    ''' Makes the binding source's current item the active card and attaches it to the editor and
    ''' the text box. Current must not be Nothing. Positions are zero-based, so the delete button
    ''' stays off for the first two cards.
    ''' </summary>
    Private Sub ActivateCurrentContext()
        Dim objContext = CType(TheBindingsSource.Current, AGEContext)
        BindingNavigatorPositionItem.Text = objContext.Identifier
        ActiveContext = objContext
        TheGraphicsEditor.Context = objContext
        objContext.SetLockedFields(Project.LockedFields())
        ActiveTextEdit = CType(objContext.EditBox, AGERichTextBox)
        OnActiveContextChanged()
        Me.BindingNavigatorDeleteItem.Enabled = (TheBindingsSource.AllowRemove AndAlso TheBindingsSource.Position > 1)
    End Sub

    ''' <summary>
    ''' Keeps the zoom across card switches: it is read from the old card before the switch and
    ''' applied to the new one. On the first switch Nothing is passed to SetZoomAs.
    ''' </summary>
    Private Sub TheBindingsSource_PositionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TheBindingsSource.PositionChanged
        Dim obj As AGEContext.ZoomData = Nothing
        If ActiveContext IsNot Nothing Then
            obj = ActiveContext.SaveZoom
        End If
        ActivateCurrentContext()
        ActiveContext.SetZoomAs(obj)
    End Sub

    ''' <summary>
    ''' Nothing is removed unless the user answers Yes. After the removal the project is marked
    ''' modified and the states are recomputed.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(sender As System.Object, e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If MsgBox(ResourceManager.Translate("PRJ_DeleteCardConfirm", "Si vuole veramente eliminare definitivamente la scheda corrente (la cancellazione non potrà essere annullata) ?"), _
                  MsgBoxStyle.YesNo, ResourceManager.Translate("PRJ_DeleteCard", "Elimina scheda corrente")) <> MsgBoxResult.Yes Then Exit Sub
        TheBindingsSource.RemoveCurrent()
        Project.Modified = True
        OnActiveContextChanged()
    End Sub

    ''' <summary>
    ''' Every insert menu item is routed by its Tag string, so each Tag must hold the command name
    ''' that FormMain.InsertItemClicked expects.
    ''' </summary>
    Private Sub InsertMenuItem_Click(sender As Object, e As EventArgs) Handles ImmagineToolStripMenuItem.Click,
    ImmagineDinamicaToolStripMenuItem.Click, CasellaDiTestoToolStripMenuItem.Click, TestoCircolareToolStripMenuItem.Click,
        MascheraRettangolareToolStripMenuItem.Click, MascheraCircolareellitticaToolStripMenuItem.Click, ImmagineDaScannerToolStripMenuItem.Click,
        BarcodeToolStripMenuItem.Click, _
        LineaToolStripMenuItem.Click, PoligonaleApertaToolStripMenuItem.Click, PoligonoChiusoToolStripMenuItem.Click,
        CerchioEllisseToolStripMenuItem.Click, RettangoloToolStripMenuItem.Click
        With CType(Me.MdiParent, FormMain)
            .InsertItemClicked(CStr(CType(sender, ToolStripMenuItem).Tag))
        End With
    End Sub

    ''' <summary>
    ''' Each child command is run by its Tag string, so a new menu item needs a Tag that Execute
    ''' knows.
    ''' </summary>
    Private Sub ChildMenuItem_Click(sender As Object, e As EventArgs) _
        Handles ResizeMenuItem.Click, DBSetupToolStripMenuItem.Click, SerialNumberPropertiesToolStripMenuItem.Click, _
        BringToFrontMenuItem.Click, BringForwardMenuItem.Click, SendBackwardMenuItem.Click, SendToBackMenuItem.Click, _
        AlignFormatsLeftToolStripMenuItem.Click, AlignFormatsRightToolStripMenuItem.Click, AlignFormatsTopToolStripMenuItem.Click, _
        AlignFormatsBottomToolStripMenuItem.Click, GroupMenuItem.Click, UngroupMenuItem.Click, RotateToolStripMenuItem.Click, CenterHorizontalToolStripMenuItem.Click, CenterVerticalToolStripMenuItem.Click, _
        SetBackObjectToolStripMenuItem.Click, RemoveBackObjectToolStripMenuItem.Click, GridPropertiesToolStripMenuItem.Click, _
        MoveFirstToolStripMenuItem.Click, MovePreviousToolStripMenuItem.Click, MoveNextToolStripMenuItem.Click, MoveLastToolStripMenuItem.Click, _
        UndoMenuItem.Click, RedoMenuItem.Click, CutMenuItem.Click, CopyMenuItem.Click, PasteMenuItem.Click, PropertiesToolStripMenuItem.Click, DeleteToolStripMenuItem.Click, SelectAllToolStripMenuItem.Click
        Execute(CStr(CType(sender, ToolStripMenuItem).Tag))
    End Sub

    ''' <summary>
    ''' Yes from the dialog applies the settings and opens a preview. OK only applies them. Any
    ''' other result changes nothing here.
    ''' </summary>
    Public Sub PrintSetup()
        Select Case My.Forms.PrintSetupDialog.Manage(Project)
            Case DialogResult.Yes
                OnActiveContextChanged()
                CType(Me.MdiParent, FormMain).PrintPreview()
            Case DialogResult.OK
                OnActiveContextChanged()
        End Select
    End Sub

    Private mvar_strLastCommand As String
    ''' <summary>
    ''' Prepares the project for printing or preview. It returns False when the caller should drop
    ''' the job.
    ''' </summary>
    Public Function InitDraw(ByVal blnIsPreview As Boolean, Optional ByVal objPSI As PrinterScalingItem = Nothing, Optional ByVal blnCalibration As Boolean = False) As Boolean
        ' True only while the preview launched below is running, so the nested InitDraw from that
        ' preview skips the setup dialog.
        Static blnLastCommand As Boolean = False

        ' Ends any edit in progress before drawing.
        ActiveContext.InteractState = AGEContext.InteractStates.Selecting
        ' Mono's preview draws again while the setup dialog is open: that job is dropped.
        Static blnInSetup As Boolean = False
        If blnInSetup Then Return False

        ' The setup dialog is shown for each job only when the project's PrintDefaults is set.
        If blnLastCommand = False AndAlso Project.PrintDefaults = True Then
            blnInSetup = True
            Dim enuResult As DialogResult = My.Forms.PrintSetupDialog.Manage(Project)
            blnInSetup = False
            Select Case enuResult
                Case DialogResult.Cancel
                    Return False
                ' Yes opens a preview inside this call, and this call returns False so the
                ' caller's own job is dropped.
                Case DialogResult.Yes
                    OnActiveContextChanged()
                    blnLastCommand = True
                    CType(Me.MdiParent, FormMain).PrintPreview()
                    blnLastCommand = False
                    Return False
                Case DialogResult.OK
                    OnActiveContextChanged()
            End Select
        End If
        ' Calibration moves the offsets from the middle of the paper by the card's size. Example:
        ' paper 850 wide and a card 300 wide add 125 to XOffset.
        If blnCalibration Then

            Dim objPaper As System.Drawing.Printing.PaperSize = CType(Me.MdiParent, FormMain).ThePrintDocument.DefaultPageSettings.PaperSize

            If objPSI Is Nothing Then objPSI = New PrinterScalingItem
            objPSI.XOffset += objPaper.Width / 2 - Project.Context(0).HundredthInchSize.Width
            objPSI.YOffset += objPaper.Height / 2 - Project.Context(0).HundredthInchSize.Height

        ElseIf Not objPSI Is Nothing Then
            'modifichiamo eventualmente per portrait o landscape
            If CType(Me.MdiParent, FormMain).ThePrintDocument.DefaultPageSettings.Landscape Then
                'attenzione : non un Swap con conseguente allocazione, solo operazioni elementari
                Dim sngS As Single = objPSI.XOffset
                objPSI.XOffset = objPSI.YOffset
                objPSI.YOffset = sngS
                sngS = objPSI.XScale
                objPSI.XScale = objPSI.YScale
                objPSI.YScale = sngS
            End If
        End If
        ' Passes the binding position so the project knows which card is shown now.
        Project.InitDraw(blnIsPreview, TheBindingsSource.Position, objPSI)
        Return True
    End Function

    ''' <summary>
    ''' Draws the project for printing or preview. It records whether drawing changed the
    ''' serial-number start value and can add printable-area lines. It then reattaches the current
    ''' card.
    ''' </summary>
    Public Function Draw(ByVal gr As Graphics, ByVal blnPrintableOnly As Boolean, ByVal blnIsPreview As Boolean) As Boolean
        Dim blnResult As Boolean

        ' The editor is detached because Project.Draw receives the editor's control.
        ' ActivateCurrentContext at the end attaches it again.
        TheGraphicsEditor.Context = Nothing
        Dim intOldSerialNumberInitialValue As Integer = Project.SerialNumberInitialValue
        blnResult = Project.Draw(gr, blnPrintableOnly, TheGraphicsEditor.Control)
        ' If drawing changed the serial number's starting value, the project is marked modified so
        ' the new start can be saved.
        If Project.SerialNumberInitialValue <> intOldSerialNumberInitialValue Then
            Project.Modified = True
        End If

        ' When not drawing the printable part only, dashed lines show the printer's printable
        ' area, with axes swapped for landscape as in the paint overlay. Any failure while reading
        ' the printer settings is swallowed, so the drawing result is still returned.
        If Not blnPrintableOnly Then

            Try
                Dim objPPS As System.Drawing.Printing.PageSettings = CType(Me.MdiParent, FormMain).ThePrintDialog.PrinterSettings.DefaultPageSettings
                Dim objR As RectangleF = objPPS.PrintableArea
                Dim objSz As SizeF = objPPS.Bounds.Size
                Dim sngX, sngY As Single
                If CType(Me.MdiParent, FormMain).ThePrintDocument.DefaultPageSettings.Landscape Then
                    objR.Location = New PointF(objR.Y, objR.X)
                    objR.Size = New SizeF(objR.Height, objR.Width)
                    objSz = New SizeF(objSz.Height, objSz.Width)
                End If
                sngX = objR.X
                sngY = objR.Y
                Dim objPen As New Pen(Color.Red, 0)
                objPen.DashStyle = Drawing2D.DashStyle.Dash
                gr.DrawLine(objPen, sngX, 0, sngX, objSz.Height)
                gr.DrawLine(objPen, 0, sngY, objSz.Width, sngY)
                sngX += objR.Width
                sngY += objR.Height
                gr.DrawLine(objPen, sngX, 0, sngX, objSz.Height)
                gr.DrawLine(objPen, 0, sngY, objSz.Width, sngY)
                objPen.Dispose()
            Catch ex As Exception
            End Try
        End If

        ActivateCurrentContext()

        Return blnResult
    End Function

    ''' <summary>
    ''' Example: a zoom factor of 1.25 gives "125%" and 0.5 gives "50%".
    ''' </summary>
    Private Function FormatZoom() As String
        Return Format(ActiveContext.ZoomFactor, "##0%")
    End Function

    Private Sub ActiveContext_WorkAreaBoundsChanged() Handles ActiveContext.WorkAreaBoundsChanged

    End Sub

    Private Sub ActiveContext_ZoomFactorChanged() Handles ActiveContext.ZoomFactorChanged
        CType(Me.MdiParent, FormMain).ZoomToolStripComboBox.Text = FormatZoom()
    End Sub

    ''' <summary>
    ''' Accepts "150", "150%" or text that is not a number, which means fit to window. A value equal
    ''' to the current zoom, or below 5, only puts the current text back in the combo. Example:
    ''' "150%" sets 1.5, and "3" restores the old text.
    ''' </summary>
    Public Sub Zoom(ByVal strPerc As String)
        Dim strEqual As String = FormatZoom()
        If strPerc.EndsWith("%") Then strPerc = strPerc.Remove(strPerc.Length - 1)
        If IsNumeric(strPerc) Then
            ' The input gets its "%" back before it is compared with the formatted current zoom.
            ' Example: "125" and "125%" match.
            If strPerc & "%" = strEqual OrElse Val(strPerc) < 5 Then
                ActiveContext_ZoomFactorChanged()
                Exit Sub
            End If
            ActiveContext.ZoomFactor = Val(strPerc) / 100
        Else
            ' If the card already fits the window, only the combo text is put back.
            If ActiveContext.FitToWindow Then
                ActiveContext_ZoomFactorChanged()
                Exit Sub
            End If
            ActiveContext.FitToWindow = True
        End If
        ' Focus returns to the editor so keys go to the card.
        Me.TheGraphicsEditor.Focus()
    End Sub

    Private Sub FormProject_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Each activation puts this form's columns into FormMain's shared dropdown.
        SetDBColumnsList()

    End Sub

    Private Sub FormProject_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        'stoppiamo l'editing di scene
        If ActiveContext IsNot Nothing Then
            ActiveContext.InteractState = AGEContext.InteractStates.Selecting
        End If
    End Sub
    ''' <summary>
    ''' Drops the references to the context and text box and empties the column items.
    ''' FormMain.CheckIfUnlockModels is then called with this form.
    ''' </summary>
    Private Sub FormProject_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TheGraphicsEditor.Context = Nothing
        ActiveContext = Nothing
        ActiveTextEdit = Nothing
        ReDim mvar_arrDBColumnsMenuItems(-1)
        CType(MdiParent, FormMain).CheckIfUnlockModels(Me)
    End Sub

    ''' <summary>
    ''' Ending a text edit can change the document's Modified flag. If it becomes modified only
    ''' here, view_Closing is called again so the document's closing logic sees the new state.
    ''' </summary>
    Private Sub FormProject_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'stoppiamo l'editing di scene
        Dim blnModified As Boolean = Document.Modified
        ActiveContext.InteractState = AGEContext.InteractStates.Selecting
        If Not blnModified And Document.Modified Then
            'stoppo la chiusura
            Document.view_Closing(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' These fields are declared WithEvents, so assigning a new context or text box moves every
    ''' handler bound by Handles to the new object.
    ''' </summary>
    Friend WithEvents ActiveContext As Syrivik.Windows.Forms.AGE.AGEContext
    Friend WithEvents ActiveTextEdit As Syrivik.Windows.Forms.AGE.AGERichTextBox

    ''' <summary>
    ''' Copies the font, alignment and spacing of the text selection into FormMain's text toolbar.
    ''' The halt flag keeps the toolbar's change events from calling the setters back. When
    ''' SelectionFont is Nothing, the font controls are blanked.
    ''' </summary>
    Private Sub ActiveTextEdit_SelectionChanged(sender As Object, e As EventArgs) Handles ActiveTextEdit.SelectionChanged
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With CType(MdiParent, FormMain)
            Dim objFont As Font = Me.ActiveTextEdit.SelectionFont
            Dim enuAlign As HorizontalAlignment = Me.ActiveTextEdit.SelectionAlignment
            'stabiliamo i limiti iniziali e finali
            Me.mvar_blnHaltRecursion = True
            If objFont Is Nothing Then
                .FontFamilyToolStripComboBox.SelectedIndex = -1
                .FontSizeToolStripComboBox.Text = ""
                .BoldToolStripButton.Checked = False
                .ItalicToolStripButton.Checked = False
                .UnderlineToolStripButton.Checked = False

                .FontToolStripColorPicker.Color = Color.Black
            Else
                ' FindStringExact returns -1 for a family that is not in the list, which clears
                ' the selection.
                .FontFamilyToolStripComboBox.SelectedIndex = .FontFamilyToolStripComboBox.FindStringExact(objFont.FontFamily.Name)
                ' CInt uses banker's rounding, so 10.5 points show as 10 and 11.5 points as 12.
                .FontSizeToolStripComboBox.Text = CStr(CInt(objFont.SizeInPoints))
                .BoldToolStripButton.Checked = objFont.Bold
                .ItalicToolStripButton.Checked = objFont.Italic
                .UnderlineToolStripButton.Checked = objFont.Underline

                .FontToolStripColorPicker.Color = Me.ActiveTextEdit.SelectionColor
            End If

            .AlignLeftToolStripButton.Checked = (enuAlign = HorizontalAlignment.Left)
            .AlignCenterToolStripButton.Checked = (enuAlign = HorizontalAlignment.Center)
            .AlignRightToolStripButton.Checked = (enuAlign = HorizontalAlignment.Right)
            ' A spacing of 0 or less shows blank. 1.5 shows "1.5" and 2 shows "2".
            .LineSpacingToolStripComboBox.Text = IIf(Me.ActiveTextEdit.SelectionLineSpacing <= 0.0F, "", Format(Me.ActiveTextEdit.SelectionLineSpacing, "0.#"))

            Me.mvar_blnHaltRecursion = False
        End With
    End Sub

    Public Sub SetSelectionFontFamily(ByVal strFamilyName As String)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        ' attenzione InvalidateArrage()
        Me.mvar_blnHaltRecursion = True
        Try
            ' For a barcode, the whole text is selected so the change applies to all of it. The
            ' Try covers an empty selection list.
            If TypeOf Me.ActiveContext.SelectedObjects(0) Is AGEDrawableBarcode Then Me.ActiveTextEdit.SelectAll()
        Catch ex As Exception
        End Try
        Me.ActiveTextEdit.SetSelectionFontFamily(strFamilyName)
        Me.mvar_blnHaltRecursion = False
        ' Focus goes back to the text box only when no text is selected. With a selection, the
        ' toolbar control keeps focus.
        If Me.ActiveTextEdit.SelectionLength <= 0 Then Me.ActiveTextEdit.Focus()
    End Sub

    Public Sub SetSelectionFontSize(ByVal sngSize As Single)
        'attenzione InvalidateArrage()
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Me.mvar_blnHaltRecursion = True
        Me.ActiveTextEdit.SetSelectionFontSize(sngSize)
        Me.mvar_blnHaltRecursion = False
        If Me.ActiveTextEdit.SelectionLength <= 0 Then Me.ActiveTextEdit.Focus()
    End Sub

    Public Sub SetSelectionFontStyle(ByVal enuStyle As FontStyle)
        'attenzione InvalidateArrage()
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Me.mvar_blnHaltRecursion = True
        Me.ActiveTextEdit.SetSelectionFontStyle(enuStyle)
        Me.mvar_blnHaltRecursion = False
        If Me.ActiveTextEdit.SelectionLength <= 0 Then Me.ActiveTextEdit.Focus()
    End Sub

    ''' <summary>
    ''' Unlike the other text setters, it does not raise the halt flag and always returns focus to
    ''' the text box.
    ''' </summary>
    Public Sub SetSelectionAlignment(ByVal enuAlign As HorizontalAlignment)
        'attenzione InvalidateArrage()
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Me.ActiveTextEdit.SelectionAlignment = enuAlign
        Me.ActiveTextEdit.Focus()
    End Sub

    Public Sub SetSelectionColor(ByVal objColor As Color)
        'attenzione InvalidateArrage()
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Try
            ' For a barcode, the whole text is selected so the colour applies to all of it.
            If TypeOf Me.ActiveContext.SelectedObjects(0) Is AGEDrawableBarcode Then Me.ActiveTextEdit.SelectAll()
        Catch ex As Exception
        End Try
        Me.ActiveTextEdit.SelectionColor = objColor
        Me.ActiveTextEdit.Focus()
    End Sub

    Public Sub SetSelectionLineSpacing(ByVal sngLineSpacing As Single)
        'attenzione InvalidateArrage()
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Me.mvar_blnHaltRecursion = True
        Me.ActiveTextEdit.SelectionLineSpacing = sngLineSpacing
        Me.mvar_blnHaltRecursion = False
        If Me.ActiveTextEdit.SelectionLength <= 0 Then Me.ActiveTextEdit.Focus()
    End Sub

    ''' <summary>
    ''' This setter and the five below it change a property only when exactly one object is selected
    ''' and the value differs. Each reports the change through ObjectModified and then repaints.
    ''' </summary>
    Public Sub SetLineColor(ByVal objColor As Color)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With Me.ActiveContext
            If Me.ActiveContext IsNot Nothing AndAlso .SelectedObjects.Count = 1 AndAlso _
               .SelectedObjects(0).PenColor <> objColor Then
                .SelectedObjects(0).PenColor = objColor
                .ObjectModified(.SelectedObjects(0))
                .Invalidate()
            End If
        End With
    End Sub

    Public Sub SetLineWidth(ByVal sngW As Single)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With Me.ActiveContext
            If Me.ActiveContext IsNot Nothing AndAlso .SelectedObjects.Count = 1 AndAlso _
               .SelectedObjects(0).PenWidth <> sngW Then
                .SelectedObjects(0).PenWidth = sngW
                .ObjectModified(.SelectedObjects(0))
                .Invalidate()
            End If
        End With
    End Sub

    Public Sub SetDashStyle(ByVal enuDS As Drawing2D.DashStyle)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With Me.ActiveContext
            If Me.ActiveContext IsNot Nothing AndAlso .SelectedObjects.Count = 1 AndAlso _
               .SelectedObjects.Item(0).PenDashStyle <> enuDS Then
                .SelectedObjects(0).PenDashStyle = enuDS
                .ObjectModified(.SelectedObjects(0))
                .Invalidate()
            End If
        End With
    End Sub

    Public Sub SetFillColor(ByVal objColor As Color)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With Me.ActiveContext
            ' ARGB values are compared rather than Color values, because Color equality also
            ' compares names, so a named colour and the same ARGB would count as different.
            If Me.ActiveContext IsNot Nothing AndAlso .SelectedObjects.Count = 1 AndAlso _
               .SelectedObjects(0).BackColorArgb <> objColor.ToArgb Then
                .SelectedObjects(0).BackColor = objColor
                .ObjectModified(.SelectedObjects(0))
                ' During text editing the edit box takes the new fill as its background, with
                ' white used in place of transparent.
                If (.InteractState = AGEContext.InteractStates.TextEditing) Then
                    If .SelectedObjects(0).BackColor.ToArgb = Color.Transparent.ToArgb Then
                        ActiveTextEdit.BackColor = Color.White
                    Else
                        ActiveTextEdit.BackColor = .SelectedObjects(0).BackColor
                    End If

                End If
                .Invalidate()
            End If
        End With
    End Sub

    Public Sub SetHatchStyle(ByVal enuHS As Drawing2D.HatchStyle)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With Me.ActiveContext
            If Me.ActiveContext IsNot Nothing AndAlso .SelectedObjects.Count = 1 AndAlso _
               .SelectedObjects(0).HatchStyle <> enuHS Then
                .SelectedObjects(0).HatchStyle = enuHS
                .ObjectModified(.SelectedObjects(0))
                .Invalidate()
            End If
        End With
    End Sub

    Public Sub SetHatchForeColor(ByVal objColor As Color)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        With Me.ActiveContext
            ' As with the fill, ARGB values are compared so that colour names do not matter.
            If Me.ActiveContext IsNot Nothing AndAlso .SelectedObjects.Count = 1 AndAlso _
               .SelectedObjects.Item(0).HatchForeColorArgb <> objColor.ToArgb Then
                .SelectedObjects.Item(0).HatchForeColor = objColor
                .ObjectModified(.SelectedObjects.Item(0))
                .Invalidate()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the grid to every card, so the setting belongs to the whole project, and marks the
    ''' project modified.
    ''' </summary>
    Public Sub ShowGrid(ByVal blnShow As Boolean)
        If FormProject.svar_blnGlobalHaltRecursion Then Exit Sub

        For Each Context As AGEContext In Project.Context
            Context.ShowGrid = blnShow
        Next
        Me.ActiveContext.Invalidate()
        Project.Modified = True
        OnActiveContextChanged()
    End Sub

    Public Sub SnapToGrid(ByVal blnSnap As Boolean)
        If svar_blnGlobalHaltRecursion Then Exit Sub

        For Each Context As AGEContext In Project.Context
            Context.SnapToGrid = blnSnap
        Next
        Me.ActiveContext.Invalidate()
        Project.Modified = True
        OnActiveContextChanged()
    End Sub

    Private Sub ShowGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowGridToolStripMenuItem.Click
        ' Passes the item's Checked value as it stands when the click is handled.
        ShowGrid(ShowGridToolStripMenuItem.Checked)
    End Sub

    Private Sub SnapToGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SnapToGridToolStripMenuItem.Click
        SnapToGrid(SnapToGridToolStripMenuItem.Checked)
    End Sub

    ''' <summary>
    ''' Replaces the text selection with the column name in brackets. Example: column Name inserts
    ''' "[Name]".
    ''' </summary>
    Private Sub DBColumnsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.ActiveTextEdit.SelectedText = "[" + CType(sender, ToolStripMenuItem).Text + "]"
        Me.ActiveTextEdit.Focus()
    End Sub

    Private Sub FormProject_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The cards of the project set by the document go to the navigator.
        LoadDBColumns()
        ' Mono moves the position while the list is set, before Current is valid.
        RemoveHandler TheBindingsSource.PositionChanged, AddressOf TheBindingsSource_PositionChanged
        ' Setting DataSource makes position 0 current. With the handler detached, no card is
        ' activated until DBChanged calls ActivateCurrentContext.
        TheBindingsSource.DataSource = Project.Context
        AddHandler TheBindingsSource.PositionChanged, AddressOf TheBindingsSource_PositionChanged
        TheBindingNavigator.BindingSource = TheBindingsSource
        ' Every card lays its texts out again, now with the project's fields.
        DBChanged()
    End Sub

    Private Sub FormProject_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The window is maximized only once it is shown.
        If mvar_blnWantMaximize Then
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub
End Class
