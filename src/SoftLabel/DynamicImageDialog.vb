' Modal dialog that chooses where a dynamic image gets its picture: a file path, a database column
' naming a path, or a binary column read from a byte offset. The constructor fills the column
' lists from the project and disables sources with no columns. Load checks the file option, and
' CheckedChanged then enables only that source's controls. OK validates the chosen source and
' writes it onto the image object passed in; Cancel leaves that object untouched.
Imports Syrivik.Windows.Forms.AGE
Imports Syrivik.Resources

Public Class DynamicImageDialog

    ''' <summary>
    ''' Caller-owned object; OK sets its properties in place, so the caller sees the changes through
    ''' its own reference.
    ''' </summary>
    Private mvar_objDrIm As AGEDrawableDynamicImage
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' If no option is checked, nothing is written but the dialog still closes with OK.
        If optAbsolutePath.Checked Then
            ' A blank or whitespace-only path beeps and keeps the dialog open; Trim is used only
            ' for this check, so the text is stored as typed.
            If String.IsNullOrEmpty(Trim(txtAbsolutePath.Text)) Then
                Beep()
                txtAbsolutePath.Focus()
                Exit Sub
            End If
            mvar_objDrIm.SourceType = SourceTypeEnum.AbsolutePath
            mvar_objDrIm.SourceName = txtAbsolutePath.Text
        ElseIf optDBPath.Checked Then
            If cboDBPath.SelectedIndex < 0 Then
                Beep()
                cboDBPath.Focus()
                Exit Sub
            End If
            mvar_objDrIm.SourceType = SourceTypeEnum.DBPath
            mvar_objDrIm.SourceName = cboDBPath.Text
        ElseIf optBlob.Checked Then
            If cboBlob.SelectedIndex < 0 Then
                Beep()
                cboBlob.Focus()
                Exit Sub
            End If
            mvar_objDrIm.SourceType = SourceTypeEnum.Blob
            mvar_objDrIm.SourceName = cboBlob.Text
            ' The offset is set only for the blob source; the other sources leave any earlier
            ' offset unchanged.
            mvar_objDrIm.SourceOffset = updwBlobOffset.Value
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSfoglia.Click
        Dim objOpenFileDialog As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        ' Each filter is a description and pattern pair separated by "|"; labels are translated,
        ' with the Italian text as fallback.
        objOpenFileDialog.Filter = ResourceManager.Translate("PRJ_ImageFiles", "File immagine") & " (*.bmp;*.gif;*.jpg;*.png;*.tif)|*.bmp;*.gif;*.jpg;*.png;*.tif|" & ResourceManager.Translate("PRJ_AllFiles", "Tutti i file") & "|*.*"
        If Not (objOpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK) Then Exit Sub
        txtAbsolutePath.Text = objOpenFileDialog.FileName
    End Sub

    Private Sub DynamicImageDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checking this raises CheckedChanged, which sets the initial enabled state of every
        ' source control.
        optAbsolutePath.Checked = True
    End Sub

    ''' <summary>
    ''' Shared by all three options, so every control follows whichever option is currently checked.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAbsolutePath.CheckedChanged, optDBPath.CheckedChanged, optBlob.CheckedChanged
        txtAbsolutePath.Enabled = optAbsolutePath.Checked
        btnSfoglia.Enabled = optAbsolutePath.Checked
        cboDBPath.Enabled = optDBPath.Checked
        cboBlob.Enabled = optBlob.Checked
        lblBlobOffset.Enabled = optBlob.Checked
        updwBlobOffset.Enabled = optBlob.Checked
    End Sub

    Public Sub New(ByVal objDrIm As AGEDrawableDynamicImage, ByVal objPrj As ProjectContext)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        '## RIEMPIMENTO COMBOBOX COLONNE DB ###############################################################################################################################################
        Me.mvar_objDrIm = objDrIm

        Dim objDataColumnCollection As DataColumnCollection = objPrj.DBLinkDataColumns
        Dim objDataColumn As DataColumn
        Me.cboDBPath.Items.Clear()
        Me.cboBlob.Items.Clear()
        If Not (objDataColumnCollection Is Nothing) AndAlso objDataColumnCollection.Count > 0 Then
            For Each objDataColumn In objDataColumnCollection
                'Solo String e Int32 (Non BLOB !)
                With objDataColumn
                    ' The path list skips array and COM column types, such as byte arrays; the
                    ' blob list receives every column.
                    If Not objDataColumn.DataType.IsArray And Not objDataColumn.DataType.IsCOMObject Then Me.cboDBPath.Items.Add(objDataColumn.ColumnName)
                    Me.cboBlob.Items.Add(objDataColumn.ColumnName)
                End With
            Next
        End If
        optDBPath.Enabled = (Me.cboDBPath.Items.Count > 0)
        optBlob.Enabled = (Me.cboBlob.Items.Count > 0)
        updwBlobOffset.Value = 81 'Così di default va bene per le immagini contenute in DBSoftlabel !

        ' Help is wired only at run time and only when a help file is configured; the topic
        ' keyword is the form name plus ".htm".
        If Not Me.DesignMode Then
            If My.Settings.HelpFile IsNot Nothing Then
                Me.TheHelpProvider = New HelpProvider
                Me.TheHelpProvider.HelpNamespace = My.Settings.HelpFile
                Me.TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
                Me.TheHelpProvider.SetHelpKeyword(Me, Me.Name + ".htm")
                Me.TheHelpProvider.SetShowHelp(Me, True)
                Me.HelpButton = True
            End If
        End If
        Me.Icon = My.Resources.ApplicationIcon

    End Sub
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
End Class
