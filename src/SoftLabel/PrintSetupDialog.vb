' Edits a project's print settings. Manage copies the project's current print values into the
' fields, derives the label grid from the page's object offsets, loads the controls and shows the
' form modally. On any result except Cancel it calls Read, which writes back only the values that
' differ from that copy and flags the project as modified. The event handlers keep paired controls
' consistent: the start position against its row and column, and each start against its end for
' formats and records.
Imports Syrivik.Windows.Forms.AGE

Public Class PrintSetupDialog
    Inherits System.Windows.Forms.Form

#Region "Fields"


    ''' <summary>
    ''' Set by Manage and used again after ShowDialog, by Read and by the Cancel check.
    ''' </summary>
    Private mvar_objProject As ProjectContext ' Riferimento alla classe
    ''' <summary>
    ''' These values are copied from the project in Manage, and Read compares the controls against
    ''' them to decide what to write back. Positions and records are zero-based here but one-based
    ''' in the controls.
    ''' </summary>
    Private mvar_blnPrintMasterOnly As Boolean = False
    Private mvar_blnPrintCurrentOnly As Boolean = False
    Private mvar_intPrintStartPosition As Integer = 0
    Private mvar_intPrintStartFormat As Integer = 1
    ''' <summary>
    ''' A negative end format means "all formats": Manage then selects optAllFormats.
    ''' </summary>
    Private mvar_intPrintEndFormat As Integer = -1
    Private mvar_intPrintStartRecord As Integer = 0
    ''' <summary>
    ''' A negative end record means "up to the last record".
    ''' </summary>
    Private mvar_intPrintEndRecord As Integer = -1
    Private mvar_intPrintNumSeries As Integer = 1
    Private mvar_blnPrintBySheets As Boolean = False
    Private mvar_intPrintNumSheets As Integer = 1
    ''' <summary>
    ''' Grid size derived in Manage; the start position handlers divide by mvar_intNumCols, so it
    ''' must be at least 1 before they run.
    ''' </summary>
    Private mvar_intNumRows As Integer = 1
    Private mvar_intNumCols As Integer = 1
    Private mvar_enuCutLines As ProjectContext.CutLineType = ProjectContext.CutLineType.None
    Private mvar_enuMeasUnits As AGEContext.AssignableMeasurementUnits
    Private mvar_strUnits As String
    ''' <summary>
    ''' Computed in Manage and passed unchanged to the calibration dialog.
    ''' </summary>
    Private mvar_blnCalibrationAllowed As Boolean = False
    ''' <summary>
    ''' True while updwStartPos_ValueChanged sets row and column, so updwStartGrid_ValueChanged does
    ''' not write the position back mid-update.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = False
#End Region

