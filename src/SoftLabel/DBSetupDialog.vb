' A modal dialog that links a project to an ODBC data source and table, edits the link's filter
' and order-by expressions, and can launch CD key creation. Manage stores the project, runs Fill
' to match the controls to the project's link state, shows the form and returns mvar_intRet. Fill
' runs again after each state change, such as connecting, disconnecting, refreshing or deleting,
' so the enabled controls follow UseDBLink and the column count. Filter and order edits from the
' sub-dialogs all go through OnFiltersChanged, which writes to the project only when the text
' differs.
Imports Syrivik.Resources
Imports System.Data.Odbc

Public Class DBSetupDialog

    Private mvar_objProject As ProjectContext
    ''' <summary>
    ''' Column set of the linked table, passed to the filter and order sub-dialogs and checked
    ''' before CD key creation; it is Nothing when not linked or when the columns cannot be read.
    ''' </summary>
    Private mvar_collDataColumns As DataColumnCollection
    ''' <summary>
    ''' Value returned by Manage: reset to Cancel for each call and set to OK by handlers that
    ''' change the project, whichever button later closes the form.
    ''' </summary>
    Private mvar_intRet As DialogResult

    Public Function Manage(ByVal objProject As ProjectContext) As DialogResult
        ' Model projects skip the dialog entirely and report OK without showing anything.
        If objProject.IsModel Then Return DialogResult.OK

        mvar_objProject = objProject
        Fill()

        mvar_intRet = DialogResult.Cancel

        ' ShowDialog's own result is ignored, so closing with Cancel does not undo changes already
        ' written to the project.
        Me.ShowDialog()

        Return mvar_intRet
    End Function

    Private Sub Fill()

        Cursor = Cursors.WaitCursor

        txtDSN.Text = mvar_objProject.DBLinkDSN
        ' With ForceDisableDB the table name is fixed to CDKEYS, and the combo stays disabled
        ' while unlinked.
        If My.Settings.ForceDisableDB Then
            cboTableName.Text = "cdkeys".ToUpper
        Else
            cboTableName.Text = mvar_objProject.DBLinkTableName
        End If
        txtFilter.Text = mvar_objProject.DBLinkFilter
        txtOrderBy.Text = mvar_objProject.DBLinkOrderBy

        Dim i As Integer = 0
        Dim intRowCount As Integer = 0

        mvar_collDataColumns = Nothing
        If mvar_objProject.UseDBLink Then
            ' Reading the columns or rows can throw. If the columns fail, the collection stays
            ' Nothing and i stays 0, which disables the filter, order and CD key controls below.
            Try
                mvar_collDataColumns = mvar_objProject.DBLinkDataColumns
                i = mvar_collDataColumns.Count
                intRowCount = mvar_objProject.DBLinkDataRows.Length
            Catch ex As Exception
            End Try
        End If

        ' While linked, the DSN and table are locked, and btnConnect becomes the disconnect
        ' button. For example, the status could read "Tabella CDKEYS: 3 colonne, 120 righe".
        If mvar_objProject.UseDBLink Then
            txtDSN.Enabled = False
            btnODBC.Enabled = False
            cboTableName.Enabled = False
            lblConnectionStatus.Text = ResourceManager.Translate("DB_Connected", "Connesso")
            btnConnect.Text = ResourceManager.Translate("DB_Disconnect", "Disconnetti")
            lblTableStatus.Text = ResourceManager.Translate("DB_Table", "Tabella") & " " & mvar_objProject.DBLinkTableName & ": " & i & " " & ResourceManager.Translate("DB_Columns", "colonne") & ", " & intRowCount & " " & ResourceManager.Translate("DB_Rows", "righe")
            txtFilter.Enabled = (i > 0)
            txtOrderBy.Enabled = (i > 0)
            btnFilter.Enabled = (i > 0)
            btnOrderBy.Enabled = (i > 0)
            btnElimina.Enabled = False
            btnRefresh.Enabled = True
            btnCreaCDKey.Enabled = (i > 0)
        Else
            txtDSN.Enabled = True
            btnODBC.Enabled = True
            cboTableName.Enabled = Not My.Settings.ForceDisableDB
            lblConnectionStatus.Text = ResourceManager.Translate("DB_NotConnected", "Non connesso")
            btnConnect.Text = ResourceManager.Translate("DB_Connect", "Connetti")
            lblTableStatus.Text = ""
            txtFilter.Enabled = False
            txtOrderBy.Enabled = False
            btnFilter.Enabled = False
            btnOrderBy.Enabled = False
            ' Delete is offered only while unlinked and only if a DSN or table name is present.
            ' With ForceDisableDB the table text is never empty, so it is always enabled.
            btnElimina.Enabled = (Not String.IsNullOrEmpty(txtDSN.Text)) Or (Not String.IsNullOrEmpty(cboTableName.Text))
            btnRefresh.Enabled = False
            btnCreaCDKey.Enabled = False
        End If

        ' The CD key button is hidden unless ActivationLevel is at least 2.
        btnCreaCDKey.Visible = My.Settings.ActivationLevel >= 2

        Cursor = Cursors.Default
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Dim strTableName As String
        strTableName = cboTableName.Text

        If String.IsNullOrEmpty(txtDSN.Text) Then
            MsgBox(ResourceManager.Translate("DB_ChooseDSN", "Scegliere il Nome DSN") & ".")
            txtDSN.Focus()
            Exit Sub
        End If

        If String.IsNullOrEmpty(strTableName) Then
            MsgBox(ResourceManager.Translate("DB_ChooseTable", "Scegliere la Tabella") & ".")
            cboTableName.Focus()
            Exit Sub
        End If

        ' The same button toggles the link. The checks above also run when disconnecting; they
        ' pass because the locked controls keep their text. Disconnecting clears only UseDBLink
        ' and leaves the DSN and table in the project.
        mvar_objProject.UseDBLink = Not mvar_objProject.UseDBLink

        If mvar_objProject.UseDBLink Then
            mvar_objProject.DBLinkDSN = txtDSN.Text
            mvar_objProject.DBLinkTableName = strTableName
            ' Loads the linked data that Fill then reads through DBLinkDataColumns and
            ' DBLinkDataRows.
            mvar_objProject.DBLinkRefresh()
        End If

        mvar_objProject.Modified = True
        mvar_intRet = DialogResult.OK

        Me.Fill()
    End Sub


    Private Sub OnFiltersChanged()
        ' Compares with the project's stored values. Only a real difference marks the project
        ' Modified, calls DBLinkFiltersChanged and sets the result to OK.
        If (txtFilter.Text <> mvar_objProject.DBLinkFilter) Or (txtOrderBy.Text <> mvar_objProject.DBLinkOrderBy) Then

            mvar_objProject.DBLinkFilter = txtFilter.Text
            mvar_objProject.DBLinkOrderBy = txtOrderBy.Text
            mvar_objProject.Modified = True

            mvar_objProject.DBLinkFiltersChanged()

            mvar_intRet = DialogResult.OK
        End If
    End Sub

    Private Sub btnFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        ' Rebuilds the structured filter from the saved XML. If LoadFromXmlString gives Nothing, a
        ' new filter starts from the current free text.
        Dim objSqlFilter As SqlFilter = SqlFilter.LoadFromXmlString(mvar_objProject.DBLinkFilterComposition)

        If objSqlFilter Is Nothing Then
            objSqlFilter = New SqlFilter
            objSqlFilter.SqlUsed = txtFilter.Text
        End If

        ' On True, both the composition XML and its SQL text are saved, even if OnFiltersChanged
        ' then finds the text unchanged.
        If SqlFilterDialog.Manage(objSqlFilter, mvar_collDataColumns) Then
            mvar_objProject.DBLinkFilterComposition = objSqlFilter.SaveToXmlString()
            txtFilter.Text = objSqlFilter.SqlUsed

            OnFiltersChanged()
        End If
    End Sub


    Private Sub btnOrderBy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOrderBy.Click
        Dim strOrderBy As String = txtOrderBy.Text
        ' The edited expression is read back from strOrderBy after the dialog returns True.
        If SqlOrderDialog.Manage(strOrderBy, mvar_collDataColumns) Then
            txtOrderBy.Text = strOrderBy

            OnFiltersChanged()
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Unsaved text in the boxes is replaced by the project's stored values before the data is
        ' reloaded.
        txtFilter.Text = mvar_objProject.DBLinkFilter
        txtOrderBy.Text = mvar_objProject.DBLinkOrderBy
        mvar_objProject.DBLinkRefresh()
        mvar_intRet = DialogResult.OK
        Fill()
    End Sub

    Private Sub txtDSN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDSN.TextChanged
        ' A new DSN invalidates the cached table list, so the next drop-down queries again.
        cboTableName.Items.Clear()
    End Sub

    Private Sub cboTableName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTableName.DropDown
        ' The table list loads lazily, once per DSN, when the drop-down first opens.
        If cboTableName.Items.Count > 0 Then Exit Sub
        If String.IsNullOrEmpty(txtDSN.Text) Then Exit Sub

        Cursor = Cursors.WaitCursor
        Try
            Dim myConnectionStringBuilder As New OdbcConnectionStringBuilder
            myConnectionStringBuilder.Dsn = txtDSN.Text
            ' Adds the Trusted_Connection=yes keyword to the DSN connection string.
            myConnectionStringBuilder("Trusted_Connection") = "yes"

            Using oConn As New OdbcConnection(myConnectionStringBuilder.ConnectionString)
                oConn.Open()

                Dim oTable As New DataTable
                ' Mono's ODBC has no schema collections: the standard catalog view lists the tables then.
                Try : oTable = oConn.GetSchema("Tables") : Catch
                    ' The fallback query excludes system schemas and returns a TABLE_NAME column,
                    ' the same name the loop below reads from GetSchema's result.
                    Dim oAdapter As New OdbcDataAdapter("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' AND TABLE_SCHEMA NOT IN ('information_schema', 'pg_catalog')", oConn) : oAdapter.Fill(oTable) : End Try
                For Each oRow As DataRow In oTable.Rows
                    cboTableName.Items.Add(oRow.Item("TABLE_NAME"))
                Next
            End Using
            If cboTableName.Items.Count <= 0 Then
                MsgBox(ResourceManager.Translate("DB_Empty", "Il Database selezionato non contiene tabelle accessibili") & ".", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            Dim msg As String = ex.Message
            ' Keeps only the first line of the driver message. When there is no CR, IndexOf gives
            ' -1, Substring throws, and the whole message is kept.
            Try : msg = msg.Substring(0, msg.IndexOf(vbCr)) : Catch : End Try
            MsgBox(ResourceManager.Translate("DB_BadConn", "Impossibile collegarsi al Database") & "." & vbCrLf & vbCrLf & msg, MsgBoxStyle.Exclamation)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub btnElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        If MsgBox(ResourceManager.Translate("DB_ConfirmDelete", "Si vogliono realmente eliminare dal Progetto le informazioni sul collegamento al Database ?"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Only the DSN and table are cleared; the filter and order-by text stay in the
            ' project.
            mvar_objProject.DBLinkDSN = ""
            mvar_objProject.DBLinkTableName = ""
            mvar_objProject.Modified = True

            mvar_intRet = DialogResult.OK
            Me.Fill()
        End If
    End Sub

    Private Sub btnODBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnODBC.Click
        Dim strDSN As String = txtDSN.Text
        If OdbcDialog.Manage(strDSN) Then
            txtDSN.Text = strDSN
        End If
    End Sub

    Private Sub btnCreaCDKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreaCDKey.Click
        ' CD key creation requires these three named columns in the linked table.
        If (Not mvar_collDataColumns.Contains("SerialNumber")) Or
            (Not mvar_collDataColumns.Contains("ProductVersion")) Or
            (Not mvar_collDataColumns.Contains("CDKey")) Then

            MsgBox(ResourceManager.Translate("DB_CannotCreateCDKeys", "La Tabella non contiene tutte le colonne necessarie") & ":" & vbCrLf & vbCrLf & "SerialNumber, ProductVersion, CDKey", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim intSerialNumber As UInteger
        Dim intVersionMajor, intVersionMinor As Byte

        intSerialNumber = 0
        Dim strProductVersionBuild As String = Application.ProductVersion
        Dim astrProductVersion() As String = strProductVersionBuild.Split(".")
        intVersionMajor = astrProductVersion(0)
        intVersionMinor = astrProductVersion(1)

        ' The sub-dialog's values are read back afterwards. For example, 3, 5 and 1000 produce
        ' "ProductVersion = '3.5' AND SerialNumber > 1000", which shows the keys beyond that
        ' serial.
        If CDKeyCreateDialog.Manage(mvar_objProject, intVersionMajor, intVersionMinor, intSerialNumber) Then
            txtFilter.Text = "ProductVersion = '" & intVersionMajor & "." & intVersionMinor & "' AND SerialNumber > " & intSerialNumber

            ' Clearing the composition stops the filter dialog from restoring an older structured
            ' filter over this hand-built text.
            mvar_objProject.DBLinkFilterComposition = ""

            OnFiltersChanged()

            ' Reloads the rows with the new filter and runs Fill through the refresh handler.
            btnRefresh.PerformClick()
        End If
    End Sub

    Private Sub btnCreaCDKey_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles btnCreaCDKey.HelpRequested
        ' F1 on the CD key button opens the distributor help topic, but only when that help file
        ' is configured.
        If My.Settings.DistributorHelpFile Is Nothing Then Exit Sub
        Help.ShowHelp(Me, My.Settings.DistributorHelpFile, HelpNavigator.Topic, "DistributorCDKeys.htm")
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            ' The help provider is created only at run time and only when HelpFile is set. The
            ' topic is named after the form, for example "DBSetupDialog.htm".
            TheHelpProvider = New HelpProvider
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            HelpButton = True
        End If

        Icon = My.Resources.ApplicationIcon
    End Sub

    ''' <summary>
    ''' Remains Nothing unless a HelpFile is configured.
    ''' </summary>
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
End Class
