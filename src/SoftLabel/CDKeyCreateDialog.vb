' Lets the user generate a batch of CD keys and append them to a database table reached through an
' ODBC DSN. Manage loads the whole table into a DataTable, shows the form modally, and writes the
' newly added rows back through the adapter's insert command only if the form closes with OK. On
' load, the activation level decides which fields are shown, and Fill then seeds the controls and
' finds the last serial number used. OK_Button_Click builds the new rows in the shared DataTable
' and records the serial number before the batch, which Manage hands back to the caller.
Imports Syrivik.Resources

Public Class CDKeyCreateDialog

    Private mvar_blnSyrivik As Boolean = False
    Private mvar_objDT As System.Data.DataTable
    Private mvar_bytMajor As Byte
    Private mvar_bytMinor As Byte
    Private mvar_intOldLastSN As UInt32 = 0

    ''' <summary>
    ''' Returns False on cancel or on any database error. On success, uintLastOldSN receives the
    ''' serial number just before the first generated key.
    ''' </summary>
    Public Function Manage(ByVal objProject As ProjectContext, ByRef bytMajor As Byte, ByRef bytMinor As Byte, ByRef uintLastOldSN As UInt32) As Boolean

        Try
            Dim objODBCCSB As New System.Data.Odbc.OdbcConnectionStringBuilder
            objODBCCSB.Dsn = objProject.DBLinkDSN
            ' Uses integrated Windows authentication on the DSN instead of a user name and
            ' password.
            objODBCCSB.Item("Trusted_Connection") = "yes"

            Dim objODBCConnection As New System.Data.Odbc.OdbcConnection(objODBCCSB.ConnectionString)
            objODBCConnection.Open()

            Dim objODBCDataAdapter As New System.Data.Odbc.OdbcDataAdapter("SELECT * FROM " & objProject.DBLinkTableName, objODBCConnection)

            ' Loads key information along with the rows, so the table's key constraints apply when
            ' OK_Button_Click adds rows.
            objODBCDataAdapter.MissingSchemaAction = Data.MissingSchemaAction.AddWithKey

            objODBCDataAdapter.InsertCommand = _
                New Data.Odbc.OdbcCommand("INSERT INTO  " & objProject.DBLinkTableName & " (SerialNumber, ProductVersion, CDKey) VALUES (?, ?, ?)")
            objODBCDataAdapter.InsertCommand.Parameters.Add("@SerialNumber", Data.Odbc.OdbcType.Int, 0, "SerialNumber")
            objODBCDataAdapter.InsertCommand.Parameters.Add("@ProductVersion", Data.Odbc.OdbcType.VarChar, 10, "ProductVersion")
            objODBCDataAdapter.InsertCommand.Parameters.Add("@CDKey", Data.Odbc.OdbcType.VarChar, 30, "CDKey")
            objODBCDataAdapter.InsertCommand.Connection = objODBCConnection

            Dim objDS As New DataSet
            objODBCDataAdapter.Fill(objDS, objProject.DBLinkTableName)

            mvar_objDT = objDS.Tables(0)

            mvar_bytMajor = bytMajor
            mvar_bytMinor = bytMinor

            If Me.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False

            ' Only rows added by OK_Button_Click are in the Added state, so Update runs just the
            ' INSERT command, once per new key.
            objODBCDataAdapter.Update(mvar_objDT)
            objODBCConnection.Close()

            uintLastOldSN = mvar_intOldLastSN

            Return True
        Catch ex As Exception
            Dim strMessage As String = ex.Message
            Try
                ' If the message has no carriage return, IndexOf returns -1 and Substring throws.
                ' The empty Catch then keeps the full message.
                strMessage = strMessage.Substring(0, strMessage.IndexOf(vbCr))
            Catch
            End Try

            MsgBox(ResourceManager.Translate("DB_CannotConnect", "Impossibile collegarsi al Database o alla Tabella") & "." & vbCrLf & vbCrLf & strMessage, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    Private Sub Fill()

        Me.txtProductCode.Text = "PL01"
        Me.txtDistributorCode.Text = My.Settings.DistributorCode
        Me.updwMajor.Maximum = 255
        Me.updwMajor.Value = mvar_bytMajor
        Me.updwMinor.Value = mvar_bytMinor

        Try
            ' If the Select finds no row, indexing (0) throws, and the Catch treats the series as
            ' unused by setting 0.
            Me.mvar_intOldLastSN = mvar_objDT.Select("ProductVersion = '" & mvar_bytMajor & "." & mvar_bytMinor & "' AND SerialNumber = MAX(SerialNumber)")(0).Item("SerialNumber")
        Catch ex As Exception
            Me.mvar_intOldLastSN = 0
        End Try

        ' Minimum is first reset to 1 so that assigning Value cannot fall below a higher Minimum.
        ' For example, a last serial of 40 gives Value 41 and then Minimum 41, so the series
        ' cannot restart below an existing serial.
        Me.updwStartWith.Minimum = 1
        Me.updwStartWith.Value = Me.mvar_intOldLastSN + 1
        Me.updwStartWith.Minimum = Me.mvar_intOldLastSN + 1

        ' Users without the internal activation level cannot choose a major version above the one
        ' passed to Manage.
        If Not mvar_blnSyrivik Then Me.updwMajor.Maximum = mvar_bytMajor

        ' Applies the minor-version cap once for the starting values, since setting Value above
        ' may not raise ValueChanged.
        updwMajor_ValueChanged(Nothing, Nothing)

        Me.chkForceDisableDB.Checked = My.Settings.ForceDisableDB
        Me.chkForceDisableModels.Checked = My.Settings.ForceDisableModels
        Me.chkForceDisablePrint.Checked = My.Settings.ForceDisablePrint

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim bytLevel As Byte = Me.cboLevel.SelectedIndex
        ' The license level is the chosen combo index ORed with one flag for each checked
        ' force-disable option. For example, index 1 with no boxes checked gives 1.
        bytLevel = bytLevel Or IIf(Me.chkForceDisableDB.Checked, My.MySettings.ForceDisable.DB, 0) Or IIf(Me.chkForceDisableModels.Checked, My.MySettings.ForceDisable.Models, 0) Or IIf(Me.chkForceDisablePrint.Checked, My.MySettings.ForceDisable.Print, 0)

        Try
            Dim strVersion As String
            Dim intSN As Integer
            Dim intStartSN As Integer
            Dim intLicLevel As Integer
            Dim intCicla As Integer
            Dim objDR As DataRow
            Dim intNumKeys As Integer = Convert.ToInt32(Me.updwNumKeys.Value)
            ' Packs the version into one number: 2.3 gives 2*256+3 = 515. A major version of 128
            ' or more exceeds Int16, so ToInt16 throws and the message box shows the error.
            Dim intProductVersion As Short = Convert.ToInt16((Me.updwMajor.Value * 256) + Me.updwMinor.Value)

            strVersion = Me.updwMajor.Value & "." & Me.updwMinor.Value

            intStartSN = Convert.ToInt32(Me.updwStartWith.Value)

            For intCicla = 0 To intNumKeys - 1
                objDR = mvar_objDT.NewRow()
                ' Serial numbers are consecutive from the start value. A start of 41 with 3 keys
                ' gives 41, 42 and 43.
                objDR.Item("SerialNumber") = (intStartSN + intCicla)
                objDR.Item("ProductVersion") = strVersion
                objDR.Item("CDKey") = My.MyApplication.EncodeCDKey(Me.txtProductCode.Text, intProductVersion, bytLevel, Me.txtDistributorCode.Text, intStartSN + intCicla)
                mvar_objDT.Rows.Add(objDR)
            Next

            Me.mvar_intOldLastSN = Convert.ToUInt32(Me.updwStartWith.Value - 1)

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CDKeyCreateDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load sets this flag before calling Fill, so Fill and updwMajor_ValueChanged see the
        ' correct mode.
        mvar_blnSyrivik = (My.Settings.ActivationLevel = My.MySettings.ActivationLevels.SyrivikInternal)

        Me.lblProductCode.Visible = mvar_blnSyrivik
        Me.txtProductCode.Visible = mvar_blnSyrivik
        Me.lblDistributorCode.Visible = mvar_blnSyrivik
        Me.txtDistributorCode.Visible = mvar_blnSyrivik
        Me.cboLevel.Visible = mvar_blnSyrivik

        If mvar_blnSyrivik Then
            Me.cboLevel.SelectedIndex = 2
        Else
            Me.cboLevel.SelectedIndex = 1
        End If

        Fill()

        ' Options already forced in settings were checked by Fill. Disabling them here keeps them
        ' from being unchecked.
        Me.chkForceDisableDB.Enabled = Not My.Settings.ForceDisableDB
        Me.chkForceDisableModels.Enabled = Not My.Settings.ForceDisableModels
        Me.chkForceDisablePrint.Enabled = Not My.Settings.ForceDisablePrint

    End Sub


    Private Sub updwMajor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updwMajor.ValueChanged

        ' In internal mode the minor version is never capped.
        If mvar_blnSyrivik Then Exit Sub

        ' At the highest allowed major version, the minor version is limited to the value passed
        ' to Manage. Below it, any minor is allowed. With limits 3.2, major 3 allows minor 0 to 2,
        ' and major 2 allows up to 255.
        If Me.updwMajor.Value = Me.updwMajor.Maximum Then
            If Me.updwMinor.Value > mvar_bytMinor Then
                Me.updwMinor.Value = mvar_bytMinor
            End If
            Me.updwMinor.Maximum = mvar_bytMinor
        Else
            Me.updwMinor.Maximum = 255
        End If

    End Sub

    ''' <summary>
    ''' A help button is added only when a distributor help file is configured. Its topic is the
    ''' form's Name followed by ".htm".
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode AndAlso My.Settings.DistributorHelpFile IsNot Nothing Then

            Me.TheHelpProvider = New Windows.Forms.HelpProvider
            Me.TheHelpProvider.HelpNamespace = My.Settings.DistributorHelpFile
            Me.TheHelpProvider.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.Topic)
            Me.TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            Me.TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
        Me.Icon = My.Resources.ApplicationIcon
    End Sub
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

End Class
