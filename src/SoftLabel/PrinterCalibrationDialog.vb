' Lets the user calibrate the current printer. Per-printer offset, scale and auto-center values
' are edited in a dialog and stored as XML in My.Settings.PrinterScaling. Manage loads that XML
' into a PrinterScaling collection and picks or creates the item for the printer named by
' FormMain.ThePrintDocument, fills the controls from that item and shows the dialog modally. While
' the dialog is open, the ValueChanged handlers write each edit straight back into that item. A
' shared recursion flag keeps the linked scale and size controls from updating each other in a
' loop. OK saves the whole collection, and any other close restores the XML saved on entry.
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Windows.Forms.PrintPreview
Public Class PrinterCalibrationDialog

#Region "Member variables"

    Private mvar_enuMeasUnits As AGEContext.AssignableMeasurementUnits
    Private mvar_strPrinterName As String
    Private mvar_blnCalibrationAllowed As Boolean
    ''' <summary>
    ''' Settings XML as it was when Manage started, written back if the dialog closes with anything
    ''' but OK, so edits saved for a calibration print are undone.
    ''' </summary>
    Private mvar_strOldPrinterScalingXml As String
    Private mvar_objPS As PrinterScaling
    ''' <summary>
    ''' Item for the current printer, held by reference inside mvar_objPS, so edits here are
    ''' serialized with the collection.
    ''' </summary>
    Private mvar_objPSI As PrinterScalingItem
    ''' <summary>
    ''' Starts True so that ValueChanged events raised while the designer controls are built are
    ''' ignored until Manage finishes filling the controls.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = True

#End Region

#Region "Public members"

    ''' <summary>
    ''' Returns True only when the dialog is closed with OK, after the settings have been saved.
    ''' </summary>
    Public Function Manage(ByVal enuMeasUnits As AGEContext.AssignableMeasurementUnits, ByVal strUnits As String, ByVal blnCalibrationAllowed As Boolean) As Boolean
        mvar_blnHaltRecursion = True
        Me.updwXOffset.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdXO_MainText", "Orizzontale (X)")
        Me.updwYOffset.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdYO_MainText", "Verticale (Y)")
        Me.updwXScale.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdXS_MainText", "Scala orizzontale")
        Me.updwYScale.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdYS_MainText", "Scala verticale")
        Me.updwWNomin.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdWN_MainText", "Larghezza indicata")
        Me.updwHNomin.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdHN_MainText", "Altezza indicata")
        Me.updwWReal.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdWR_MainText", "Larghezza stampa")
        Me.updwHReal.MainLabeltext = Syrivik.Resources.ResourceManager.Translate("Calib_UpdHR_MainText", "Altezza stampa")
        Me.updwXOffset.UnitLabelText = strUnits
        Me.updwYOffset.UnitLabelText = strUnits
        Me.updwWNomin.UnitLabelText = strUnits
        Me.updwHNomin.UnitLabelText = strUnits
        Me.updwWReal.UnitLabelText = strUnits
        Me.updwHReal.UnitLabelText = strUnits
        mvar_enuMeasUnits = enuMeasUnits
        mvar_blnCalibrationAllowed = blnCalibrationAllowed
        mvar_strOldPrinterScalingXml = My.Settings.PrinterScaling
        ' With no stored settings, start from an empty collection rather than parsing.
        If String.IsNullOrEmpty(mvar_strOldPrinterScalingXml) Then
            mvar_objPS = New PrinterScaling
        Else
            mvar_objPS = PrinterScaling.LoadFromXmlString(mvar_strOldPrinterScalingXml)
        End If
        Try
            mvar_strPrinterName = FormMain.ThePrintDocument.PrinterSettings.PrinterName
            Me.lblPrinterName.Text = mvar_strPrinterName
            ' Looks up the item by printer name; Nothing means this printer has never been
            ' calibrated.
            mvar_objPSI = mvar_objPS(mvar_strPrinterName)
            If mvar_objPSI Is Nothing Then
                mvar_objPSI = New PrinterScalingItem
                mvar_objPSI.PrinterName = mvar_strPrinterName
                Try
                    ' Any failure while adding is swallowed, and the new item is still edited for
                    ' this session.
                    mvar_objPS.Printers.Add(mvar_objPSI)
                Catch ex As Exception

                End Try


            End If
            ' The offset and check box handlers are not guarded by the recursion flag, so these
            ' assignments also write the converted values back into mvar_objPSI.
            Try
                Me.updwXOffset.Value = AGEContext.HIToWorld(mvar_enuMeasUnits, mvar_objPSI.XOffset)
                ' The Y offset is shown with its sign flipped; for example, a stored HI offset
                ' that converts to 2 units appears as -2, and updwYOffset_ValueChanged flips it
                ' back.
                Me.updwYOffset.Value = -AGEContext.HIToWorld(mvar_enuMeasUnits, mvar_objPSI.YOffset)
                ' Scales are stored as factors and shown as percentages: 0.98 becomes 98.
                Me.updwXScale.Value = mvar_objPSI.XScale * 100
                Me.updwYScale.Value = mvar_objPSI.YScale * 100
                ' The printed size is the nominal size divided by the scale; a nominal 100 at
                ' scale 0.98 gives about 102.04.
                Me.updwWReal.Value = Me.updwWNomin.Value / mvar_objPSI.XScale
                Me.updwHReal.Value = Me.updwHNomin.Value / mvar_objPSI.YScale
                Me.chkAutoCenter.Checked = mvar_objPSI.AutoCenter
            Catch ex As Exception

            End Try
            Me.OK_Button.Enabled = True
            Me.btnCalib.Enabled = True
        Catch ex As Exception
            ' If the printer or its item cannot be read, the dialog still opens but cannot save or
            ' print.
            Me.OK_Button.Enabled = False
            Me.btnCalib.Enabled = False
        End Try
        mvar_blnHaltRecursion = False
        ' Cancel, the close box and any other result restore the original XML, which
        ' btnCalib_Click may have overwritten.
        If Me.ShowDialog <> DialogResult.OK Then
            My.Settings.PrinterScaling = mvar_strOldPrinterScalingXml
            Return False
        End If
        Return True
    End Function