#Region "Methods"
    '
    ' Inizializza la finestra di dialogo
    '
    Public Function Manage(ByVal objProject As ProjectContext) As System.Windows.Forms.DialogResult
        Dim intNumFormats As Integer, frmResult As DialogResult
        ' A model project skips the dialog entirely and reports OK with nothing changed.
        If objProject.IsModel() Then Return DialogResult.OK

        mvar_objProject = objProject
        ' Salva lo stato corrente delle variabili interessate
        mvar_blnPrintMasterOnly = objProject.PrintMasterOnly
        mvar_blnPrintCurrentOnly = objProject.PrintCurrentOnly
        mvar_intPrintStartPosition = objProject.PrintStartPosition
        mvar_intPrintStartFormat = objProject.PrintStartFormat
        mvar_intPrintEndFormat = objProject.PrintEndFormat
        mvar_intPrintStartRecord = objProject.PrintStartRecord
        mvar_intPrintEndRecord = objProject.PrintEndRecord
        mvar_intPrintNumSeries = objProject.PrintNumSeries
        mvar_blnPrintBySheets = objProject.PrintBySheets
        mvar_intPrintNumSheets = objProject.PrintNumSheets
        mvar_enuCutLines = objProject.CutLines

        ' Determina il numero di righe e di colonne dell'etichetta
        With objProject.Page
            mvar_enuMeasUnits = .MeasurementUnit
            mvar_strUnits = .MeasurementUnitSymbol
            intNumFormats = objProject.Context.Count
            ' Columns are the leading run of objects sharing the first object's OffsetY. For
            ' example, 12 objects with the first three on one Y give 3 columns and 12 \ 3 = 4
            ' rows. Item(0) requires at least one object.
            Dim objdg As AGEDrawableGroupReference = .AllObjects.Item(0), fltFirstTop As Single = objdg.OffsetY
            mvar_intNumCols = 0
            For Each objdg In .AllObjects

                If objdg.OffsetY <> fltFirstTop Then Exit For
                mvar_intNumCols += 1
            Next
            mvar_intNumRows = .AllObjects.Count \ mvar_intNumCols
        End With

        ' Formati da stampare
        updwStartPos.Value = 1
        updwStartRow.Value = 1
        updwStartCol.Value = 1
        updwStartPos.Maximum = mvar_intNumCols * mvar_intNumRows
        updwStartCol.Maximum = mvar_intNumCols
        updwStartRow.Maximum = mvar_intNumRows
        updwStartPos.Value = mvar_intPrintStartPosition + 1

        updwStartFormat.Value = 1
        updwEndFormat.Value = 1
        updwStartFormat.Maximum = intNumFormats
        updwEndFormat.Maximum = intNumFormats
        updwStartFormat.Value = mvar_intPrintStartFormat
        ' IIf evaluates both branches. A stored end of -1 shows the last format, e.g. 5 of 5.
        updwEndFormat.Value = IIf(mvar_intPrintEndFormat > 0, mvar_intPrintEndFormat, intNumFormats)

        ' Priority order: master, then current, then all (negative end), otherwise a range.
        If mvar_blnPrintMasterOnly Then
            optMaster.Checked = True
        ElseIf mvar_blnPrintCurrentOnly Then
            optCurrentFormat.Checked = True
        ElseIf mvar_intPrintEndFormat < 0 Then
            optAllFormats.Checked = True
        Else
            optSomeFormats.Checked = True
        End If

        ' Opzioni di stampa
        updwSeries.Value = mvar_intPrintNumSeries
        updwSheets.Value = mvar_intPrintNumSheets
        ' With a database link, series mode is forced and sheet mode cannot be chosen.
        optSeries.Checked = Not (mvar_blnPrintBySheets) Or objProject.UseDBLink
        optSheets.Checked = Not (optSeries.Checked)
        optSheets.Enabled = Not objProject.UseDBLink

        If objProject.UseDBLink Then
            Dim intNumRecords As Integer = 1
            ' If the rows cannot be read, the record count stays 1.
            Try
                intNumRecords = objProject.DBLinkDataRows.Length
            Catch ex As Exception
            End Try
            updwStartRecord.Value = 1
            updwEndRecord.Value = 1
            updwStartRecord.Maximum = intNumRecords
            updwEndRecord.Maximum = intNumRecords
            updwStartRecord.Value = mvar_intPrintStartRecord + 1
            ' A stored end of -1 shows the last record; otherwise the zero-based end plus one.
            updwEndRecord.Value = IIf(mvar_intPrintEndRecord >= 0, mvar_intPrintEndRecord + 1, intNumRecords)

            grpDatabase.Enabled = True
            If mvar_intPrintEndRecord < 0 Then
                optAllRecords.Checked = True
            Else
                optSomeRecords.Checked = True
            End If
        Else
            optAllRecords.Checked = True
            updwStartRecord.Value = 1
            updwEndRecord.Value = 1
            grpDatabase.Enabled = False
        End If

        ' The combo's item index is taken as the CutLineType value, in both directions.
        cboCutLines.SelectedIndex = mvar_enuCutLines

        Try
            Dim ag As AGEDrawableGroupReference = objProject.Page.AllObjects.Item(0)
            ' Calibration is allowed only for exactly four objects with the first at offset 0,0.
            ' An exception, such as from an empty page, clears it. And evaluates every operand.
            mvar_blnCalibrationAllowed = objProject.Page.AllObjects.Count = 4 And ag.OffsetX = 0 And ag.OffsetY = 0
        Catch ex As Exception
            mvar_blnCalibrationAllowed = False
        End Try


        ' Called once for the initial state, because setting Checked above may not raise a change
        ' for every watched button.
        SetSensitives()
        frmResult = Me.ShowDialog()
        ' Cancel writes nothing back, but it reports OK if the project was already modified. OK
        ' and Yes (preview) both run Read.
        If frmResult = DialogResult.Cancel Then
            If mvar_objProject.Modified Then
                frmResult = Windows.Forms.DialogResult.OK
            End If
        Else
            Read(mvar_objProject)
            ' Confirming once clears PrintDefaults, which itself counts as a modification.
            If mvar_objProject.PrintDefaults Then
                mvar_objProject.PrintDefaults = False
                mvar_objProject.Modified = True
            End If
        End If

        Return frmResult
    End Function

    ''' <summary>
    ''' Compares each control with the copy taken in Manage, writes only the differences, and sets
    ''' Modified once at the end if anything changed.
    ''' </summary>
    Private Sub Read(ByVal objProject As ProjectContext)
        Dim blnIsModified As Boolean = False

        ' Formati da stampare
        If updwStartPos.Value <> mvar_intPrintStartPosition + 1 Then
            objProject.PrintStartPosition = updwStartPos.Value - 1
            blnIsModified = True
        End If

        Dim blnPrintMasterOnly As Boolean = False, blnPrintCurrentOnly As Boolean = False
        Dim intPrintStartFormat As Integer = mvar_intPrintStartFormat
        Dim intPrintEndFormat As Integer = mvar_intPrintEndFormat
        ' Master and current keep the stored start and end formats, so only their flags change.
        ' "All" resets the range to 1..-1.
        If optMaster.Checked Then
            blnPrintMasterOnly = True
        ElseIf optCurrentFormat.Checked Then
            blnPrintCurrentOnly = True
        ElseIf optAllFormats.Checked Then
            intPrintStartFormat = 1
            intPrintEndFormat = -1
        Else
            intPrintStartFormat = updwStartFormat.Value
            intPrintEndFormat = updwEndFormat.Value
        End If

        ' If any of the four differs, all four are written together.
        If blnPrintMasterOnly <> mvar_blnPrintMasterOnly Or blnPrintCurrentOnly <> mvar_blnPrintCurrentOnly Or _
            intPrintStartFormat <> mvar_intPrintStartFormat Or intPrintEndFormat <> mvar_intPrintEndFormat Then

            objProject.PrintMasterOnly = blnPrintMasterOnly
            objProject.PrintCurrentOnly = blnPrintCurrentOnly
            objProject.PrintStartFormat = intPrintStartFormat
            objProject.PrintEndFormat = intPrintEndFormat
            blnIsModified = True
        End If

        ' Opzioni di stampa
        If optSheets.Checked Then
            If Not mvar_blnPrintBySheets Then
                objProject.PrintBySheets = True
                blnIsModified = True
            End If
            If updwSheets.Value <> mvar_intPrintNumSheets Then
                objProject.PrintNumSheets = updwSheets.Value
                blnIsModified = True
            End If
        Else
            If mvar_blnPrintBySheets Then
                objProject.PrintBySheets = False
                blnIsModified = True
            End If
            If updwSeries.Value <> mvar_intPrintNumSeries Then
                objProject.PrintNumSeries = updwSeries.Value
                blnIsModified = True
            End If
        End If

        If objProject.UseDBLink Then
            ' "All records" writes 0..-1 only when a specific end was stored.
            If optAllRecords.Checked Then
                If mvar_intPrintEndRecord >= 0 Then
                    objProject.PrintStartRecord = 0
                    objProject.PrintEndRecord = -1
                    blnIsModified = True
                End If
            Else
                ' Controls are one-based, and the stored values are compared after adding one.
                If updwStartRecord.Value <> mvar_intPrintStartRecord + 1 Or _
                    updwEndRecord.Value <> mvar_intPrintEndRecord + 1 Then
                    objProject.PrintStartRecord = updwStartRecord.Value - 1
                    objProject.PrintEndRecord = updwEndRecord.Value - 1
                    blnIsModified = True
                End If
            End If
        End If

        If cboCutLines.SelectedIndex <> mvar_enuCutLines Then
            objProject.CutLines = cboCutLines.SelectedIndex
            blnIsModified = True
        End If

        If blnIsModified Then
            objProject.Modified = True
        End If
    End Sub
