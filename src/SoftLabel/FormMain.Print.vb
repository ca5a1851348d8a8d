' Partial main MDI window that handles printing, print preview, command enabling, unlocking of the
' custom models XML file and routing of toolbar clicks. Print and PrintPreview first call
' SetPageSettings, which picks a paper size through CheckPageSettings and then refreshes
' ActivePrintableArea. They then store the preview flag, the printer scaling item and the
' calibration flag in fields. The BeginPrint handler passes those fields to the active project's
' InitDraw, and PrintPage calls its Draw once per page. The fields must be set before the document
' prints or the preview dialog opens, because BeginPrint reads them and then clears the preview
' flag.
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Windows.Forms.AGE.Undo
Imports Syrivik.Net.Mail
Imports Syrivik.Drawing.Printing.LightScribe
Imports Shell32
Imports System.ComponentModel
Imports System.IO
Imports System.Math
Imports System.Drawing.Printing

Partial Public Class FormMain
    Inherits Syrivik.Windows.Forms.MdiParentForm

#Region "Barra del font"
#End Region

#Region "Twain"
    'la finestre passerà per il messagefilter...
    Private WithEvents TheTwain As Syrivik.Windows.Forms.Twain.TwainMessageFilter
#End Region

    'variabili temporanee utili per la funzione
    'Print 

#Region "About form"
    Public Overrides ReadOnly Property AboutBoxForm() As Form
        Get
            ' A new splash form is built on every read of the property, marked as an about box and
            ' centred on its owner.
            Dim objReturn As New SplashScreen
            objReturn.StartPosition = FormStartPosition.CenterParent
            objReturn.IsAboutBox = True
            Return objReturn
        End Get
    End Property
#End Region

#Region "Setup Pagina"

    Public Function CheckPageSettings(ByVal objPrj As ProjectContext, ByVal blnExactSize As Boolean, ByVal blnCalibration As Boolean) As RectangleF
        ' The page size is in hundredths of an inch, the same unit as PaperSize.Width and Height,
        ' so the two compare directly.
        Dim objPageSize As SizeF = objPrj.Page.HundredthInchSize
        Dim objGroup As AGEDrawableGroupReference = CType(objPrj.Page.AllObjects(0), AGEDrawableGroupReference)

        ' Portrait is the starting point, so a search that finds nothing leaves Landscape False.
        ThePrintDocument.DefaultPageSettings.Landscape = False
        For Each objPS As PaperSize In ThePrintDocument.DefaultPageSettings.PrinterSettings.PaperSizes
            ' Paper dimensions are integers, so a difference below 1 means an exact match with the
            ' rounded page size; for example, an 850x1100 page matches an 850x1100 Letter sheet in
            ' portrait.
            If Abs(objPS.Width - CInt(objPageSize.Width)) < 1 AndAlso _
               Abs(objPS.Height - CInt(objPageSize.Height)) < 1 Then

                ThePrintDocument.DefaultPageSettings.PaperSize = objPS
                Return ThePrintDocument.DefaultPageSettings.PrintableArea
            ElseIf Not blnCalibration AndAlso _
                   Abs(objPS.Width - CInt(objPageSize.Height)) < 1 AndAlso _
                   Abs(objPS.Height - CInt(objPageSize.Width)) < 1 Then

                ' A rotated match is allowed only outside calibration; for example, an 1100x850
                ' page matches an 850x1100 sheet, so landscape is set and the returned rectangle
                ' has its axes swapped.
                ThePrintDocument.DefaultPageSettings.PaperSize = objPS
                ThePrintDocument.DefaultPageSettings.Landscape = True
                Dim objRect As RectangleF = ThePrintDocument.DefaultPageSettings.PrintableArea
                Return New RectangleF(objRect.Y, objRect.X, objRect.Height, objRect.Width)
            End If
        Next objPS

        ' An empty rectangle means no printer paper fits; callers test IsEmpty.
        Return RectangleF.Empty
    End Function

    Private Function SetPageSettings(Optional ByVal blnCalibration As Boolean = False) As Boolean
        ' Assumes the active MDI child is a FormProject; DirectCast throws otherwise.
        Dim objPrj As ProjectContext = DirectCast(ActiveMdiChild, FormProject).Project

        ' Assigning to the function name sets the return value, which the custom-paper branch can
        ' still change.
        SetPageSettings = Not CheckPageSettings(objPrj, False, blnCalibration).IsEmpty

        If Not SetPageSettings Then
            'crea carta custom
            Try
                Dim objPageSize As SizeF = objPrj.Page.HundredthInchSize
                ' If no listed sheet fits, a custom size equal to the page is tried; if that
                ' throws, the function returns False and skips SetActivePrintableArea, so the
                ' previous area stays.
                ThePrintDocument.DefaultPageSettings.PaperSize = _
                    New PaperSize("Custom", _
                                  CInt(objPageSize.Width), _
                                  CInt(objPageSize.Height))
                SetPageSettings = True
            Catch ex As Exception
                'non gestito come errore
                Exit Function
            End Try
        End If

        SetActivePrintableArea()
    End Function

    Private Sub SetActivePrintableArea()
        Try
            'setta l'area printabile attiva (corretta con landscape o portait)
            ActivePrintableArea = Me.ThePrintDialog.PrinterSettings.DefaultPageSettings.PrintableArea
            If Me.ThePrintDocument.DefaultPageSettings.Landscape Then
                'inverte le coordinate perchè è ruotata
                ActivePrintableArea.Location = New PointF(ActivePrintableArea.Y, ActivePrintableArea.X)
                ActivePrintableArea.Size = New SizeF(ActivePrintableArea.Height, ActivePrintableArea.Width)
            End If
        Catch ex As Exception
            ' On any failure reading the printer, the area becomes Empty.
            ActivePrintableArea = RectangleF.Empty
        End Try
    End Sub

