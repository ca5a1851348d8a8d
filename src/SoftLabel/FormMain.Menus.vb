' Sets up the main window's menus and toolbars when it is built, then handles their clicks, mostly
' by handing a command to the active project child. The constructor runs after
' InitializeComponent. It adds combo boxes to the drawing toolbar, fills list items, and inserts
' new menu entries at positions found from existing items, then wires the Click handlers. Most
' handlers check ActiveMdiChild, cast it to FormProject and call a method on it; mail, properties,
' help and the insert toolbar return early or uncheck the button when no child is open. Image
' export changes the project's print settings for a while and puts them back in a Finally block.
' Zoom selections go through a timer before they are applied.
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Windows.Forms.Twain
Imports Syrivik.Windows.Forms
Imports Syrivik.Resources
Imports Syrivik.Windows.Forms.Printing.DevMode
Imports Syrivik.Windows.Forms.Printing.PrinterHookState
Imports Syrivik.Windows.Forms.OfficePickers
Imports Syrivik.Drawing.Printing
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Public Class FormMain
    Inherits MdiParentForm

    ''' <summary>
    ''' Every item this constructor inserts by IndexOf must already exist, so InitializeComponent
    ''' has to run first. The File menu inserts depend on their order, because nSepIndex moves
    ''' forward after each one.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'Forza la caricamento del DLL del TWAIN
        Try
            ' If the message filter cannot be created, the exception is swallowed and the
            ' assignment is skipped. StartScan and the source-selection handler check TheTwain for
            ' Nothing before they use it.
            TheTwain = New Twain.TwainMessageFilter(Me)
        Catch ex As Exception
        End Try

        ' Layout is suspended while both style combos are inserted, then resumed and forced once
        ' with PerformLayout.
        ToolStripDrawing.SuspendLayout()

        '**************************** RICREA DASHSTYLE *********************************
        Dim tsLS As New DashStyleComboBox.DSToolStripComboBox
        ' The field keeps the inner combo control, not the ToolStrip host item that is inserted
        ' into the toolbar.
        DSComboBoxFillStyle = tsLS.DSComboBoxControl
        With DSComboBoxFillStyle
            .Name = "DSComboBoxFillStyle"
            .FlatStyle = FlatStyle.Flat
            ' The width is 2.5 times the line width button, so a 24 px button gives a 60 px combo.
            .Width = CInt(2.5 * LineWidthToolStripButton.Width)
        End With
        tsLS.ToolTipText = ResourceManager.Translate("MAIN_LineStyle", "Stile linee")
        ' The combo goes directly after LineWidthToolStripButton, at its index plus one.
        Me.ToolStripDrawing.Items.Insert(Me.ToolStripDrawing.Items.IndexOf(Me.LineWidthToolStripButton) + 1, tsLS)
        '*******************************************************************************

        '**************************** RICREA HATCHSTYLE *********************************
        Dim tsHS As New HatchStyleComboBox.HSToolStripComboBox
        Me.HSComboBoxFillStyle = tsHS.HSComboBoxControl
        With Me.HSComboBoxFillStyle
            .Name = "HSComboBoxFillStyle"
            .FlatStyle = FlatStyle.Flat
            .Width = CInt(2.5 * LineWidthToolStripButton.Width)
        End With
        tsHS.ToolTipText = ResourceManager.Translate("MAIN_HatchForeColor", "Motivo riempimento")
        ' Inserting at the picker's own index places the hatch combo just before
        ' HSForeStripColorPicker and shifts the picker right.
        Me.ToolStripDrawing.Items.Insert(Me.ToolStripDrawing.Items.IndexOf(Me.HSForeStripColorPicker), tsHS)
        '*******************************************************************************

        Me.ToolStripDrawing.ResumeLayout(False)
        Me.ToolStripDrawing.PerformLayout()

        'Items del ToolStrip LineSpacing
        LineSpacingToolStripComboBox.Items.Add("1")
        ' Format with "0.#" uses the current culture's decimal separator, giving "1,5" under
        ' Italian settings, while whole values are added as fixed strings.
        LineSpacingToolStripComboBox.Items.Add(Format(1.5, "0.#"))
        LineSpacingToolStripComboBox.Items.Add("2")
        LineSpacingToolStripComboBox.Items.Add(Format(2.5, "0.#"))
        LineSpacingToolStripComboBox.Items.Add("3")

        'Items e divisori del menu File
        Me.m_menuItemFileNew.Visible = False
        Me.m_menuItemCustom1.Text = ResourceManager.Translate("MAIN_MenuNew", "Nuovo")
        Me.m_menuItemCustom1.Visible = True
        Me.m_menuItemC1.Text = ResourceManager.Translate("MAIN_Project", "Progetto")
        Me.m_menuItemC1.Image = Me.NewToolStripButton.Image
        Me.m_menuItemC1.ImageTransparentColor = Me.NewToolStripButton.ImageTransparentColor
        Me.m_menuItemC1.Visible = True
        Me.m_menuItemC2.Text = ResourceManager.Translate("MAIN_MenuModelsManager", "Gestione Modelli")
        Me.m_menuItemC2.Visible = True
        ' The models manager is enabled only when the activation level is not Light and
        ' ForceDisableModels is False.
        Me.m_menuItemC2.Enabled = (My.Settings.ActivationLevel <> My.MySettings.ActivationLevels.Light) And _
                                  (My.Settings.ForceDisableModels = False)

        Me.m_menuItemFileOpen.ShortcutKeys = Keys.Control Or Keys.O
        Me.m_menuItemFileOpen.ShortcutKeyDisplayString = "Ctrl+O"
        Me.m_menuItemFileSave.ShortcutKeys = Keys.Control Or Keys.S
        Me.m_menuItemFileSave.ShortcutKeyDisplayString = "Ctrl+S"
        Me.m_menuItemFileSeparatorPrint.Visible = True
        Me.m_menuItemFilePrint.ShortcutKeys = Keys.Control Or Keys.P
        Me.m_menuItemFilePrint.ShortcutKeyDisplayString = "Ctrl+P"
        Me.m_menuItemFilePrint.Visible = True
        Me.m_menuItemFilePrintPreview.Visible = True
        Me.m_menuItemFilePrintSetup.Visible = True
        ' The help items are visible only when a HelpFile setting exists. The same flag later
        ' decides whether their shortcuts and handlers are attached.
        Dim bHasHelp As Boolean = (My.Settings.HelpFile IsNot Nothing)
        Me.m_menuItemHelpContents.Visible = bHasHelp
        Me.m_menuItemHelpSearch.Visible = bHasHelp

        'Cerca il separatore del Setup di stampa per l'inserimento del resto del menu
        Dim nSepIndex As Integer = Me.m_menuItemFile.DropDownItems.IndexOf(m_menuItemFilePrintSetup)

        '************************* Menu Calibrazione *********************************
        Me.m_menuItemCalibration = New MdiMenuItem
        Me.m_menuItemCalibration.Name = "m_menuItemCalibration"
        Me.m_menuItemCalibration.NeedsDocument = False
        Me.m_menuItemCalibration.StatusMessage = ""
        Me.m_menuItemCalibration.Text = ResourceManager.Translate("PRN_Calib", "Calibrazione stampante")

        ' With Print Setup at 7, the separator goes to 8 and calibration to 9. The index then
        ' becomes 9, so the mail pair lands at 10 and 11, and properties at 12.
        Me.m_menuItemFile.DropDownItems.Insert(nSepIndex + 1, New ToolStripSeparator())
        Me.m_menuItemFile.DropDownItems.Insert(nSepIndex + 2, m_menuItemCalibration)

        nSepIndex += 2
        '*************************************************************************

        '*************************** Menu Invia messaggio...**********************
        Me.m_menuItemMail = New MdiMenuItem
        Me.m_menuItemMail.Name = "m_menuItemMail"
        Me.m_menuItemMail.NeedsDocument = False
        Me.m_menuItemMail.StatusMessage = ""
        Me.m_menuItemMail.Text = ResourceManager.Translate("MAIN_Mail", "Invia messaggio...")
        Me.m_menuItemMail.Image = Me.MailToolStripButton.Image
        Me.m_menuItemMail.ImageTransparentColor = MailToolStripButton.ImageTransparentColor

        Me.m_menuItemFile.DropDownItems.Insert(nSepIndex + 1, New ToolStripSeparator())
        Me.m_menuItemFile.DropDownItems.Insert(nSepIndex + 2, m_menuItemMail)

        nSepIndex += 2
        '*************************************************************************

        '**********************************Menu Proprieta'*****************
        Me.m_menuItemFileProperties = New MdiMenuItem
        Me.m_menuItemFileProperties.Name = "m_menuItemFileProperties"
        Me.m_menuItemFileProperties.NeedsDocument = False
        Me.m_menuItemFileProperties.StatusMessage = ""
        Me.m_menuItemFileProperties.Text = ResourceManager.Translate("MAIN_Properties", "Proprietà")

        ' Properties follows mail directly, with no separator.
        Me.m_menuItemFile.DropDownItems.Insert(nSepIndex + 1, m_menuItemFileProperties)
        '******************************************************************

        '*********************** Menu Acquisition **********************
        Me.m_menuItemAcquisition = New MdiMenuItem
        Me.m_menuItemAcquisition.Name = "m_menuItemAcquisition"
        Me.m_menuItemAcquisition.NeedsDocument = False
        Me.m_menuItemAcquisition.StatusMessage = ""
        Me.m_menuItemAcquisition.Text = ResourceManager.Translate("MAIN_Acquisition", "Acquisizione")

        'Inserisci il menu Acquizisione Immagine subito prima del Formati Carta
        'della Versione Standard
        m_menuItemTools.DropDownItems.Insert(0, Me.m_menuItemAcquisition)
        m_menuItemTools.DropDownItems.Insert(1, New System.Windows.Forms.ToolStripSeparator)

        'Aggiunge i vari Sottomenu
        '-------------------------------------------
        Me.m_menuItemScan = New MdiMenuItem
        Me.m_menuItemScan.Name = "m_menuItemScan"
        Me.m_menuItemScan.NeedsDocument = False
        Me.m_menuItemScan.StatusMessage = ""
        Me.m_menuItemScan.Text = ResourceManager.Translate("MAIN_Scan", "Acquisisci immagine...")
        Me.m_menuItemScan.Image = Me.ScanToolStripButton.Image
        Me.m_menuItemScan.ImageTransparentColor = Me.ScanToolStripButton.ImageTransparentColor
        '-------------------------------------------
        Me.m_menuItemAcquisition.DropDownItems.Add(Me.m_menuItemScan)
        Me.m_menuItemTwainSource = New MdiMenuItem
        Me.m_menuItemTwainSource.Name = "m_menuItemTwainSource"
        Me.m_menuItemTwainSource.NeedsDocument = False
        Me.m_menuItemTwainSource.StatusMessage = ""
        Me.m_menuItemTwainSource.Text = ResourceManager.Translate("MAIN_TwainSource", "Seleziona sorgente...")
        Me.m_menuItemAcquisition.DropDownItems.Add(Me.m_menuItemTwainSource)
        '-------------------------------------------
        '*************************************************************

        'Manage Events
        AddHandler m_menuItemC1.Click, AddressOf Me.m_menuItemNewProject_Click
        AddHandler m_menuItemC2.Click, AddressOf Me.m_menuItemNewModel_Click

        ' Save and Save As both hook AfterClick rather than Click, and they share SaveClicked to
        ' refresh the child's sensitives.
        AddHandler m_menuItemFileSave.AfterClick, AddressOf SaveClicked
        AddHandler m_menuItemFileSaveAs.AfterClick, AddressOf SaveClicked
        AddHandler m_menuItemFilePrint.Click, AddressOf Me.m_menuItemFilePrint_Click
        AddHandler m_menuItemFilePrintPreview.Click, AddressOf Me.m_menuItemFilePrintPreview_Click
        AddHandler m_menuItemFilePrintSetup.Click, AddressOf Me.m_menuItemFilePrintSetup_Click
        AddHandler m_menuItemCalibration.Click, AddressOf Me.m_menuItemCalibration_Click
        AddHandler m_menuItemMail.Click, AddressOf Me.m_menuItemMail_Click
        AddHandler m_menuItemFileProperties.Click, AddressOf Me.m_menuItemFileProperties_Click
        AddHandler m_menuItemScan.Click, AddressOf Me.m_menuItemScan_Click
        AddHandler m_menuItemTwainSource.Click, AddressOf Me.m_menuItemTwainSource_Click
        AddHandler m_menuItemOptions.Click, AddressOf Me.m_menuItemOptions_Click
        ' F1 and Ctrl+F1 are assigned only when help exists, so the hidden help items carry no
        ' shortcuts.
        If bHasHelp Then
            Me.m_menuItemHelpContents.ShortcutKeys = Keys.F1
            Me.m_menuItemHelpContents.ShortcutKeyDisplayString = "F1"
            AddHandler m_menuItemHelpContents.Click, AddressOf Me.m_menuItemHelpContents_Click
            Me.m_menuItemHelpSearch.ShortcutKeys = Keys.F1 Or Keys.Control
            Me.m_menuItemHelpSearch.ShortcutKeyDisplayString = "Ctrl+F1"
            AddHandler m_menuItemHelpSearch.Click, AddressOf Me.m_menuItemHelpSearch_Click
        End If

        'Inizializza la ToolStripComboBox dei font
        For Each ff As FontFamily In FontFamily.Families
            If ff.IsStyleAvailable(FontStyle.Regular) Then
                Me.FontFamilyToolStripComboBox.Items.Add(ff.Name)
            End If
        Next

        '**** Menu per aggiornare la Chiave di Registrazione ****
        Me.m_menuItemUpdateKey = New MdiMenuItem()
        Me.m_menuItemUpdateKey.Name = "m_menuItemUpdateKey"
        Me.m_menuItemUpdateKey.NeedsDocument = False
        Me.m_menuItemUpdateKey.StatusMessage = ""
        Me.m_menuItemUpdateKey.Text = ResourceManager.Translate("MAIN_UpdateKey", "Aggiorna Chiave di Registrazione")
        Me.m_menuItemUpdateKey.Visible = False
        AddHandler Me.m_menuItemUpdateKey.Click, AddressOf Me.m_menuItemUpdateKey_Click
        ' The update-key item starts hidden and is placed just before About in the Help menu.
        Me.m_menuItemHelp.DropDownItems.Insert(Me.m_menuItemHelp.DropDownItems.IndexOf(Me.m_menuItemHelpAbout), Me.m_menuItemUpdateKey)

        ' <lightscribe>
        m_menuItemLightScribe = New MdiMenuItem()
        With m_menuItemLightScribe
            .Name = "m_menuItemLightScribe"
            .NeedsDocument = False
            .StatusMessage = ""
            .Text = ResourceManager.Translate("MAIN_LightScribe", "Stampa con LightScribe")
            .Image = LightScribeToolStripButton.Image
            .ImageTransparentColor = LightScribeToolStripButton.ImageTransparentColor
            AddHandler .Click, AddressOf m_menuItemLightScribe_Click
        End With
        ' This entry is placed right after Print in the File menu.
        m_menuItemFile.DropDownItems.Insert(m_menuItemFile.DropDownItems.IndexOf(m_menuItemFilePrint) + 1, m_menuItemLightScribe)
        ' </lightscribe>

        ' <tray>
        Me.Icon = My.Resources.ApplicationIcon
        Me.ApplicationIcon = My.Resources.ApplicationImage
        ' </tray>

    End Sub

    Private Sub m_menuItemUpdateKey_Click(ByVal sender As Object, ByVal e As System.EventArgs)
