' Lets the user pick an ODBC data source name from those registered for the current user and for
' the machine, shown in two list tabs. Manage seeds the shared field mvar_strDSN with the caller's
' name, so Fill can preselect a matching entry when the form loads. Each change of tab or
' selection runs SetSensitives, which copies the highlighted name into that field and enables OK
' only when something is selected. The chosen name is copied back to the caller only when the
' dialog closes with OK.
Imports Shell32
Imports Syrivik.Resources

Public Class OdbcDialog

    Private mvar_strDSN As String
    ''' <summary>
    ''' On Cancel, strDSN keeps its original value, even if the field changed while browsing.
    ''' </summary>
    Public Function Manage(ByRef strDSN As String) As DialogResult
        mvar_StrDSN = strDSN
        If ShowDialog() = Windows.Forms.DialogResult.OK Then
            strDSN = mvar_StrDSN
            Return DialogResult.OK
        Else
            Return DialogResult.Cancel
        End If
    End Function

    Private Sub SetSensitives()
        Dim fSensitive As Boolean = False

        ' Tab 0 lists the user's sources and tab 1 the system's; any other index leaves OK
        ' disabled.
        Select Case TheTabControl.SelectedIndex
            Case 0
                fSensitive = lvwDSNUtente.SelectedItems.Count > 0
                If fSensitive Then mvar_strDSN = lvwDSNUtente.SelectedItems(0).Text
            Case 1
                fSensitive = lvwDSNSistema.SelectedItems.Count > 0
                If fSensitive Then mvar_strDSN = lvwDSNSistema.SelectedItems(0).Text
        End Select

        OK_Button.Enabled = fSensitive
    End Sub

    Private Sub Fill(ByVal objList As ListView, ByVal objRegrootKey As Microsoft.Win32.RegistryKey)

        objList.Items.Clear()

        Try
            Dim oDsnKey As Microsoft.Win32.RegistryKey = _
                objRegrootKey.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\ODBC Data Sources")
            Dim strValue As String
            Dim oValue As Object
            Dim oItem As ListViewItem
            For Each strValue In oDsnKey.GetValueNames()
                oValue = oDsnKey.GetValue(strValue)
                ' Each row shows the data source name, with the registry value (its driver) as a
                ' sub-item.
                oItem = objList.Items.Add(strValue)
                oItem.SubItems.Add(oValue)
                ' An item is selected when its name equals the name passed to Manage, so reopening
                ' the dialog highlights the previous choice.
                oItem.Selected = strValue = mvar_strDSN
            Next

            oDsnKey.Close()
            oDsnKey = Nothing
            objRegrootKey.Close()
        Catch ex As Exception
            ' Do nothing
        End Try

    End Sub

    Private Sub Fill()
        Me.Cursor = Cursors.WaitCursor

        Fill(Me.lvwDSNUtente, Microsoft.Win32.Registry.CurrentUser) ' Esplora delle impostazioni dell'utente
        Fill(Me.lvwDSNSistema, Microsoft.Win32.Registry.LocalMachine) ' Esplora delle impostazioni di sistema

        ' Runs after both lists are refilled, so OK reflects the selection on the active tab.
        SetSensitives()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNuova.Click
        Try
            Dim objShell As Shell = New Shell32.Shell
            Try
                ' The ODBC administrator is opened as a Control Panel applet, falling back to the
                ' executable name if that call throws.
                objShell.ControlPanelItem("odbccp32.cpl")
            Catch
                objShell.ControlPanelItem("odbcad32.exe")
            End Try
        Catch ex As Exception
            ' Any failure, such as Shell32 being unavailable, is reported with the exception text.
            MsgBox(ResourceManager.Translate("MAIN_NotImplemented", "Funzione non disponibile") & "." & vbCrLf & vbCrLf & ex.Message)
            Return
        End Try
    End Sub

    Private Sub OdbcDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Fill()
    End Sub

    Private Sub btnAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAggiorna.Click
        Fill()
    End Sub

    Private Sub TheTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TheTabControl.SelectedIndexChanged
        SetSensitives()
    End Sub

    Private Sub lvwDSN_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDSNSistema.ItemActivate, lvwDSNUtente.ItemActivate
        ' Activating a row acts as OK only when a selection has enabled the button.
        If OK_Button.Enabled Then
            OK_Button.PerformClick()
        End If
    End Sub

    Private Sub lvwDSN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDSNSistema.SelectedIndexChanged, lvwDSNUtente.SelectedIndexChanged
        SetSensitives()
    End Sub

#Region "Gestione Help"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            ' HelpProvider
            TheHelpProvider = New HelpProvider()
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            ' The help topic is the form's Name plus ".htm", used only when a help file is
            ' configured.
            TheHelpProvider.SetHelpKeyword(Me, Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            HelpButton = True
        End If

        ' Icona
        Icon = My.Resources.ApplicationIcon
    End Sub

    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
#End Region

End Class