#End Region

#Region "Stampa"

    Public Sub Print(Optional ByVal blnCalibration As Boolean = False, _
                     Optional ByVal blnDirectly As Boolean = False)

        ' A page that fits no paper is only reported when printing is interactive; either way the
        ' print goes on.
        If Not SetPageSettings(blnCalibration) AndAlso Not blnDirectly Then
            'pur continua...
            MsgBox(Syrivik.Resources.ResourceManager.Translate("PRN_BadPage", "???") & ".", MsgBoxStyle.OkOnly, Nothing)
        End If
        Dim objResult As DialogResult
        Dim objPS As PrinterScaling
        Dim objPSI As PrinterScalingItem
        ' The printer name is taken before the dialog so that a change of printer can be detected
        ' afterwards.
        Dim strPrinter As String = Me.ThePrintDocument.PrinterSettings.PrinterName

        ' Calibration and direct printing skip the dialog and count as confirmed.
        If blnCalibration Or blnDirectly Then
            objResult = DialogResult.OK
        Else
            objResult = Me.ThePrintDialog.ShowDialog()
            ' The dialog may have switched printer, so the printable area is read again.
            SetActivePrintableArea()
        End If

        Dim strLastPrinter As String = Me.ThePrintDocument.PrinterSettings.PrinterName
        ' The printer is remembered even when the dialog was cancelled.
        My.Settings.LastPrinterUsed = strLastPrinter

        ' The scaling table comes from settings XML; if it cannot be loaded, an empty table is
        ' used.
        objPS = PrinterScaling.LoadFromXmlString(My.Settings.PrinterScaling)
        If objPS Is Nothing Then objPS = New PrinterScaling
        objPSI = objPS.Item(strLastPrinter)

        ' When the print is confirmed or the printer changed, an entry is made sure to exist for
        ' that printer. A new entry is saved back to settings, and all children are repainted
        ' because the printable area may differ.
        If objResult = DialogResult.OK Or strLastPrinter <> strPrinter Then
            If objPSI Is Nothing Then
                objPSI = New PrinterScalingItem
                objPSI.PrinterName = strLastPrinter
                Try
                    ' A failed add is ignored; the new item is still used for this print.
                    objPS.Printers.Add(objPSI)
                Catch ex1 As Exception
                End Try
                My.Settings.PrinterScaling = objPS.SaveToXmlString
            End If
            InvalidateAllChildren()
        End If

        If objResult = DialogResult.OK Then
            ' BeginPrint reads these three fields, so they must be set before
            ' ThePrintDocument.Print.
            mvar_blnPreview = False
            mvar_objPSI = objPSI
            mvar_blnCalibration = blnCalibration

            ' Page settings are applied again because the chosen printer may list different paper
            ' sizes.
            SetPageSettings(blnCalibration)
            'attenzione viene impostato anche il pagesetup!!!!
            Me.ThePrintDocument.Print()
        End If
    End Sub

    Private Sub ThePrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ThePrintDocument.BeginPrint
        ' If InitDraw returns False, the whole job is cancelled before any PrintPage.
        e.Cancel = Not DirectCast(Me.ActiveMdiChild, FormProject).InitDraw(mvar_blnPreview, mvar_objPSI, mvar_blnCalibration)
        ' Assigning Nothing to a Boolean gives False, so a later print that does not pass through
        ' PrintPreview starts as non-preview.
        mvar_blnPreview = Nothing
    End Sub

    Private Sub ThePrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles ThePrintDocument.PrintPage
        ' With no active child, HasMorePages stays False and the job ends.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub

        ' Preview is detected from the controller in use, not from the stored field.
        Dim blnPreview As Boolean = Me.ThePrintDocument.PrintController.IsPreview
        Dim blnDrawPrintable As Boolean

        If blnPreview Then
            ' In preview, the user setting decides what is drawn; a real print always passes True.
            blnDrawPrintable = Not My.Settings.PreviewNotPrintableObjects
        Else
            blnDrawPrintable = True
            ' In points scaled to hundredths of an inch: Mono's printer clips and draws at one scale.
            e.Graphics.PageUnit = GraphicsUnit.Point
            ' The scale is 0.72 points per hundredth of an inch (72 points per inch divided by
            ' 100), so Draw works in the page's own unit; for example, 850 units become 612
            ' points, which is 8.5 inches.
            e.Graphics.ScaleTransform(0.72F, 0.72F)
            ' The shift is applied after scaling, so it is in hundredths; it moves the origin from
            ' the printable corner back to the sheet corner, for example 25 units left when X is
            ' 25.
            e.Graphics.TranslateTransform(-e.PageSettings.PrintableArea.X, -e.PageSettings.PrintableArea.Y)
        End If

        ' Draw's result decides whether another page follows.
        e.HasMorePages = DirectCast(Me.ActiveMdiChild, FormProject).Draw(e.Graphics, blnDrawPrintable, blnPreview)
    End Sub

