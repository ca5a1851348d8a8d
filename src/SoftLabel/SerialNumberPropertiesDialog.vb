''' <summary>
''' Edits a project's serial-number start value and its remember flag in a modal dialog. Manage
''' copies the project values into the controls and shows the dialog. After OK it writes the values
''' back only if one of them differs, and then marks the project modified. The returned Boolean
''' tells the caller whether anything changed, so OK without edits returns False.
''' </summary>
Public Class SerialNumberPropertiesDialog



    Public Function Manage(ByVal objProject As ProjectContext) As Boolean
        updwStartValue.Value = objProject.SerialNumberInitialValue
        chkRemember.Checked = objProject.RememberLastSerialNumber
        ShowDialog()
        If DialogResult = Windows.Forms.DialogResult.OK Then
            If objProject.SerialNumberInitialValue <> updwStartValue.Value Or objProject.RememberLastSerialNumber <> chkRemember.Checked Then
                objProject.RememberLastSerialNumber = chkRemember.Checked
                objProject.SerialNumberInitialValue = updwStartValue.Value
                objProject.Modified = True
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before closing is what Manage reads once ShowDialog returns.
        DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub

    Private Sub chkRemember_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemember.CheckedChanged
        ' Unchecking the box resets the start value to 1.
        If chkRemember.Checked = False Then updwStartValue.Value = 1
    End Sub

    Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        If Not DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider = New HelpProvider
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            ' Each dialog opens its own help topic, named after the form with ".htm" added.
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
    End Sub
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
End Class
