' Shows a modal dialog that collects a product key through a masked text box and returns it from
' Manage. OK stays disabled until every required mask position is filled, and this is rechecked on
' each text change. Cancelling returns an empty string. Ctrl+Shift+F7 clears the stored key and
' exits the application.
Option Strict On
Option Explicit On

Imports Syrivik

Public Class CDKeyDialog

    Private Sub SetSensitives()
        ' MaskCompleted is true only once all required mask characters are entered, so a partial
        ' key cannot be confirmed.
        Me.OK_Button.Enabled = Me.txtCDKey.MaskCompleted
    End Sub
    Public Function Manage(ByVal strOldKey As String) As String

        Me.Text = Application.ProductName & " - " & Me.Text

        If String.IsNullOrEmpty(strOldKey) Then
            'Se non c'è vecchio CDKey significa che è chiamato dalla Finestra principale... ammetto prosegui in versione Light
            Me.Cancel_Button.Text = Syrivik.Resources.ResourceManager.Translate("MAIN_UseLightVer", "Prosegui in Versione Light")
        End If

        Me.SetSensitives()
        ' Any result other than OK, including closing the window, returns an empty string instead
        ' of the typed text.
        If Me.ShowDialog() <> DialogResult.OK Then
            Return ""
        End If

        Return Me.txtCDKey.Text
    End Function
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub txtCDKey_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles txtCDKey.TextChanged
        Me.SetSensitives()
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyBase.Icon = My.Resources.ApplicationIcon
    End Sub
    Private Sub CDKeyDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F7 And e.Shift And e.Control Then
            If MsgBox("Conferma annullamento registrazione prodotto", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                'elimino registrazione corrente
                My.Settings.CDKey = ""

                ' Once the saved key is blanked, the whole application exits, not just this
                ' dialog.
                Application.Exit()
            End If
        End If
    End Sub

    Private Sub CDKeyDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.txtCDKey.Culture = System.Globalization.CultureInfo.InvariantCulture
        ' The ">" uppercases input, and each "A" requires an alphanumeric character, giving 26 key
        ' characters in groups of five, five, five, five and six.
        Me.txtCDKey.Mask = ">AAAAA-AAAAA-AAAAA-AAAAA-AAAAAA"
    End Sub
End Class