#End Region

#Region "Anteprima Stampa"

    Public Sub PrintPreview()
        ' Preview never uses calibration mode, so rotated paper is allowed.
        If Not SetPageSettings(False) Then
            'pur continua...
            MsgBox(Syrivik.Resources.ResourceManager.Translate("PRN_BadPage", "???") & ".", MsgBoxStyle.OkOnly, Nothing)

        End If

        Dim objPS As PrinterScaling
        Dim objPSI As PrinterScalingItem = Nothing

        objPS = PrinterScaling.LoadFromXmlString(My.Settings.PrinterScaling)
        ' Unlike Print, no entry is created here; objPSI may stay Nothing and is passed on that
        ' way.
        If Not objPS Is Nothing Then objPSI = objPS.Item(ThePrintDocument.PrinterSettings.PrinterName)

repeat:
        ' Set before each dialog, because showing the preview triggers BeginPrint, which resets
        ' the preview flag.
        mvar_blnPreview = True
        mvar_objPSI = objPSI
        mvar_blnCalibration = False

        ' A fresh dialog is built on each pass, and a Retry result runs the whole setup again.
        Dim objForm As New Syrivik.Windows.Forms.PrintPreviewDialog
        With New Syrivik.Windows.Forms.FormPositionSerializer(objForm, "PrintPreviewDialog")
            objForm.Icon = Me.Icon
            ' Mono's preview leaves its own controller on the document: each preview starts from the plain one.
            Me.ThePrintDocument.PrintController = New StandardPrintController
            objForm.Document = Me.ThePrintDocument
            If objForm.ShowDialog() = DialogResult.Retry Then GoTo repeat
        End With
        ' Afterwards the plain controller is put back, so later prints do not inherit a preview
        ' controller.
        Me.ThePrintDocument.PrintController = New StandardPrintController

    End Sub

#End Region

