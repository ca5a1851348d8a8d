''' <summary>
''' Modal dialog for editing grid spacing and the show and snap-to-grid flags. Manage loads the
''' controls, converting spacings from HI to world units through AGEContext, and shows the form. On
''' OK it converts the values back and writes only the changed ones into the caller's ByRef
''' arguments. The snap checkbox stays enabled only while the show checkbox is checked, both at load
''' and through the CheckedChanged handler.
''' </summary>
Public Class GridPropertiesDialog

#Region " PUBLIC "

    ''' <summary>
    ''' Returns True only when OK was pressed and at least one value differs from what was passed
    ''' in. The flags travel as Single: any nonzero value loads as checked, and a checked box is
    ''' written back as -1, unchecked as 0.
    ''' </summary>
    Public Function Manage( _
                ByVal enuMeasUnits As Syrivik.Windows.Forms.AGE.AGEContext.AssignableMeasurementUnits, _
                ByVal strUnits As String, _
                ByRef sngSpacingW As Single, _
                ByRef sngSpacingH As Single, _
                ByRef blnShowGrid As Single, _
                ByRef blnSnapToGrid As Single _
           ) As Boolean

        'imposto le label
        Me.updwSpacingW.MainLabeltext = _
            Syrivik.Resources.ResourceManager.Translate("GridProp_UpdW_MainText", "Spaziatura orizzontale")
        Me.updwSpacingH.MainLabeltext = _
            Syrivik.Resources.ResourceManager.Translate("GridProp_UpdH_MainText", "Spaziatura verticale")

        'Label unità di misura
        Me.updwSpacingW.UnitLabelText = strUnits
        Me.updwSpacingH.UnitLabelText = strUnits

        'spaziatura W
        Me.updwSpacingW.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(enuMeasUnits, sngSpacingW)
        ' Both spacings use the same enuMeasUnits, so the WorldToHI calls after OK convert back
        ' through the same unit pair.
        Me.updwSpacingH.Value = Syrivik.Windows.Forms.AGE.AGEContext.HIToWorld(enuMeasUnits, sngSpacingH)

        'visualizzazione griglia
        Me.chkShowGrid.Checked = CBool(blnShowGrid)

        Me.chkSnapToGrid.Checked = CBool(blnSnapToGrid)

        'la visualizzazione della griglia ne abilita l'aggancio
        Me.chkSnapToGrid.Enabled = CBool(blnShowGrid)

        'visualizzo
        If Me.ShowDialog <> Windows.Forms.DialogResult.OK Then
            ' On Cancel or close the ByRef arguments are left exactly as passed.
            Return False
        Else

            Dim blnChanged As Boolean

            'spaziatura W
            Dim sngW As Single = Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(enuMeasUnits, Me.updwSpacingW.Value)
            If sngW <> sngSpacingW Then
                sngSpacingW = sngW
                blnChanged = True
            End If

            Dim sngH As Single = Syrivik.Windows.Forms.AGE.AGEContext.WorldToHI(enuMeasUnits, Me.updwSpacingH.Value)
            If sngH <> sngSpacingH Then
                sngSpacingH = sngH
                blnChanged = True
            End If

            'visualizzazione griglia
            Dim blnShow As Single = CSng(Me.chkShowGrid.Checked)
            ' The comparison is against the converted checkbox value, so the argument is rewritten
            ' only when the result differs.
            If blnShowGrid <> blnShow Then
                blnShowGrid = blnShow
                blnChanged = True
            End If
            'aggancio alla griglia
            Dim blnSnap As Single = CSng(Me.chkSnapToGrid.Checked)
            If blnSnapToGrid <> blnSnap Then
                blnSnapToGrid = blnSnap
                blnChanged = True
            End If

            'restituisce true se hanno cambiato qualcosa
            Return blnChanged

        End If

    End Function

#End Region

#Region " PRIVATE "

#Region " Buttons "

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult is what makes ShowDialog in Manage return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

    Private Sub chkShowGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowGrid.CheckedChanged
        ' Snapping is available only while the grid is shown.
        Me.chkSnapToGrid.Enabled = Me.chkShowGrid.Checked
    End Sub

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Me.DesignMode = False AndAlso My.Settings.HelpFile Is Nothing = False Then
            'Aggiungo l'aiuto
            TheHelpProvider = New HelpProvider()
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            ' Pressing F1 or the Help button opens the topic named after the form, such as its
            ' Name plus ".htm", inside the configured help file.
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If

        'aggiungo l'icona all'applicazione
        Me.Icon = My.Resources.ApplicationIcon

    End Sub

    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

End Class
