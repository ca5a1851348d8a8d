' Shows a modal dialog where the user edits a project's description and short description, with
' its path and model shown for reference. Manage fills the fields, waits in ShowDialog until a
' button closes the form, and writes edits back to the ProjectContext only after OK.
Imports System.Windows.Forms

Public Class FilePropertiesDialog

    Private mvar_objProject As ProjectContext
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    Public Function Manage(ByVal objProject As ProjectContext, ByVal strPath As String) As DialogResult
        Dim nResult As DialogResult

        txtPath.Text = strPath
        txtDescrizione.Text = objProject.Description
        txtDescrizioneBreve.Text = objProject.ShortDescription

        ' Model code and description are joined with " - " for display only; neither this field
        ' nor the path is ever written back.
        txtModel.Text = objProject.ModelCode & " - " & objProject.ModelDescription

        nResult = Me.ShowDialog
        If nResult = Windows.Forms.DialogResult.OK Then
            ' Each value is compared before it is assigned, so Modified is set only on a real
            ' change; pressing OK with nothing changed leaves the flag as it was.
            If objProject.Description <> txtDescrizione.Text Then
                objProject.Description = txtDescrizione.Text
                objProject.Modified = True
            End If
            If objProject.ShortDescription <> txtDescrizioneBreve.Text Then
                objProject.ShortDescription = txtDescrizioneBreve.Text
                objProject.Modified = True
            End If
        End If
        Return nResult
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Manage returns Abort for this button rather than Cancel; only OK leads to the
        ' write-back.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Imposta il file della guida
        If (Not Me.DesignMode) AndAlso (My.Settings.HelpFile IsNot Nothing) Then
            ' Help is attached only outside the designer and when a help file is configured; F1
            ' opens the topic named after the form's Name plus ".htm".
            Me.TheHelpProvider = New HelpProvider()
            Me.TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            Me.TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            Me.TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            Me.TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.ApplicationIcon

    End Sub
End Class