#Region "Menu"

    ''' <summary>
    ''' These accessors expose private menu items so other forms can enable or disable them.
    ''' </summary>
    Public Function MenuItemFileSave() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemFileSave
    End Function

    Public Function MenuItemFileSaveAs() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemFileSaveAs
    End Function

    Public Function MenuItemLightScribe() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemLightScribe
    End Function

    Public Function MenuItemFilePrintSetup() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemFilePrintSetup
    End Function

#Region "Menu pers"

    ' Make New Scan menu item accessible to be enabled/disabled
    ' Make New Mail menun item accessible to be enabled/disabled

    Public Function MenuItemScan() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemScan
    End Function

    Public Function MenuItemMail() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemMail
    End Function

    Public Function MenuItemFileProperties() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemFileProperties
    End Function

    Public Function MenuItemCalibration() As Syrivik.Windows.Forms.MdiMenuItem
        Return m_menuItemCalibration
    End Function

#End Region

#End Region

#Region "Disabilita i comandi"
    ''' <summary>
    ''' Also called on load and whenever no MDI child is active. The item loops go through late
    ''' binding on Object to set Enabled.
    ''' </summary>
    Public Sub SetAllDisabled()        'Alla chiusura del documento, vengono disattivati tutti i comandi

        m_menuItemFileSave.Enabled = False
        m_menuItemFileSaveAs.Enabled = False
        SaveToolStripButton.Enabled = False
        m_menuItemFilePrint.Enabled = False
        PrintToolStripButton.Enabled = False
        m_menuItemLightScribe.Enabled = False
        LightScribeToolStripButton.Enabled = False
        m_menuItemFilePrintPreview.Enabled = False
        PrintPreviewToolStripButton.Enabled = False
        m_menuItemFilePrintSetup.Enabled = False
        PrintSetupToolStripButton.Enabled = False
        m_menuItemWindow.Enabled = False
        m_menuItemScan.Enabled = False
        MailToolStripButton.Enabled = False
        m_menuItemMail.Enabled = False
        m_menuItemFileProperties.Enabled = False
        ZoomToolStripLabel.Enabled = False
        ' Displayed values are cleared as well, so no stale font, zoom or position stays on
        ' screen.
        ZoomToolStripComboBox.Text = ""
        ZoomToolStripComboBox.Enabled = False

        CutToolStripButton.Enabled = False
        CopyToolStripButton.Enabled = False
        PasteToolStripButton.Enabled = False
        UndoToolStripButton.Enabled = False
        RedoToolStripButton.Enabled = False
        For Each objItem As Object In ToolStripDB.Items
            objItem.Enabled = False
        Next
        For Each objItem As Object In ToolStripInsert.Items
            objItem.Enabled = False
        Next
        For Each objItem As Object In ToolStripFormat.Items
            objItem.Enabled = False
        Next
        For Each objItem As Object In ToolStripAlign.Items
            objItem.Enabled = False
        Next
        ShowGridToolStripButton.Checked = False
        SnapToGridToolStripButton.Checked = False

        For Each objItem As Object In ToolStripText.Items
            objItem.Enabled = False
        Next
        FontFamilyToolStripComboBox.SelectedIndex = -1
        FontSizeToolStripComboBox.Text = ""
        BoldToolStripButton.Checked = False
        ItalicToolStripButton.Checked = False
        UnderlineToolStripButton.Checked = False
        AlignLeftToolStripButton.Checked = False
        AlignCenterToolStripButton.Checked = False
        AlignRightToolStripButton.Checked = False
        LineSpacingToolStripComboBox.Text = ""

        For Each objItem As Object In ToolStripDrawing.Items
            objItem.Enabled = False
        Next

        StatusBarPanelPositionLabel.Text = ""
        StatusBarPanelPosition.Text = ""
        StatusBarPanelPosition.BorderStyle = StatusBarPanelBorderStyle.None
        StatusBarPanelDimensionLabel.Text = ""
        StatusBarPanelDimension.Text = ""
        StatusBarPanelDimension.BorderStyle = StatusBarPanelBorderStyle.None
        StatusBarPanelPercent.Text = ""
        StatusBarPanelPercent.BorderStyle = StatusBarPanelBorderStyle.None

    End Sub
#End Region 'OK

#Region "Procedura pulitura oggetti modello, quando non ci sono + progetti aperti"
    ''' <summary>
    ''' Unlocks the custom models XML file unless another open project is a model; objExcludeForm
    ''' lets a closing form be left out of the check.
    ''' </summary>
    Public Sub CheckIfUnlockModels(Optional ByVal objExcludeForm As FormProject = Nothing) 'OK
        Dim blnUnlock As Boolean
        blnUnlock = False
        ' Controllo MDI child actualy open (only related to this MDI parent)
        Dim ObjForm As FormProject
        ' Each child is cast to FormProject by the loop variable's type.
        For Each ObjForm In Me.MdiChildren
            If ObjForm IsNot objExcludeForm AndAlso _
               Not ObjForm.Project Is Nothing AndAlso _
               ObjForm.Project.IsModel Then

                blnUnlock = True
                Exit For
            End If
        Next ObjForm
        ' If there is no open documents, then unlock the model XML file
        If Not blnUnlock Then ModelsManager.UnlockCustomModelsXmlFile()

    End Sub
#End Region 'OK

    Private Sub FormMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' On closing, the models file is unlocked whatever is still open.
        ModelsManager.UnlockCustomModelsXmlFile()
    End Sub

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The printable area is read first, then models are set up and all commands start disabled
        ' until a child activates.
        SetActivePrintableArea()
        ModelsManager.Init()
        SetAllDisabled()
        ' The update-key menu shows only when a CD key is stored.
        m_menuItemUpdateKey.Visible = Not String.IsNullOrEmpty(My.Settings.CDKey)
    End Sub

    Private Sub FormMain_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        ' When no child is active, everything is disabled; otherwise the general commands are
        ' enabled first and the child then sets its own commands.
        If Me.ActiveMdiChild Is Nothing Then

            SetAllDisabled()

        Else

            m_menuItemWindow.Enabled = True
            m_menuItemFilePrint.Enabled = True
            PrintToolStripButton.Enabled = True
            m_menuItemFilePrintPreview.Enabled = True
            PrintPreviewToolStripButton.Enabled = True

            StatusBarPanelPositionLabel.Text = Syrivik.Resources.ResourceManager.Translate("StatusBar_PositionXY", "Posizione")
            StatusBarPanelPosition.BorderStyle = StatusBarPanelBorderStyle.Sunken

            ShowGridToolStripButton.Enabled = True
            ' SetSensitives runs last so it can override the defaults set above.
            DirectCast(Me.ActiveMdiChild, FormProject).SetSensitives()
        End If
    End Sub

#Region "Toolstrip Edit"

    Private Sub ToolStripEdit_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripEdit.ItemClicked
        ' Toolbar buttons forward to their menu items, so each command has one handler.
        If e.ClickedItem Is NewToolStripButton Then

            m_menuItemC1.PerformClick()

        ElseIf e.ClickedItem Is OpenToolStripButton Then

            m_menuItemFileOpen.PerformClick()

        ElseIf e.ClickedItem Is SaveToolStripButton Then

            ' When Save is disabled, the button falls back to Save As.
            If m_menuItemFileSave.Enabled Then
                m_menuItemFileSave.PerformClick()
            Else
                m_menuItemFileSaveAs.PerformClick()
            End If

        ElseIf e.ClickedItem Is PrintToolStripButton Then

            m_menuItemFilePrint.PerformClick()

        ElseIf e.ClickedItem Is LightScribeToolStripButton Then

            m_menuItemLightScribe.PerformClick()

        ElseIf e.ClickedItem Is PrintPreviewToolStripButton Then

            m_menuItemFilePrintPreview.PerformClick()

        ElseIf e.ClickedItem Is PrintSetupToolStripButton Then

            m_menuItemFilePrintSetup.PerformClick()

        ElseIf e.ClickedItem Is MailToolStripButton Then

            ' Mail is not sent here; the timer starts and does the sending on its tick.
            TimerSendMail.Enabled = True

        ElseIf e.ClickedItem Is HelpToolStripButton Then

            'nuovo help autonomo
            If Not My.Settings.HelpFile Is Nothing Then
                ' The help file opens at its contents when set; otherwise the splash dialog is
                ' shown.
                Help.ShowHelp(Me, My.Settings.HelpFile, HelpNavigator.TableOfContents)
            Else
                SplashScreen.ShowDialog()
            End If

        Else

            ' Any other button sends its Tag string as a command to the active project, so each
            ' such button needs a string Tag and an active FormProject.
            DirectCast(ActiveMdiChild, FormProject).Execute(CType(e.ClickedItem.Tag, String))

        End If
    End Sub

#End Region

    Private Sub m_menuItemNewProject_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' A Static local keeps its value between calls and starts at 1, so with the default text
        ' names run Progetto1.prj, Progetto2.prj and so on.
        Static intNumber As Integer = 1
        CreateEmptyDocument(Syrivik.Resources.ResourceManager.Translate("MAIN_Project", "Progetto") & intNumber & ".prj")
        intNumber += 1

    End Sub

    Private Sub m_menuItemNewModel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' New models always start from the fixed name dummy.mdj.
        CreateEmptyDocument("dummy.mdj")
    End Sub

End Class