#End Region

#Region "Private members"

    ' Pulsante OK
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Serializes every printer's item, not only the one being edited.
        My.Settings.PrinterScaling = mvar_objPS.SaveToXmlString
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ' Pulsante Cancel
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ' Click Stampa Calibrazione
    Private Sub btnCalib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalib.Click

        If Not mvar_blnCalibrationAllowed Then
            MsgBox(Syrivik.Resources.ResourceManager.Translate("PRN_ProjectNotForCalib", "Il Progetto corrente non è adatto alla Calibrazione. Uscire e caricare un Progetto di Calibrazione fra quelli in dotazione."))
            Return
        End If
        ' Any offset or scale that is not neutral means the print will already include
        ' corrections, so the user must confirm.
        If (mvar_objPSI.XOffset <> 0) Or (mvar_objPSI.YOffset <> 0) Or (mvar_objPSI.XScale <> 1) Or (mvar_objPSI.YScale <> 1) Then
            If MsgBox(Syrivik.Resources.ResourceManager.Translate("PRN_CalibZero", "La pagina che verrà stampata NON dovrà essere usata per un'ulteriore calibrazione ma solo come verifica delle impostazioni effettuate. Per ottenere i valori di calibrazione, iniziare con Spostamento a zero e Scala al 100%. Continuare con la stampa ?"), MsgBoxStyle.YesNo) <> vbYes Then
                Return
            End If
        End If
        ' Settings are saved before printing so that the print uses the values currently being
        ' edited; Manage restores them on cancel.
        My.Settings.PrinterScaling = mvar_objPS.SaveToXmlString
        FormMain.Print(True, False)
    End Sub

    Private Sub updwXScale_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwXScale.ValueChanged
        ' Skips updates raised by the guarded handlers themselves or by Manage while it fills the
        ' controls.
        If mvar_blnHaltRecursion Then Return
        mvar_blnHaltRecursion = True
        mvar_objPSI.XScale = Me.updwXScale.Value / 100
        ' Keeps the printed width consistent with the new scale without firing
        ' updwWidth_ValueChanged back.
        Me.updwWReal.Value = Me.updwWNomin.Value / mvar_objPSI.XScale
        mvar_blnHaltRecursion = False
    End Sub

    Private Sub updwYScale_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwYScale.ValueChanged
        If mvar_blnHaltRecursion Then Return
        mvar_blnHaltRecursion = True
        mvar_objPSI.YScale = Me.updwYScale.Value / 100
        Me.updwHReal.Value = Me.updwHNomin.Value / mvar_objPSI.YScale
        mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' Derives the scale from a measured print: nominal 100 and printed 102 give 100/102, about
    ''' 0.9804, shown as 98.04%.
    ''' </summary>
    Private Sub updwWidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwWNomin.ValueChanged, updwWReal.ValueChanged
        If mvar_blnHaltRecursion Then Return
        mvar_blnHaltRecursion = True
        mvar_objPSI.XScale = Me.updwWNomin.Value / Me.updwWReal.Value
        Me.updwXScale.Value = mvar_objPSI.XScale * 100
        mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' Vertical counterpart of updwWidth_ValueChanged, driving updwYScale.
    ''' </summary>
    Private Sub updwHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwHNomin.ValueChanged, updwHReal.ValueChanged

        If mvar_blnHaltRecursion Then Return
        mvar_blnHaltRecursion = True
        mvar_objPSI.YScale = Me.updwHNomin.Value / Me.updwHReal.Value
        Me.updwYScale.Value = mvar_objPSI.YScale * 100
        mvar_blnHaltRecursion = False
    End Sub

    Private Sub updwXOffset_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwXOffset.ValueChanged
        ' Stores the offset in HI units, converted from the dialog's measurement unit.
        mvar_objPSI.XOffset = AGEContext.WorldToHI(mvar_enuMeasUnits, Me.updwXOffset.Value)
    End Sub

    Private Sub updwYOffset_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles updwYOffset.ValueChanged
        ' The negation undoes the sign flip applied when Manage displays the Y offset.
        mvar_objPSI.YOffset = -AGEContext.WorldToHI(mvar_enuMeasUnits, Me.updwYOffset.Value)
    End Sub

    Private Sub chkAutoCenter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoCenter.CheckedChanged

        mvar_objPSI.AutoCenter = chkAutoCenter.Checked

    End Sub

    ''' <summary>
    ''' Resets by setting the controls, so the guarded handlers update mvar_objPSI and the printed
    ''' sizes just as if the user had edited them.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Me.updwXOffset.Value = 0
        Me.updwYOffset.Value = 0
        Me.updwXScale.Value = 100
        Me.updwYScale.Value = 100
        Me.chkAutoCenter.Checked = False
    End Sub

#End Region

    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            Me.TheHelpProvider = New System.Windows.Forms.HelpProvider()
            Me.TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            Me.TheHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
            Me.TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            Me.TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
        Me.Icon = My.Resources.ApplicationIcon
    End Sub

    ''' <summary>
    ''' Hides the nominal and printed size controls, so scale is entered only as a percentage,
    ''' although the handlers still keep the hidden values in step.
    ''' </summary>
    Private Sub PrinterCalibrationDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.updwHNomin.Visible = False
        Me.updwHReal.Visible = False
        Me.updwWNomin.Visible = False
        Me.updwWReal.Visible = False
    End Sub
End Class
