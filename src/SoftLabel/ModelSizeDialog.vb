''' <summary>
''' Edits a page layout made of a grid of identical shapes (formats) in a modal dialog with a live
''' preview, covering page size, margins, column and row counts, spacing, shape, border and
''' background. Manage reads the current layout back out of the caller's page objects into the
''' up-down controls. It then builds a separate preview ProjectContext in mvar_objProject and writes
''' the edited values into the caller's project only when the dialog returns OK. Control events
''' funnel into Read, which converts the displayed values to hundredth-inch units, rebuilds a
''' project with Resize and, for the preview only, validates the layout against the page and
''' optionally against the printer. Every handler shares mvar_blnHaltRecursion, which is raised
''' while code sets control values so the resulting change events do not re-enter Read.
''' </summary>
Public Class ModelSizeDialog
    ''' <summary>
    ''' Unit taken from the caller's page in Manage; every HIToWorld and WorldToHI conversion in the
    ''' dialog uses it, so controls show values in that unit.
    ''' </summary>
    Private mvar_enuMeasUnits As Syrivik.Windows.Forms.AGE.AGEContext.AssignableMeasurementUnits
    Private mvar_blnHaltRecursion As Boolean = True 'Nel dubbio, evito situazioni di ricorsione fino a quando il form è compiutamente inizializzato
    ''' <summary>
    ''' Preview project that all handlers rebuild through Read; the caller's project is touched only
    ''' after OK.
    ''' </summary>
    Private mvar_objProject As ProjectContext
    ''' <summary>
    ''' Supplied by the caller of Manage and called only from Read when chkCheckPrinter is checked.
    ''' </summary>
    Private mvar_fnCheck As PrinterCheckDelegate
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Read treats an empty returned rectangle as an unsupported format, otherwise compares margins
    ''' and the shape block against its edges.
    ''' </summary>
    Public Delegate Function PrinterCheckDelegate(ByVal objPrj As ProjectContext, ByVal blnExactSize As Boolean, ByVal blnCalibration As Boolean) As System.Drawing.RectangleF

    ''' <summary>
    ''' Returns Cancel for any dialog result other than OK, and in that case the caller's project
    ''' has not been changed.
    ''' </summary>
    Public Function Manage(ByVal objProject As ProjectContext, ByVal collPaperSizes As System.Drawing.Printing.PrinterSettings.PaperSizeCollection, ByVal fnCheck As PrinterCheckDelegate) As DialogResult
        Dim ctrl As Control, NumCols As Integer, NumRows As Integer
        Dim PageOrigin As PointF
        Dim PageDim As System.Drawing.SizeF, FormatDim As SizeF
        mvar_fnCheck = fnCheck

        With objProject.Page
            mvar_enuMeasUnits = .MeasurementUnit

            ' Only up-down controls that already show a unit label get the page's unit symbol, so
            ' controls with an empty unit label stay unlabeled.
            For Each ctrl In grpDimensioni.Controls
                If TypeOf ctrl Is Syrivik.Windows.Forms.DimensionUpDown Then
                    With CType(ctrl, Syrivik.Windows.Forms.DimensionUpDown)
                        If .UnitLabelText <> "" Then
                            .UnitLabelText = objProject.Page.MeasurementUnitSymbol
                        End If
                    End With
                End If
            Next

            updwPageW.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdPage_MainText", "Pagina")
            updwMarginW.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdMargin_MainText", "Margini")
            updwNumCols.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdNumFmt_MainText", "Numero formati")
            updwSpacingW.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdSpacing_MainText", "Spazio tra formati")
            updwFormatW.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdDim_MainText", "Dimensioni formato")
            updwRoundingRadius.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdRound_MainText", "Raggio di curvatura per angoli smussati")
            updwBorderWidth.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Model_UpdBorder_MainText", "Spessore bordo")


            ' The free-size entry is added as the first item, which is why index 0 (or -1 for no
            ' selection) means no named paper elsewhere in the dialog.
            cboPaperSizes.Fill(collPaperSizes, "(" & Syrivik.Resources.ResourceManager.Translate("Model_Free", "Libero") & ")")


            Dim objGroup As Syrivik.Windows.Forms.AGE.AGEDrawableGroupReference
            PageDim = .HundredthInchSize
            ' The first object is taken as the top-left shape: its offset gives the margins and
            ' its size gives the format size.
            objGroup = .AllObjects.Item(0)
            PageOrigin = New PointF(objGroup.OffsetX, objGroup.OffsetY)
            FormatDim = objGroup.Size

            Dim FirstLineY As Single, Seq As Integer = 0, SpacingH As Single = 0, SpacingW As Single = 0, RoundingRadius As Single = 0
            FirstLineY = PageOrigin.Y
            ' Objects are walked in order while they share the first row's Y; the second one gives
            ' the horizontal gap, and the first with a different Y gives the vertical gap.
            ' Example: margin X 50, width 200, second object at X 270 gives SpacingW = 270 - 50 -
            ' 200 = 20.
            For Each objGroup In .AllObjects
                If objGroup.OffsetY <> FirstLineY Then
                    SpacingH = objGroup.OffsetY - FirstLineY - objGroup.Height
                    Exit For
                End If
                If Seq = 1 Then
                    SpacingW = objGroup.OffsetX - PageOrigin.X - objGroup.Width
                End If
                Seq += 1
            Next

            ' Columns are the count of objects in the first row and rows come from integer
            ' division, e.g. 12 objects with 3 per row gives 4 rows. With a single row the loop
            ' ends without Exit For, so SpacingH stays 0 and NumRows is 1.
            NumCols = Seq
            NumRows = .AllObjects.Count \ Seq
            ' This first object serves as the sample for shape type, rounding radius, pen width
            ' and printable flag.
            Dim objSingleDrawable As Syrivik.Windows.Forms.AGE.AGEDrawable = objProject.Context.Item(0).AllObjects.Item(0)

            ' Raised so the value assignments below do not trigger Read before the preview project
            ' exists.
            mvar_blnHaltRecursion = True

            updwPageW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, PageDim.Width)
            updwPageH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, PageDim.Height)
            updwMarginW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, PageOrigin.X)
            updwMarginH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, PageOrigin.Y)
            updwNumCols.Value = NumCols
            updwNumRows.Value = NumRows
            updwSpacingW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, SpacingW)
            updwSpacingH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, SpacingH)

            ' The type comparison is exact, so only AGEDrawableEllipse itself selects index 1, and
            ' only an exact AGEDrawableRectangle supplies a rounding radius.
            If objSingleDrawable.GetType.Equals(GetType(Syrivik.Windows.Forms.AGE.AGEDrawableEllipse)) Then
                cboFormatType.SelectedIndex = 1
                updwRoundingRadius.Enabled = False
            Else
                cboFormatType.SelectedIndex = 0
                If objSingleDrawable.GetType.Equals(GetType(Syrivik.Windows.Forms.AGE.AGEDrawableRectangle)) Then
                    RoundingRadius = CType(objSingleDrawable, Syrivik.Windows.Forms.AGE.AGEDrawableRectangle).RoundingRadius
                End If
                updwRoundingRadius.Enabled = True
            End If
            ' An ellipse leaves RoundingRadius at 0, so the radius shows 0.
            updwRoundingRadius.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, RoundingRadius)

            updwFormatW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, FormatDim.Width)
            updwFormatH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, FormatDim.Height)
            updwBorderWidth.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, objSingleDrawable.PenWidth)
            chkPrintBorder.Checked = objSingleDrawable.Printable
            cboBackgroundColor.Color = .BackgroundColor

            mvar_blnHaltRecursion = False


            ' The preview is first built from the original hundredth-inch values; Read then
            ' rebuilds it from the controls and sets the status label.
            mvar_objProject = New ProjectContext
            mvar_objProject.IsModel = True
            mvar_objProject.Resize(TheGraphicsEditor, PageDim, PageOrigin, objSingleDrawable.GetType, FormatDim, RoundingRadius, NumCols, NumRows, SpacingW, SpacingH, .MeasurementUnit, "Master", objSingleDrawable.PenWidth, objSingleDrawable.Printable)
            Read(mvar_objProject)


            TheGraphicsEditor.Context = mvar_objProject.Page
            mvar_objProject.Page.MaskObjectsColor = Color.White
            mvar_objProject.Page.UseMask = False

            ' On OK the preview is discarded and the caller's project is rebuilt from the same
            ' control values.
            If ShowDialog() <> DialogResult.OK Then Return DialogResult.Cancel

            ' Because objProject is not the preview here, Read skips paper reselection, validation
            ' and the status update.
            Read(objProject)
            Return DialogResult.OK
        End With

    End Function

    ''' <summary>
    ''' Rebuilds objProject from the current control values. Only when the target is the preview
    ''' does it reselect the paper size and set the status label and error provider.
    ''' </summary>
    Private Sub Read(ByVal objProject As ProjectContext)
        Cursor = Cursors.WaitCursor

        Dim PageDim As SizeF, NumCols As Integer, NumRows As Integer
        Dim FormatDim As SizeF, PageMargins As SizeF
        PageDim = New SizeF(Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwPageW.Value)), Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwPageH.Value)))
        FormatDim = New SizeF(Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwFormatW.Value)), Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwFormatH.Value)))
        PageMargins = New SizeF(Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwMarginW.Value)), Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwMarginH.Value)))
        NumCols = Convert.ToInt32(updwNumCols.Value)
        NumRows = Convert.ToInt32(updwNumRows.Value)
        Dim BorderWidth As Single = Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwBorderWidth.Value))
        Dim RoundingRadius As Single = Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwRoundingRadius.Value))
        Dim SpacingW As Single = Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwSpacingW.Value))
        Dim SpacingH As Single = Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(mvar_enuMeasUnits, Convert.ToDouble(updwSpacingH.Value))

        TheGraphicsEditor.Visible = False

        objProject.IsModel = True
        ' IIf returns Object, so the chosen Type is cast back; index 1 gives ellipses and any
        ' other index gives rectangles.
        objProject.Resize(TheGraphicsEditor, PageDim, PageMargins, CType(IIf(cboFormatType.SelectedIndex = 1, GetType(Syrivik.Windows.Forms.AGE.AGEDrawableEllipse), GetType(Syrivik.Windows.Forms.AGE.AGEDrawableRectangle)), System.Type), FormatDim, RoundingRadius, NumCols, NumRows, SpacingW, SpacingH, objProject.Page.MeasurementUnit, "Master", BorderWidth, chkPrintBorder.Checked)

        TheGraphicsEditor.Context = objProject.Page
        objProject.Page.MaskObjectsColor = Color.White
        objProject.Page.UseMask = False
        objProject.Page.BackgroundColor = cboBackgroundColor.Color
        ' The background colour is applied to the page and also to the first context item.
        objProject.Context.Item(0).BackgroundColor = cboBackgroundColor.Color

        TheGraphicsEditor.Visible = True
        Cursor = Cursors.Default

        If objProject Is mvar_objProject Then
            ' Portrait is forced first and the paper is matched on width by height. If that finds
            ' no named paper, the swapped dimensions are tried and landscape is checked only when
            ' they match.
            mvar_blnHaltRecursion = True 'Evita ricorsione dovuta alla riselezione dei formati
            optPortrait.Checked = True
            cboPaperSizes.SelectBySize(PageDim.Width, PageDim.Height)
            If cboPaperSizes.SelectedIndex <= 0 Then
                cboPaperSizes.SelectBySize(PageDim.Height, PageDim.Width)
                If cboPaperSizes.SelectedIndex > 0 Then optLandscape.Checked = True
            End If
            mvar_blnHaltRecursion = False

            ' Each work area is n shapes plus n - 1 gaps; e.g. 3 columns of width 200 with spacing
            ' 20 give 640.
            Dim PageWorkAreaW As Single = NumCols * FormatDim.Width + (NumCols - 1) * SpacingW
            Dim PageWorkAreaH As Single = NumRows * FormatDim.Height + (NumRows - 1) * SpacingH

            ' Sizes are rounded to one decimal so tiny unit-conversion differences do not flag a
            ' layout that fits exactly; e.g. margins 50 + 50 + 640 against a page of 740 passes.
            If Math.Round((PageMargins.Width * 2) + PageWorkAreaW, 1) > Math.Round(PageDim.Width, 1) OrElse Math.Round(PageMargins.Height * 2 + PageWorkAreaH, 1) > Math.Round(PageDim.Height, 1) Then
                lblStatus.Text = Syrivik.Resources.ResourceManager.Translate("Model_BadLayout", "Errore in composizione pagina")
                TheErrorProvider.SetError(lblStatus, lblStatus.Text)
                Return
            End If

            If chkCheckPrinter.Checked Then
                ' The exact-size flag is True only when a named paper (index above 0) is selected;
                ' calibration is always False here.
                Dim rectPrintableArea As System.Drawing.RectangleF = mvar_fnCheck(objProject, cboPaperSizes.SelectedIndex > 0, False)
                If rectPrintableArea.IsEmpty Then
                    lblStatus.Text = Syrivik.Resources.ResourceManager.Translate("Model_FormatNotSupported", "Formato non supportato dalla stampante attuale")
                    TheErrorProvider.SetError(lblStatus, lblStatus.Text)
                    Return
                End If
                ' Margins are checked against the printable origin, and the end of the label block
                ' against the printable right and bottom edges.
                If PageMargins.Width < rectPrintableArea.Left OrElse PageMargins.Height < rectPrintableArea.Top OrElse _
                    PageMargins.Width + PageWorkAreaW > rectPrintableArea.Right OrElse PageMargins.Height + PageWorkAreaH > rectPrintableArea.Bottom Then
                    lblStatus.Text = Syrivik.Resources.ResourceManager.Translate("Model_OutOfPage", "Sulla stampante attuale, l'area stampabile del formato pagina prescelto è insufficiente")
                    TheErrorProvider.SetError(lblStatus, lblStatus.Text)
                    Return
                End If
            End If

            ' Reached only when every enabled check passes, and clears the error icon.
            lblStatus.Text = Syrivik.Resources.ResourceManager.Translate("Model_LayoutOK", "Composizione pagina OK")
            TheErrorProvider.SetError(lblStatus, "")
        End If

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Detaches the editor from the page when the dialog closes.
    ''' </summary>
    Private Sub ModelSizeDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        TheGraphicsEditor.Context = Nothing
    End Sub

    ''' <summary>
    ''' Shared by the paper combo and both orientation buttons. The orientation buttons are enabled
    ''' or disabled before the recursion check, so they stay in step even when Read reselects the
    ''' paper.
    ''' </summary>
    Private Sub cboPaperSizes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPaperSizes.SelectedIndexChanged, optPortrait.CheckedChanged, optLandscape.CheckedChanged
        If cboPaperSizes.SelectedIndex <= 0 Then
            optLandscape.Enabled = False
            optPortrait.Enabled = False
            Exit Sub
        Else
            optLandscape.Enabled = True
            optPortrait.Enabled = True
        End If
        If mvar_blnHaltRecursion Then Exit Sub

        Dim objPaper As Syrivik.Windows.Forms.PaperSizesCombo.PaperSizeItem
        objPaper = cboPaperSizes.SelectedItem
        mvar_blnHaltRecursion = True 'Evita ricorsione su updwPageW.ValueChanged e updwPageH.ValueChanged. Chiaramente la ricorsione sarebbe dannosa.
        ' Landscape swaps the paper's width and height into the page controls.
        If optLandscape.Checked Then
            updwPageW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, objPaper.Height)
            updwPageH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, objPaper.Width)
        Else
            updwPageW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, objPaper.Width)
            updwPageH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(mvar_enuMeasUnits, objPaper.Height)
        End If

        Read(mvar_objProject)
        mvar_objProject.Page.ReflectSizeChanges()
        mvar_blnHaltRecursion = False

    End Sub

    ''' <summary>
    ''' Shared by every dimension control, so any edit rebuilds and revalidates the preview unless
    ''' the flag is raised.
    ''' </summary>
    Private Sub updw_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updwFormatW.ValueChanged, updwFormatH.ValueChanged, updwMarginW.ValueChanged, updwMarginH.ValueChanged, updwNumCols.ValueChanged, updwNumRows.ValueChanged, updwPageW.ValueChanged, updwPageH.ValueChanged, updwSpacingH.ValueChanged, updwSpacingW.ValueChanged, updwBorderWidth.ValueChanged, updwRoundingRadius.ValueChanged
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True 'Annullo la ricorsione
        Read(mvar_objProject)
        mvar_objProject.Page.ReflectSizeChanges()
        mvar_blnHaltRecursion = False
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Help is set up only outside design mode and when a help file is configured; the topic
        ' keyword is the form name plus ".htm".
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider = New System.Windows.Forms.HelpProvider
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If

        Me.Icon = My.Resources.ApplicationIcon


        mvar_blnHaltRecursion = False 'Nessuna operazione è stata ancora avviata...
    End Sub

    Private Sub chkCheckPrinter_CheckedChanged(sender As Object, e As EventArgs) Handles chkCheckPrinter.CheckedChanged
        ' Checking the box revalidates at once; unchecking leaves the current status until the
        ' next change.
        If chkCheckPrinter.Checked Then Read(mvar_objProject)
    End Sub

    ''' <summary>
    ''' Spreads the leftover space evenly between shapes in display units. Example: page 210,
    ''' margins 10, 3 shapes of 60 give (210 - 20 - 180) / 2 = 5.
    ''' </summary>
    Private Sub btnAutoSpacing_Click(sender As Object, e As EventArgs) Handles btnAutoSpacing.Click
        Dim NumC As Integer = Convert.ToInt32(updwNumCols.Value)
        Dim NumR As Integer = Convert.ToInt32(updwNumRows.Value)
        Dim Spacing As Decimal

        ' With one column or row there is no gap, and skipping it also avoids dividing by zero; a
        ' negative result, meaning the shapes overflow, is clamped to 0.
        If NumC > 1 Then
            Spacing = (updwPageW.Value - (updwMarginW.Value * 2) - (NumC * updwFormatW.Value)) / (NumC - 1)
            If Spacing < 0 Then Spacing = 0
            ' Setting Value fires updw_ValueChanged, which also calls Read when the flag is down.
            updwSpacingW.Value = Spacing
        End If

        If NumR > 1 Then
            Spacing = (updwPageH.Value - (updwMarginH.Value * 2) - (NumR * updwFormatH.Value)) / (NumR - 1)
            If Spacing < 0 Then Spacing = 0
            updwSpacingH.Value = Spacing
        End If

        Read(mvar_objProject)
    End Sub

    Private Sub cboFormatType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFormatType.SelectedIndexChanged
        ' The rounding radius is enabled only for rectangles, and this is kept current even while
        ' the flag is raised.
        updwRoundingRadius.Enabled = cboFormatType.SelectedIndex = 0
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True 'Annullo la ricorsione
        Read(mvar_objProject)
        mvar_objProject.Page.ReflectSizeChanges()
        mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' A colour change calls Read but not ReflectSizeChanges.
    ''' </summary>
    Private Sub cboBackgroundColor_SelectedColorChanged(sender As Object, e As EventArgs) Handles cboBackgroundColor.SelectedColorChanged
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True 'Annullo la ricorsione
        Read(mvar_objProject)
        mvar_blnHaltRecursion = False
    End Sub

End Class