#End Region

#Region "Events"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Preview closes with Yes, which Manage treats like OK, so the settings are read back before
    ''' returning.
    ''' </summary>
    Private Sub btnAnteprima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnteprima.Click
        DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    ''' <summary>
    ''' With 3 columns, position 5 gives row (4 \ 3) + 1 = 2 and column (4 Mod 3) + 1 = 2.
    ''' </summary>
    Private Sub updwStartPos_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles updwStartPos.ValueChanged
        mvar_blnHaltRecursion = True
        updwStartRow.Value = (updwStartPos.Value - 1) \ mvar_intNumCols + 1
        updwStartCol.Value = (updwStartPos.Value - 1) Mod mvar_intNumCols + 1
        mvar_blnHaltRecursion = False
    End Sub

    Private Sub updwStartGrid_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles updwStartCol.ValueChanged, updwStartRow.ValueChanged
        ' Inverse of the position handler: row 2, column 2 with 3 columns gives (2 - 1) * 3 + 2 =
        ' 5.
        If Not mvar_blnHaltRecursion Then updwStartPos.Value = (updwStartRow.Value - 1) * mvar_intNumCols + updwStartCol.Value
    End Sub

    ''' <summary>
    ''' Each numeric control is enabled only while the option it belongs to is selected.
    ''' </summary>
    Private Sub SetSensitives()
        updwStartRecord.Enabled = optSomeRecords.Checked
        updwEndRecord.Enabled = optSomeRecords.Checked
        updwSeries.Enabled = optSeries.Checked
        updwSheets.Enabled = optSheets.Checked
        updwStartFormat.Enabled = optSomeFormats.Checked
        updwEndFormat.Enabled = optSomeFormats.Checked
    End Sub

    ''' <summary>
    ''' One button per option group is watched. SetSensitives rereads every option, so any watched
    ''' change refreshes all the controls.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        optAllRecords.CheckedChanged, optSomeFormats.CheckedChanged, optSeries.CheckedChanged
        SetSensitives()
    End Sub

    Private Sub updwStartFormat_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updwStartFormat.ValueChanged
        ' Raising the start pushes the end up with it. The end handler then finds no conflict, so
        ' the two handlers do not loop.
        If updwEndFormat.Value < updwStartFormat.Value Then updwEndFormat.Value = updwStartFormat.Value
    End Sub

    Private Sub updwEndFormat_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updwEndFormat.ValueChanged
        ' Lowering the end pulls the start down, the mirror of the start handler.
        If updwStartFormat.Value > updwEndFormat.Value Then updwStartFormat.Value = updwEndFormat.Value
    End Sub

    Private Sub updwStartRecord_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwStartRecord.ValueChanged
        ' Same start ≤ end rule as the format range, applied to records.
        If updwEndRecord.Value < updwStartRecord.Value Then updwEndRecord.Value = updwStartRecord.Value
    End Sub

    Private Sub updwEndRecord_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwEndRecord.ValueChanged
        If updwStartRecord.Value > updwEndRecord.Value Then updwStartRecord.Value = updwEndRecord.Value
    End Sub

    ''' <summary>
    ''' Units and the calibration flag come from Manage, so this relies on Manage having run first.
    ''' </summary>
    Private Sub btnCalib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalib.Click
        PrinterCalibrationDialog.Manage(mvar_enuMeasUnits, mvar_strUnits, mvar_blnCalibrationAllowed)
    End Sub
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The help provider is set up only outside the designer and only when the HelpFile setting
    ''' exists. Its topic keyword is the form's Name followed by ".htm".
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Inizializzare le eventuali nuove funzioni di progettazione, nella seguente riga.
        If Not Me.DesignMode Then
            If My.Settings.HelpFile IsNot Nothing Then
                TheHelpProvider = New HelpProvider
                TheHelpProvider.HelpNamespace = My.Settings.HelpFile
                TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
                TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
                TheHelpProvider.SetShowHelp(Me, True)
                Me.HelpButton = True
            End If
        End If
        Me.Icon = My.Resources.ApplicationIcon
    End Sub
#End Region

    ''' <summary>
    ''' Remains Nothing when no help file is configured.
    ''' </summary>
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

End Class
