Option Explicit On

Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Resources

''' <summary>
''' The commands of the menus and tool bars: FormMain and FormProject send each item's Tag here.
''' </summary>
Partial Public Class FormProject

    ''' <summary>
    ''' Runs the command named by a menu or tool bar Tag on the active card. Bold, Italic,
    ''' Underline, the text alignments, ShowGrid and SnapToGrid have their own Click or
    ''' CheckedChanged handlers, so their Tags do nothing here and no command runs twice.
    ''' </summary>
    Public Sub Execute(ByVal strCommand As String)
        Dim objMain As FormMain = CType(Me.MdiParent, FormMain)
        ' Every branch below works on ActiveContext, so with no active card every command is
        ' dropped, even ones such as Print that only use objMain.
        If ActiveContext Is Nothing Then Exit Sub

        ' While a text is edited, the edit commands act on the text box.
        If ActiveContext.InteractState = AGEContext.InteractStates.TextEditing AndAlso ActiveTextEdit IsNot Nothing Then
            ' Only these seven Tags are sent to the text box. Every other command falls through to
            ' the card-level Select below, including the field insertions, which need text
            ' editing.
            Select Case strCommand
                Case "Undo" : ActiveTextEdit.Undo() : Exit Sub
                Case "Redo" : ActiveTextEdit.Redo() : Exit Sub
                Case "Cut" : ActiveTextEdit.Cut() : Exit Sub
                Case "Copy" : ActiveTextEdit.Copy() : Exit Sub
                Case "Paste" : ActiveTextEdit.Paste() : Exit Sub
                ' Delete has no method of its own on the text box here: the selected text is
                ' replaced by an empty string.
                Case "Delete" : ActiveTextEdit.SelectedText = "" : Exit Sub
                Case "SelectAll" : ActiveTextEdit.SelectAll() : Exit Sub
            End Select
        End If

        ' Outside text editing, the command acts on the card as a whole. A Tag that matches no
        ' Case reaches Case Else and does nothing.
        Select Case strCommand
            'modifica
            Case "Undo" : ActiveContext.Undo()
            Case "Redo" : ActiveContext.Redo()
            Case "Cut" : ActiveContext.Cut()
            Case "Copy" : ActiveContext.Copy()
            Case "Paste" : ActiveContext.Paste()
            Case "Delete" : ActiveContext.Delete()
            Case "SelectAll" : ActiveContext.SelectAll()
            Case "Resize" : ResizeModel(objMain)

            'formato
            Case "Properties" : ShowProperties()
            Case "BringToFront" : ActiveContext.BringToFront()
            Case "BringForward" : ActiveContext.BringForward()
            Case "SendBackward" : ActiveContext.SendBackward()
            Case "SendToBack" : ActiveContext.SendToBack()
            Case "Group" : ActiveContext.Group()
            Case "Ungroup" : ActiveContext.Ungroup()
            Case "Rotate" : RotateSelection()
            Case "SetBackObject" : ActiveContext.SetBackObject()
            Case "RemoveBackObject" : ActiveContext.RemoveBackObject()
            Case "AlignFormatsLeft" : ActiveContext.AlignLeft()
            Case "AlignFormatsRight" : ActiveContext.AlignRight()
            Case "AlignFormatsTop" : ActiveContext.AlignTop()
            Case "AlignFormatsBottom" : ActiveContext.AlignBottom()
            Case "CenterHorizontal" : ActiveContext.CenterHorizontal()
            Case "CenterVertical" : ActiveContext.CenterVertical()
            Case "GridProperties" : GridProperties()
            Case "SerialNumberProperties"
                ' A new start value shows at once in every card's serial number fields.
                If My.Forms.SerialNumberPropertiesDialog.Manage(Project) Then DBChanged()
            Case "FileProperties"
                ' OnActiveContextChanged is called only when the dialog returns OK.
                If My.Forms.FilePropertiesDialog.Manage(Project, Document.FilePath) = DialogResult.OK Then OnActiveContextChanged()

            'inserimento
            Case "Image" : InsertImageFromFile(objMain)
            Case "Scan" : objMain.StartScan()
            Case "DynamicImage"
                ' The defaults are set before the dialog opens, so the object being edited already
                ' carries them. On Cancel the object is never started, and SetSensitives runs, as
                ' on the other insert paths that insert nothing.
                Dim objDrIm As New AGEDrawableDynamicImage
                SetShapeDefaults(objDrIm)
                Using dlg As New DynamicImageDialog(objDrIm, Project)
                    If dlg.ShowDialog() = DialogResult.OK Then
                        ActiveContext.StartNewObject(objDrIm)
                    Else
                        SetSensitives()
                    End If
                End Using
            Case "Text"
                ' Text objects, like barcodes further down, take the text border and fill settings
                ' from SetTextDefaults rather than the shape settings.
                ActiveContext.StartNewObject(SetTextDefaults(New AGEDrawableText))
            Case "CurvedText"
                ActiveContext.StartNewObject(SetTextDefaults(New AGEDrawableCurvedText))
            Case "Barcode" : InsertBarcode()
            Case "Segment" : ActiveContext.StartNewObject(SetShapeDefaults(New AGEDrawableSegment))
            Case "Rectangle" : ActiveContext.StartNewObject(SetShapeDefaults(New AGEDrawableRectangle))
            Case "Ellipse" : ActiveContext.StartNewObject(SetShapeDefaults(New AGEDrawableEllipse))
            ' One polyline class serves both commands: the constructor argument is False for
            ' Polyline and True for Polygon.
            Case "Polyline" : ActiveContext.StartNewObject(SetShapeDefaults(New AGEDrawablePolyline(False)))
            Case "Polygon" : ActiveContext.StartNewObject(SetShapeDefaults(New AGEDrawablePolyline(True)))
            Case "RectMask"
                ' Masks get no pen or fill defaults; only IsMask is set before drawing starts.
                Dim objMask As New AGEDrawableRectangle
                objMask.IsMask = True
                ActiveContext.StartNewObject(objMask)
            Case "EllipseMask"
                Dim objMask As New AGEDrawableEllipse
                objMask.IsMask = True
                ActiveContext.StartNewObject(objMask)

            'campi nel testo
            Case "SerialNumber" : InsertField(ProjectContext.SerialNumberField)
            Case "DateField"
                Dim strFormat As String = My.Forms.DateFormatDialog.Manage()
                ' An empty string from the dialog skips both the insertion and the Modified flag.
                If strFormat <> "" Then
                    InsertField(Project.DateField(strFormat))
                    Project.Modified = True
                End If

            'testo curvo
            Case "CurvedTextPosition"
                Dim objCT As AGEDrawableCurvedText = SelectedCurvedText()
                If objCT Is Nothing Then Exit Sub
                ' The command is a toggle: BelowCurve becomes AboveCurve, and any other position
                ' becomes BelowCurve.
                If objCT.TextPosition = AGEDrawableCurvedText.TextLayout.BelowCurve Then
                    objCT.TextPosition = AGEDrawableCurvedText.TextLayout.AboveCurve
                Else
                    objCT.TextPosition = AGEDrawableCurvedText.TextLayout.BelowCurve
                End If
                ' As in ShowProperties, the object is reported as modified first, and only then is
                ' the card repainted.
                ActiveContext.ObjectModified(objCT)
                ActiveContext.Invalidate()
            Case "CurvedTextAngle"
                Dim objCT As AGEDrawableCurvedText = SelectedCurvedText()
                If objCT Is Nothing Then Exit Sub
                Dim sngAngle As Single
                ' AskAngle returns False on Cancel, on an unchanged angle, or on an angle outside
                ' 0–360; the object is then left untouched.
                If Not AskAngle(ResourceManager.Translate("PRJ_CurvedTextAngle", "Angolo del testo curvo"), objCT.TextAngle, sngAngle) Then Exit Sub
                objCT.TextAngle = sngAngle
                ActiveContext.ObjectModified(objCT)
                ActiveContext.Invalidate()

            'database
            Case "DBSetup"
                ' The steps run in a fixed order. The project is marked modified, the columns are
                ' reloaded and listed again, and DBChanged runs only after the new columns are in
                ' place.
                If My.Forms.DBSetupDialog.Manage(Project) = DialogResult.OK Then
                    Project.Modified = True
                    LoadDBColumns()
                    SetDBColumnsList()
                    DBChanged()
                End If
            ' DBChanged runs after every move, just as it does after the database setup above.
            Case "MoveFirst" : Project.MoveFirst() : DBChanged()
            Case "MovePrevious" : Project.MovePrevious() : DBChanged()
            Case "MoveNext" : Project.MoveNext() : DBChanged()
            Case "MoveLast" : Project.MoveLast() : DBChanged()

            'stampa
            Case "Print" : objMain.Print(False, False)
            Case "Preview" : objMain.PrintPreview()
            Case "PrintSetup" : PrintSetup()

            Case Else
                ' Bold, Italic, Underline, AlignLeft/Center/Right, ShowGrid and SnapToGrid: see
                ' the summary.
        End Select
    End Sub

    ''' <summary>
    ''' Edits the selected object. The dialog's curved-text page changes the object while it is
    ''' open, so Cancel goes back to the state the dialog started from.
    ''' </summary>
    Private Sub ShowProperties()
        ' The dialog opens only when exactly one object is selected; with none or several
        ' selected, the command has no effect.
        If ActiveContext.SelectedObjects.Count <> 1 Then Exit Sub
        ' Any other interaction, such as text editing, is ended before the dialog opens.
        ActiveContext.InteractState = AGEContext.InteractStates.Selecting
        Dim objDr As AGEDrawable = ActiveContext.SelectedObjects(0)
        Dim dlg As PropertiesDialog = My.Forms.PropertiesDialog
        ' The bookmark records the state from before the dialog, and RevertToBookmark below
        ' restores it.
        ActiveContext.SetBookmark()
        If dlg.Manage(ActiveContext, Project) = DialogResult.OK Then
            ActiveContext.ObjectModified(objDr)
            ActiveContext.Invalidate()
            ' The last barcode set up is the model of the next one inserted.
            If TypeOf objDr Is AGEDrawableBarcode Then My.Settings.DefaultBarcodeXmlRepresentation = objDr.SaveToXmlString
        ElseIf dlg.DialogResult <> DialogResult.OK Then
            ActiveContext.RevertToBookmark()
        End If
    End Sub

    Private Sub GridProperties()
        ' The dialog works on plain Singles, so the two Boolean options travel as numbers.
        ' CSng(True) is -1 and CSng(False) is 0, and CBool below turns any non-zero value back
        ' into True, so -1 becomes True again.
        Dim sngW As Single = ActiveContext.GridStepX
        Dim sngH As Single = ActiveContext.GridStepY
        Dim sngShow As Single = CSng(ActiveContext.ShowGrid)
        Dim sngSnap As Single = CSng(ActiveContext.SnapToGrid)
        ' If Manage returns False, every card keeps its grid; otherwise these four values are
        ' copied to all cards.
        If Not My.Forms.GridPropertiesDialog.Manage(ActiveContext.MeasurementUnit, ActiveContext.MeasurementUnitSymbol, sngW, sngH, sngShow, sngSnap) Then Exit Sub
        ' The grid is the same on every card.
        For Each Context As AGEContext In Project.Context
            Context.GridStepX = sngW
            Context.GridStepY = sngH
            Context.ShowGrid = CBool(sngShow)
            Context.SnapToGrid = CBool(sngSnap)
        Next
        ' Only the active card is repainted here. The project is then marked modified, and
        ' OnActiveContextChanged runs last.
        ActiveContext.Invalidate()
        Project.Modified = True
        OnActiveContextChanged()
    End Sub

    ''' <summary>
    ''' Lays the model's sheet out again; ModelSizeDialog resizes the project on OK.
    ''' </summary>
    Private Sub ResizeModel(ByVal objMain As FormMain)
        ' Interaction returns to Selecting before the dialog opens. The dialog receives the
        ' printer's paper sizes and objMain.CheckPageSettings as a callback.
        ActiveContext.InteractState = AGEContext.InteractStates.Selecting
        If My.Forms.ModelSizeDialog.Manage(Project, objMain.ThePrintDocument.PrinterSettings.PaperSizes, AddressOf objMain.CheckPageSettings) <> DialogResult.OK Then Exit Sub
        Project.Modified = True
        ' The editor lets go of its card before ActivateCurrentContext runs. Only after that does
        ' the card reflect the new size and repaint.
        TheGraphicsEditor.Context = Nothing
        ActivateCurrentContext()
        ActiveContext.ReflectSizeChanges()
        ActiveContext.Invalidate()
    End Sub

    Private Sub RotateSelection()
        Dim sngAngle As Single = ActiveContext.RotationAngle
        ' If the card reports a NaN angle, the prompt starts from 0 instead.
        If Single.IsNaN(sngAngle) Then sngAngle = 0
        ' sngAngle is passed twice. AskAngle's sngCurrent is ByVal and keeps the old value for the
        ' unchanged-value check, while the ByRef result overwrites sngAngle. The rotation is
        ' applied only when AskAngle returns True.
        If Not AskAngle(ResourceManager.Translate("PRJ_Rotate", "Rotazione"), sngAngle, sngAngle) Then Exit Sub
        ActiveContext.RotationAngle = sngAngle
    End Sub

    ''' <summary>
    ''' Asks an angle in degrees, from 0 to 360. False on cancel, on the same value or on a value
    ''' out of range (after a message).
    ''' </summary>
    Private Function AskAngle(ByVal strTitle As String, ByVal sngCurrent As Single, ByRef sngAngle As Single) As Boolean
        ' Str always writes a period as the decimal separator and puts a leading blank before
        ' non-negative numbers, which Trim removes: 45.5 becomes " 45.5" and then "45.5".
        Dim strValue As String = InputBox(strTitle & " (°)", strTitle, Trim(Str(sngCurrent)))
        ' InputBox returns an empty string both on Cancel and when the box is cleared, and both
        ' cases count as cancel.
        If strValue = "" Then Return False
        ' Val reads only a period as the decimal separator and stops at the first character it
        ' cannot read. So "45,5" gives 45, and "abc" gives 0, which passes the range check.
        sngAngle = CSng(Val(strValue))
        If sngAngle = sngCurrent Then Return False
        ' Both ends of the range are accepted: 0 and 360 return True, while -1 or 360.5 show the
        ' message.
        If sngAngle < 0 Or sngAngle > 360 Then
            MsgBox(ResourceManager.Translate("PRJ_AngleBad", "L'angolo deve essere compreso fra 0 e 360 gradi"))
            Return False
        End If
        Return True
    End Function

    Private Function SelectedCurvedText() As AGEDrawableCurvedText
        If ActiveContext.SelectedObjects.Count <> 1 Then Return Nothing
        ' Returns Nothing when the single selected object is not a curved text; both callers then
        ' exit.
        Return TryCast(ActiveContext.SelectedObjects(0), AGEDrawableCurvedText)
    End Function

    ''' <summary>
    ''' Puts a field over the selection of the text being edited, as the database columns do.
    ''' </summary>
    Private Sub InsertField(ByVal strField As String)
        ' Outside text editing, the field is silently dropped.
        If ActiveContext.InteractState <> AGEContext.InteractStates.TextEditing Then Exit Sub
        ActiveTextEdit.SelectedText = strField
        ' Focus is handed back to the text box so that editing can continue.
        ActiveTextEdit.Focus()
    End Sub

    Private Sub InsertImageFromFile(ByVal objMain As FormMain)
        Dim strFile As String
        Using dlg As New OpenFileDialog
            ' The filter has two entries: the listed image extensions first, then all files.
            dlg.Filter = ResourceManager.Translate("PRJ_ImageFiles", "File immagine") & " (*.bmp;*.gif;*.jpg;*.png;*.tif)|*.bmp;*.gif;*.jpg;*.png;*.tif|" & ResourceManager.Translate("PRJ_AllFiles", "Tutti i file") & "|*.*"
            If dlg.ShowDialog() <> DialogResult.OK Then
                SetSensitives()
                Exit Sub
            End If
            ' The file name is kept beyond the Using block, so the dialog is already disposed
            ' before the file is read.
            strFile = dlg.FileName
        End Using
        ' A copy, so the file is not kept open; AddImage disposes it.
        Try
            ' If Image.FromFile or the copy throws, the message is shown and SetSensitives runs,
            ' just as on Cancel.
            Using objFile As Image = Image.FromFile(strFile)
                AddImage(New Bitmap(objFile), objMain)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            SetSensitives()
        End Try
    End Sub

    ''' <summary>
    ''' A new barcode copies the last one set up in the properties dialog, when there is one.
    ''' </summary>
    Private Sub InsertBarcode()
        ' When barcode creation is not allowed, nothing is inserted and SetSensitives runs, as on
        ' the other insert paths that stop early.
        If Not AGEDrawableBarcode.BarcodeCreationAllowed Then
            SetSensitives()
            Exit Sub
        End If
        Dim objBarcode As AGEDrawableBarcode = Nothing
        If Not String.IsNullOrEmpty(My.Settings.DefaultBarcodeXmlRepresentation) Then
            Try
                ' If the stored representation fails to load, or loads as something other than a
                ' barcode, objBarcode stays Nothing and the error is ignored.
                objBarcode = TryCast(AGEDrawable.LoadFromXmlString(My.Settings.DefaultBarcodeXmlRepresentation), AGEDrawableBarcode)
            Catch ex As Exception
            End Try
        End If
        ' Only in that case is a fresh barcode built with the text defaults.
        If objBarcode Is Nothing Then objBarcode = SetTextDefaults(New AGEDrawableBarcode)
        ActiveContext.StartNewObject(objBarcode)
    End Sub

    ''' <summary>
    ''' Returns the same object it was given, so a new shape can be given its defaults inline inside
    ''' the StartNewObject call. Every shape, segments included, also receives the fill settings.
    ''' </summary>
    Private Shared Function SetShapeDefaults(ByVal objDr As AGEDrawable) As AGEDrawable
        objDr.PenColor = My.Settings.DefaultLineColor
        objDr.PenWidth = My.Settings.DefaultPenWidth
        objDr.PenDashStyle = My.Settings.DefaultLineStyle
        objDr.BackColor = My.Settings.DefaultFillColor
        objDr.HatchStyle = My.Settings.DefaultFillStyle
        objDr.HatchForeColor = My.Settings.DefaultHatchForeColor
        Return objDr
    End Function

    ''' <summary>
    ''' Follows the same pattern as SetShapeDefaults but reads the text settings, so text defaults
    ''' and shape defaults stay separate.
    ''' </summary>
    Private Shared Function SetTextDefaults(ByVal objDr As AGEDrawableText) As AGEDrawableText
        objDr.PenColor = My.Settings.DefaultTextBorderColor
        objDr.PenWidth = My.Settings.DefaultTextBorderWidth
        objDr.PenDashStyle = My.Settings.DefaultTextBorderStyle
        objDr.BackColor = My.Settings.DefaultTextFillColor
        objDr.HatchStyle = My.Settings.DefaultTextFillStyle
        objDr.HatchForeColor = My.Settings.DefaultTextHatchForeColor
        Return objDr
    End Function

End Class
