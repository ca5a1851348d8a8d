Option Explicit On

Imports Syrivik.Resources
Imports Syrivik.Windows.Forms
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Windows.Forms.OfficePickers

''' <summary>
''' Tools > Options: the user settings that the program reads and no other window writes (rulers,
''' new project at start, models folder, language, printable area and preview, images, and the
''' line and fill of new shapes and texts). OK saves them; the language applies at the next start.
''' The window is laid out here, in a table, with its texts through ResourceManager.
''' </summary>
Public Class OptionsDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls of one set of drawing defaults (shapes or texts). Pen width is shown in mm.
    ''' </summary>
    Private Class DrawingDefaults
        ''' <summary>
        ''' Each control is created with its instance and is placed in a window only by CreateGroup.
        ''' Fill and PenWidthHI read and write these controls.
        ''' </summary>
        Public LineColor As New ColorPicker.ComboBoxColorPicker
        Public PenWidth As New DimensionUpDown
        Public LineStyle As New DashStyleComboBox.DSComboBox
        Public FillColor As New ColorPicker.ComboBoxColorPicker
        Public FillStyle As New HatchStyleComboBox.HSComboBox
        Public HatchForeColor As New ColorPicker.ComboBoxColorPicker

        ''' <summary>
        ''' Call this once per instance: a WinForms control has a single parent, so a second group
        ''' would take these same controls away from the first.
        ''' </summary>
        Public Function CreateGroup(ByVal strTitle As String) As GroupBox
            Dim grp As New GroupBox
            Dim tlp As TableLayoutPanel = NewTable()
            grp.Text = strTitle
            grp.AutoSize = True
            ' The group's own row label names the field, so the control's built-in label is hidden
            ' and only the unit stays beside the number.
            PenWidth.MainLabelVisible = False
            PenWidth.UnitLabelText = "mm"
            PenWidth.DecimalPlaces = 2
            PenWidth.Minimum = 0
            PenWidth.Maximum = 10
            AddRow(tlp, ResourceManager.Translate("OPT_LineColor", "Colore linee"), LineColor)
            AddRow(tlp, ResourceManager.Translate("MAIN_LineWidth", "Spessore linee"), PenWidth)
            AddRow(tlp, ResourceManager.Translate("MAIN_LineStyle", "Stile linee"), LineStyle)
            AddRow(tlp, ResourceManager.Translate("OPT_FillColor", "Colore riempimento"), FillColor)
            AddRow(tlp, ResourceManager.Translate("MAIN_HatchForeColor", "Motivo riempimento"), FillStyle)
            AddRow(tlp, ResourceManager.Translate("OPT_HatchForeColor", "Colore motivo"), HatchForeColor)
            ' A GroupBox does not lay out its children, so the table is moved below the caption by
            ' hand; the box grows around it through AutoSize.
            tlp.Location = New Point(6, 18)
            grp.Controls.Add(tlp)
            Return grp
        End Function

        ''' <summary>
        ''' The stored width is in the drawing's HI unit and is shown in millimetres through
        ''' AGEContext.HIToWorld. The fill style arrives as an Integer and is cast to the HatchStyle
        ''' enum.
        ''' </summary>
        Public Sub Fill(ByVal clrLine As Color, ByVal sngWidth As Single, ByVal enuStyle As Drawing2D.DashStyle, _
                        ByVal clrFill As Color, ByVal intFillStyle As Integer, ByVal clrHatch As Color)
            LineColor.Color = clrLine
            PenWidth.Value = CDec(AGEContext.HIToWorld(AGEContext.AssignableMeasurementUnits.Millimeters, sngWidth))
            LineStyle.DashStyle = enuStyle
            FillColor.Color = clrFill
            FillStyle.HatchStyle = CType(intFillStyle, Drawing2D.HatchStyle)
            HatchForeColor.Color = clrHatch
        End Sub

        ''' <summary>
        ''' Gives the width back in HI units, the conversion opposite to Fill's, so OK_Button_Click
        ''' saves the same unit that Fill was given.
        ''' </summary>
        Public ReadOnly Property PenWidthHI() As Single
            Get
                Return CSng(AGEContext.WorldToHI(AGEContext.AssignableMeasurementUnits.Millimeters, CDbl(PenWidth.Value)))
            End Get
        End Property
    End Class

    Private chkShowRulers As New CheckBox
    Private chkShowPrintableArea As New CheckBox
    Private chkPreviewNotPrintableObjects As New CheckBox
    Private chkAutoNewProject As New CheckBox
    Private chkAddImageImmediately As New CheckBox
    Private txtModelsDirectory As New TextBox
    Private WithEvents btnModelsDirectory As New Button
    ''' <summary>
    ''' The default DropDown style also lets the user type a code that is not in the list; OK stores
    ''' whatever Text holds, trimmed.
    ''' </summary>
    Private cboCultureCode As New ComboBox
    ''' <summary>
    ''' Holds the defaults for new shapes; mvar_objTexts holds those for the borders and fills of
    ''' new texts. Both are filled in OnLoad and read back in OK_Button_Click.
    ''' </summary>
    Private mvar_objShapes As New DrawingDefaults
    Private mvar_objTexts As New DrawingDefaults
    Private WithEvents OK_Button As New Button
    Private WithEvents Cancel_Button As New Button
    ''' <summary>
    ''' Stays Nothing unless the constructor finds a help file in the settings.
    ''' </summary>
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' The table has two columns and no fixed cells, so added controls fill it left to right: each
    ''' label and control pair from AddRow makes one row, and a span of 2 takes a whole row.
    ''' </summary>
    Private Shared Function NewTable() As TableLayoutPanel
        Dim tlp As New TableLayoutPanel
        tlp.AutoSize = True
        tlp.AutoSizeMode = AutoSizeMode.GrowAndShrink
        tlp.ColumnCount = 2
        Return tlp
    End Function

    ''' <summary>
    ''' A control narrower than 150 pixels is widened so the right column lines up; for example, a
    ''' ComboBox at its default 121 becomes 150. Wider controls keep their width.
    ''' </summary>
    Private Shared Sub AddRow(ByVal tlp As TableLayoutPanel, ByVal strLabel As String, ByVal ctl As Control)
        Dim lbl As New Label
        lbl.Text = strLabel
        lbl.AutoSize = True
        lbl.Anchor = AnchorStyles.Left
        If ctl.Width < 150 Then ctl.Width = 150
        tlp.Controls.Add(lbl)
        tlp.Controls.Add(ctl)
    End Sub

    ''' <summary>
    ''' The check spans both columns, so its long text is not squeezed into the label column and the
    ''' AddRow pairs that follow stay aligned.
    ''' </summary>
    Private Shared Sub AddCheck(ByVal tlp As TableLayoutPanel, ByVal chk As CheckBox, ByVal strText As String)
        chk.Text = strText
        chk.AutoSize = True
        tlp.Controls.Add(chk)
        tlp.SetColumnSpan(chk, 2)
    End Sub

    ''' <summary>
    ''' The window is built entirely in code, and the order of the Add calls decides the layout. The
    ''' general group spans the top row, the shape and text groups sit side by side below it, and
    ''' the buttons take the last row.
    ''' </summary>
    Public Sub New()
        Dim tlpMain As TableLayoutPanel = NewTable()
        Dim tlpGeneral As TableLayoutPanel = NewTable()
        Dim pnlFolder As New FlowLayoutPanel
        Dim pnlButtons As New FlowLayoutPanel

        Text = ResourceManager.Translate("OPT_Title", "Opzioni")
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ' Together with FixedDialog, the window takes exactly the size of tlpMain and cannot be
        ' resized.
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink

        AddCheck(tlpGeneral, chkShowRulers, ResourceManager.Translate("OPT_ShowRulers", "Mostra i righelli"))
        AddCheck(tlpGeneral, chkShowPrintableArea, ResourceManager.Translate("OPT_ShowPrintableArea", "Mostra l'area stampabile della stampante"))
        AddCheck(tlpGeneral, chkPreviewNotPrintableObjects, ResourceManager.Translate("OPT_PreviewNotPrintable", "Mostra in anteprima gli oggetti non stampabili"))
        AddCheck(tlpGeneral, chkAutoNewProject, ResourceManager.Translate("OPT_AutoNewProject", "Nuovo progetto all'avvio"))
        AddCheck(tlpGeneral, chkAddImageImmediately, ResourceManager.Translate("OPT_AddImageImmediately", "Aggiungi le immagini al centro, senza disegnarle"))

        txtModelsDirectory.Width = 250
        btnModelsDirectory.Text = "..."
        btnModelsDirectory.Width = 30
        pnlFolder.AutoSize = True
        ' Without wrapping, the text box and its browse button stay on one line inside a single
        ' table cell.
        pnlFolder.WrapContents = False
        pnlFolder.Controls.Add(txtModelsDirectory)
        pnlFolder.Controls.Add(btnModelsDirectory)
        AddRow(tlpGeneral, ResourceManager.Translate("OPT_ModelsDirectory", "Cartella dei modelli"), pnlFolder)

        ' An empty code keeps the system's language; a neutral code takes its first country.
        cboCultureCode.Items.AddRange(New Object() {"", "it", "en", "de", "fr", "es"})
        AddRow(tlpGeneral, ResourceManager.Translate("OPT_CultureCode", "Lingua (al prossimo avvio)"), cboCultureCode)

        Dim grpGeneral As New GroupBox
        grpGeneral.Text = ResourceManager.Translate("OPT_General", "Generale")
        grpGeneral.AutoSize = True
        tlpGeneral.Location = New Point(6, 18)
        grpGeneral.Controls.Add(tlpGeneral)

        tlpMain.Controls.Add(grpGeneral)
        tlpMain.SetColumnSpan(grpGeneral, 2)
        ' Added without a span, the two groups fill the two columns of one row.
        tlpMain.Controls.Add(mvar_objShapes.CreateGroup(ResourceManager.Translate("OPT_Shapes", "Nuove forme")))
        tlpMain.Controls.Add(mvar_objTexts.CreateGroup(ResourceManager.Translate("OPT_Texts", "Nuovi testi")))

        OK_Button.Text = "OK"
        Cancel_Button.Text = ResourceManager.Translate("OPT_Cancel", "Annulla")
        ' Only Cancel closes the dialog by itself. OK has no DialogResult, so its Click handler
        ' runs first and saves before the dialog closes.
        Cancel_Button.DialogResult = DialogResult.Cancel
        pnlButtons.AutoSize = True
        pnlButtons.Anchor = AnchorStyles.Right
        pnlButtons.Controls.Add(OK_Button)
        pnlButtons.Controls.Add(Cancel_Button)
        tlpMain.Controls.Add(pnlButtons)
        tlpMain.SetColumnSpan(pnlButtons, 2)
        tlpMain.Location = New Point(6, 6)
        Controls.Add(tlpMain)
        ' Enter goes through OK_Button_Click, so the settings are saved, and Esc acts as Cancel.
        AcceptButton = OK_Button
        CancelButton = Cancel_Button

        ' WinForms shows the help button only when there are no minimize or maximize boxes, which
        ' is why both are turned off above. F1 then opens the topic for this window.
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider = New HelpProvider
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, "OptionsDialog.htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
        Me.Icon = My.Resources.ApplicationIcon
    End Sub

    ''' <summary>
    ''' The controls show the settings each time the window opens.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        With My.Settings
            chkShowRulers.Checked = .ShowRulers
            chkShowPrintableArea.Checked = .ShowPrintableArea
            chkPreviewNotPrintableObjects.Checked = .PreviewNotPrintableObjects
            chkAutoNewProject.Checked = .AutoNewProject
            chkAddImageImmediately.Checked = .AddImageImmediately
            txtModelsDirectory.Text = .ModelsDirectory
            ' A code that is not in the list is shown as typed text instead of being rejected.
            cboCultureCode.Text = .CultureCode
            mvar_objShapes.Fill(.DefaultLineColor, .DefaultPenWidth, .DefaultLineStyle, .DefaultFillColor, .DefaultFillStyle, .DefaultHatchForeColor)
            ' The text defaults come from the text border settings, passed in the same order as
            ' Fill's parameters.
            mvar_objTexts.Fill(.DefaultTextBorderColor, .DefaultTextBorderWidth, .DefaultTextBorderStyle, .DefaultTextFillColor, .DefaultTextFillStyle, .DefaultTextHatchForeColor)
        End With
    End Sub

    ''' <summary>
    ''' Every control is written back, and Save persists the settings. A new language is only read
    ''' at the next start, so the open windows keep theirs.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        With My.Settings
            .ShowRulers = chkShowRulers.Checked
            .ShowPrintableArea = chkShowPrintableArea.Checked
            .PreviewNotPrintableObjects = chkPreviewNotPrintableObjects.Checked
            .AutoNewProject = chkAutoNewProject.Checked
            .AddImageImmediately = chkAddImageImmediately.Checked
            ' Trim drops stray spaces around the folder and the culture code; an empty code still
            ' means the system's language.
            .ModelsDirectory = txtModelsDirectory.Text.Trim
            .CultureCode = cboCultureCode.Text.Trim
            .DefaultLineColor = mvar_objShapes.LineColor.Color
            ' Converted from millimetres back to HI, the unit that Fill received.
            .DefaultPenWidth = mvar_objShapes.PenWidthHI
            .DefaultLineStyle = mvar_objShapes.LineStyle.DashStyle
            .DefaultFillColor = mvar_objShapes.FillColor.Color
            .DefaultFillStyle = mvar_objShapes.FillStyle.HatchStyle
            .DefaultHatchForeColor = mvar_objShapes.HatchForeColor.Color
            .DefaultTextBorderColor = mvar_objTexts.LineColor.Color
            .DefaultTextBorderWidth = mvar_objTexts.PenWidthHI
            .DefaultTextBorderStyle = mvar_objTexts.LineStyle.DashStyle
            .DefaultTextFillColor = mvar_objTexts.FillColor.Color
            .DefaultTextFillStyle = mvar_objTexts.FillStyle.HatchStyle
            .DefaultTextHatchForeColor = mvar_objTexts.HatchForeColor.Color
            .Save()
        End With
        ' The caller sees OK only after Save has run.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Nothing is written. Because OnLoad reloads the settings each time the window opens, any
    ''' edits made here do not carry over.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' The browser starts at the folder already typed, and the text box changes only when the user
    ''' confirms a folder; Using disposes the dialog.
    ''' </summary>
    Private Sub btnModelsDirectory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnModelsDirectory.Click
        Using dlg As New FolderBrowserDialog
            dlg.SelectedPath = txtModelsDirectory.Text
            If dlg.ShowDialog() = DialogResult.OK Then txtModelsDirectory.Text = dlg.SelectedPath
        End Using
    End Sub

End Class
