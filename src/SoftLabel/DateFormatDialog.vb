''' <summary>
''' A modal dialog lets the user build a date format, previews it against the current time and
''' returns it. Load adds a preview to each predefined format and restores the last format. Picking
''' a list item copies its text into the format box, whose change handler refreshes the preview.
''' Manage shows the dialog and saves the format on OK.
''' </summary>
Public Class DateFormatDialog

    Public Function Manage() As String
        ' Cancel or closing the window returns an empty string and keeps the saved format.
        If Me.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return ""
        Else
            My.Settings.LastDateFormat = Me.txtFormat.Text
            Return Me.txtFormat.Text
        End If
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFormat.TextChanged
        Try
            If Me.txtFormat.Text <> "" Then
                txtResult.Text = Microsoft.VisualBasic.Format(Now, Me.txtFormat.Text)
                ' OK is enabled only when the preview text is nonempty; a format that throws is
                ' disabled by the catch instead.
                Me.OK_Button.Enabled = (txtResult.Text <> "")
            Else
                Me.OK_Button.Enabled = False
                txtResult.Text = ""
            End If
        Catch ex As Exception
            Me.OK_Button.Enabled = False
            txtResult.Text = ""
        End Try
    End Sub

    Private Sub DateFormatDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        For Each lvi As System.Windows.Forms.ListViewItem In Me.lvwPredefFormats.Items
            lvi.SubItems.Add(Microsoft.VisualBasic.Format(Now, lvi.Text))
        Next
        ' Setting the text raises TextChanged, so the restored format is previewed and validated
        ' at once.
        Me.txtFormat.Text = My.Settings.LastDateFormat
    End Sub

    Private Sub lvwPredefFormats_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwPredefFormats.SelectedIndexChanged
        If Me.lvwPredefFormats.SelectedItems.Count > 0 Then
            Me.txtFormat.Text = Me.lvwPredefFormats.SelectedItems(0).Text
        End If
    End Sub

#Region "Help Provider"
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        'Prüfen, ob nicht im Designmodus
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider = New HelpProvider()
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
    End Sub
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
#End Region
End Class