' The label creates a retry loop. An empty or Nothing key from the dialog ends the handler, and a
' key that ApplyCDKey rejects reopens the dialog with the stored CDKey.
SHOW_MANAGER:
        'Interazione con utente per l'inserimento della CDKey
        Dim cdkDialog As New CDKeyDialog()
        Dim sCdKey As String = cdkDialog.Manage(My.Settings.CDKey)
        If String.IsNullOrEmpty(sCdKey) Then Return

        If Not My.MyApplication.ApplyCDKey(sCdKey, True) Then GoTo SHOW_MANAGER

        ' Success only shows a message; as its text says, the new key takes effect at the next
        ' launch.
        MsgBox(ResourceManager.Translate("MAIN_UpdateKey_Success", "La nuova Chiave di Registrazione sarà operativa a partire dal prossimo lancio dell'applicativo"))

    End Sub

    Private Sub m_menuItemLightScribe_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' These hold the project's print settings so the Finally block can restore them after
            ' the image is produced.
            Dim oldStartPos, numSeries, startRecord, endRecord As Integer
            Dim masterOnly, currentOnly, printBySheets As Boolean

            ' If no child is open, the cast yields Nothing and reading Project throws. The outer
            ' Catch then shows the exception message.
            Dim prj As ProjectContext = DirectCast(ActiveMdiChild, FormProject).Project

            With prj
                oldStartPos = .PrintStartPosition
                masterOnly = .PrintMasterOnly
                currentOnly = .PrintCurrentOnly
                printBySheets = .PrintBySheets
                numSeries = .PrintNumSeries
                startRecord = .PrintStartRecord
                endRecord = .PrintEndRecord
                ' The settings are forced to render a single copy of the current label: start
                ' position 0, current only, one series, not by sheets. With a DB link, the record
                ' range narrows to the current record.
                .PrintStartPosition = 0
                .PrintMasterOnly = False
                .PrintCurrentOnly = True
                .PrintBySheets = False
                .PrintNumSeries = 1
                If .UseDBLink Then
                    .PrintStartRecord = .DBLinkCurrentRecord
                    .PrintEndRecord = .DBLinkCurrentRecord
                End If
                ' The inner Try/Finally restores the settings even when drawing, saving or
                ' ShowPrintOptions throws. The exception still reaches the outer Catch afterwards.
                Try
                    .InitDraw(False, 0, Nothing)

                    With .Page
                        ' The canvas is a fixed 640×640 bitmap, cleared to white and anti-aliased,
                        ' and the page is fitted inside it.
                        Dim image As New Bitmap(640, 640)
                        Dim g As Graphics = Graphics.FromImage(image)
                        g.Clear(Color.White)
                        g.SmoothingMode = SmoothingMode.AntiAlias

                        ' Each ratio is pixels per hundredth of an inch on one axis. The smaller
                        ' ratio is used for both axes to keep the page's proportions, and the
                        ' other axis is centred. A 400×200 page gives 1.6 and 3.2, so both become
                        ' 1.6, the drawing is 320 px tall, and it is shifted down (640−320)/2 =
                        ' 160 px.
                        Dim ratio1 As Single = image.Width / .HundredthInchSize.Width
                        Dim ratio2 As Single = image.Height / .HundredthInchSize.Height
                        If ratio1 < ratio2 Then
                            ratio2 = ratio1
                            g.TranslateTransform(0, (image.Height - ratio2 * .HundredthInchSize.Height) / 2)
                        Else
                            ratio1 = ratio2
                            g.TranslateTransform((image.Width - ratio1 * .HundredthInchSize.Width) / 2, 0)
                        End If
                        ' The translation is applied before the scale in call order, so the
                        ' centring offset is in pixels, not page units.
                        g.ScaleTransform(ratio1, ratio2)
                        .Draw(g, True)

                        ' The nag overlay is drawn on top of the page when activation is Light or
                        ' ForceDisablePrint is set.
                        If My.Settings.ActivationLevel = My.MySettings.ActivationLevels.Light Or My.Settings.ForceDisablePrint Then prj.DrawNag(g)

                        g.Dispose()

                        ' The bitmap is written to a temporary .bmp path, and that path is handed
                        ' to ShowPrintOptions.
                        Dim sTempFile As String = System.IO.Path.GetTempFileName + ".bmp"
                        image.Save(sTempFile, ImageFormat.Bmp)
                        image.Dispose()

                        Syrivik.Drawing.Printing.LightScribe.ShowPrintOptions(sTempFile, True)

                    End With

                Finally
                    'Ripristino valori originali
                    .PrintStartPosition = oldStartPos
                    .PrintMasterOnly = masterOnly
                    .PrintCurrentOnly = currentOnly
                    .PrintBySheets = printBySheets
                    .PrintNumSeries = numSeries
                    If .UseDBLink Then
                        .PrintStartRecord = startRecord
                        .PrintEndRecord = endRecord
                    End If
                End Try
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each child's active context is invalidated. An exception from one child is ignored, so the
    ''' loop still reaches the rest.
    ''' </summary>
    Private Sub InvalidateAllChildren()

        For Each prjForm As FormProject In Me.MdiChildren
            Try
                prjForm.ActiveContext.Invalidate()
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' This refreshes the active child's menu and button states after a save or save-as.
    ''' </summary>
    Private Sub SaveClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        'aggiornamento menu e bottoni
        DirectCast(Me.ActiveMdiChild, FormProject).SetSensitives()
    End Sub

#Region "printing"
    Private Sub m_menuItemFilePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Print(False, False)
    End Sub
    Private Sub m_menuItemFilePrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.PrintPreview()
    End Sub
    Private Sub m_menuItemFilePrintSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DirectCast(Me.ActiveMdiChild, FormProject).PrintSetup()
    End Sub

    Private Sub m_menuItemCalibration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The calibration project is expected at Calibration\CalibA4.prj under the application's
        ' startup folder.
        Dim sFilePath As String = Application.StartupPath & "\Calibration\CalibA4.prj"
        OpenDocument(sFilePath)

        ' It continues only if opening left that exact file as the active child. Otherwise the
        ' dialog is silently skipped.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        Dim frm As FormProject = DirectCast(Me.ActiveMdiChild, FormProject)
        If Not frm.Document.FilePath = sFilePath Then Exit Sub

        Try
            With frm.Project
                Dim page As AGEContext = .Page

                ' The project qualifies when it has exactly four objects and the first is a group
                ' reference at offset 0,0. An empty list, or a first object of another type,
                ' throws, and the Catch shows the unsuitable-project message.
                Dim reference As AGEDrawableGroupReference = .Page.AllObjects(0)
                If .Page.AllObjects.Count = 4 And reference.OffsetX = 0 And reference.OffsetY = 0 Then
                    ' The dialog receives the page's measurement unit and its symbol.
                    PrinterCalibrationDialog.Manage(page.MeasurementUnit, page.MeasurementUnitSymbol, True)
                End If
            End With
        Catch ex As Exception
            MsgBox(ResourceManager.Translate("PRN_ProjectNotForCalib", "Il Progetto corrente non è adatto alla Calibrazione. Uscire e caricare un Progetto di Calibrazione fra quelli in dotazione."))
        End Try
    End Sub

#End Region

    Private Sub m_menuItemMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (Me.ActiveMdiChild Is Nothing) Then Return
        Dim document As FormProject = DirectCast(Me.ActiveMdiChild, FormProject)
        ' Only the saved file on disk is attached, so mail is refused silently while the document
        ' has unsaved changes.
        If document.Document.Modified Then Return

        'Spedizione messaggio tramite la casella della email predefinita
        Dim MAPI As New Syrivik.Net.Mail.MAPI
        MAPI.AddAttachment(document.Document.FilePath)
        MAPI.SendMailPopup("", "")

    End Sub

    Private Sub m_menuItemFileProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If (Me.ActiveMdiChild Is Nothing) Then Return
        ' Properties is routed to the child as the "FileProperties" command string.
        DirectCast(Me.ActiveMdiChild, FormProject).Execute("FileProperties")
    End Sub

#Region "Acquisition"
    ' <twain>

    Public Sub StartScan()
        ' This does nothing when the TWAIN filter could not be created in the constructor.
        If Me.TheTwain Is Nothing Then Return
        Me.TheTwain.Acquire()
    End Sub

    Private Sub m_menuItemScan_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.StartScan()
    End Sub

    Private Sub m_menuItemTwainSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.TheTwain Is Nothing Then Return
        Me.TheTwain.SelectSource()
    End Sub

#End Region

    Private Sub m_menuItemOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The current rulers setting is captured so any change made in the dialog can be detected.
        Dim bShowRulers As Boolean = My.Settings.ShowRulers

        ' The dialog result is not checked. Rulers are updated only if the setting changed, and
        ' all children are invalidated either way.
        OptionsDialog.ShowDialog()

        If Not bShowRulers = My.Settings.ShowRulers Then
            For Each prjForm As FormProject In Me.MdiChildren
                prjForm.TheGraphicsEditor.ShowRulers = My.Settings.ShowRulers
            Next
        End If

        Me.InvalidateAllChildren()

    End Sub

    ''' <summary>
    ''' The help topic depends on context. With no child, the contents open. If the navigator
    ''' position box has focus, the navigation bar topic opens. With a selection, the text-editor
    ''' topic opens while text is being edited, and the graphics-editor topic otherwise. In every
    ''' other case the contents open.
    ''' </summary>
    Private Sub m_menuItemHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (Me.ActiveMdiChild Is Nothing) Then
            Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.TableOfContents)
            Return
        End If
        Dim document As FormProject = DirectCast(Me.ActiveMdiChild, FormProject)
        If document.BindingNavigatorPositionItem.Focused Then
            Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.Topic, "NavigationBar.htm")
            Return
        End If

        If (document.ActiveContext.SelectedObjects.Count > 0) Then
            If (document.ActiveContext.InteractState = AGEContext.InteractStates.TextEditing) Then
                Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.Topic, "TextEditor.htm")
            Else
                Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.Topic, "GraphicsEditor.htm")
            End If
            Return
        End If

        Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.TableOfContents)
    End Sub

    Private Sub m_menuItemHelpSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.Find, "")
    End Sub

    ''' <summary>
    ''' Handles four toolbars, and each item's Tag holds the command string. With no child open, the
    ''' clicked button is unchecked so it does not stay checked with no document.
    ''' </summary>
    Private Sub ToolStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripFormat.ItemClicked, ToolStripText.ItemClicked, ToolStripAlign.ItemClicked, ToolStripDB.ItemClicked
        If (Me.ActiveMdiChild Is Nothing) Then
            DirectCast(e.ClickedItem, ToolStripButton).Checked = False
            Return
        End If
        DirectCast(Me.ActiveMdiChild, FormProject).Execute(CStr(e.ClickedItem.Tag))
    End Sub

    ''' <summary>
    ''' This keeps radio-like behaviour on the insert toolbar: only the button whose Tag matches is
    ''' checked and all others are cleared. Items that are not ToolStripButton fail the cast, and
    ''' the empty Catch skips them.
    ''' </summary>
    Public Sub InsertItemClicked(ByVal strCommand As String)
        'Effettua un controllo per fare in modo che soltanto un
        'item possa essere checkato sulla toolbar
        For Each obj As Object In Me.ToolStripInsert.Items
            Try
                Dim item As ToolStripButton = DirectCast(obj, ToolStripButton)
                If item.Tag = strCommand Then
                    If item.Checked = True Then
                        Continue For
                    Else
                        item.Checked = True
                    End If
                Else
                    If item.Checked = True Then
                        item.Checked = False
                    End If
                End If
            Catch ex As Exception
            End Try
        Next

        ' The command runs after the check states are updated. Callers must make sure a project
        ' child is active, as ToolStripInsert_ItemClicked does.
        DirectCast(Me.ActiveMdiChild, FormProject).Execute(strCommand)

    End Sub

    Private Sub ToolStripInsert_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripInsert.ItemClicked
        If (Me.ActiveMdiChild Is Nothing) Then
            DirectCast(e.ClickedItem, ToolStripButton).Checked = False
            Return
        End If
        Me.InsertItemClicked(CStr(e.ClickedItem.Tag))
    End Sub

    ''' <summary>
    ''' The combo text is passed to the child unchanged. Any exception, including the one raised
    ''' when no child is open, is ignored.
    ''' </summary>
    Private Sub Zoom()
        Try
            DirectCast(Me.ActiveMdiChild, FormProject).Zoom(Me.ZoomToolStripComboBox.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pressing Enter applies a zoom value typed into the combo.
    ''' </summary>
    Private Sub ZoomToolStripComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ZoomToolStripComboBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Zoom()
        End If
    End Sub

    ''' <summary>
    ''' The zoom is not applied inside the selection event. It waits for the timer's next tick.
    ''' </summary>
    Private Sub ZoomToolStripComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.SelectedIndexChanged
        Me.TimerDoZoom.Enabled = True
    End Sub

    Private Sub TimerDoZoom_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDoZoom.Tick
        ' The timer is disabled first, so each selection produces a single zoom.
        Me.TimerDoZoom.Enabled = False
        Me.Zoom()
    End Sub

    ''' <summary>
    ''' The font is applied when the drop-down closes, using the combo's current text.
    ''' </summary>
    Private Sub FontFamilyToolStripComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontFamilyToolStripComboBox.DropDownClosed
        If Me.ActiveMdiChild Is Nothing Then Return
        DirectCast(Me.ActiveMdiChild, FormProject).SetSelectionFontFamily(Me.FontFamilyToolStripComboBox.Text)
    End Sub
End Class
