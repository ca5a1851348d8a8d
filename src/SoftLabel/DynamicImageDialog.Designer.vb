<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DynamicImageDialog
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynamicImageDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.optAbsolutePath = New System.Windows.Forms.RadioButton()
        Me.optDBPath = New System.Windows.Forms.RadioButton()
        Me.optBlob = New System.Windows.Forms.RadioButton()
        Me.txtAbsolutePath = New System.Windows.Forms.TextBox()
        Me.btnSfoglia = New System.Windows.Forms.Button()
        Me.cboDBPath = New System.Windows.Forms.ComboBox()
        Me.cboBlob = New System.Windows.Forms.ComboBox()
        Me.updwBlobOffset = New System.Windows.Forms.NumericUpDown()
        Me.lblBlobOffset = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.updwBlobOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'optAbsolutePath
        '
        resources.ApplyResources(Me.optAbsolutePath, "optAbsolutePath")
        Me.optAbsolutePath.Name = "optAbsolutePath"
        Me.optAbsolutePath.TabStop = True
        Me.optAbsolutePath.UseVisualStyleBackColor = True
        '
        'optDBPath
        '
        resources.ApplyResources(Me.optDBPath, "optDBPath")
        Me.optDBPath.Name = "optDBPath"
        Me.optDBPath.TabStop = True
        Me.optDBPath.UseVisualStyleBackColor = True
        '
        'optBlob
        '
        resources.ApplyResources(Me.optBlob, "optBlob")
        Me.optBlob.Name = "optBlob"
        Me.optBlob.TabStop = True
        Me.optBlob.UseVisualStyleBackColor = True
        '
        'txtAbsolutePath
        '
        resources.ApplyResources(Me.txtAbsolutePath, "txtAbsolutePath")
        Me.txtAbsolutePath.Name = "txtAbsolutePath"
        '
        'btnSfoglia
        '
        resources.ApplyResources(Me.btnSfoglia, "btnSfoglia")
        Me.btnSfoglia.Name = "btnSfoglia"
        '
        'cboDBPath
        '
        resources.ApplyResources(Me.cboDBPath, "cboDBPath")
        Me.cboDBPath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBPath.FormattingEnabled = True
        Me.cboDBPath.Name = "cboDBPath"
        '
        'cboBlob
        '
        resources.ApplyResources(Me.cboBlob, "cboBlob")
        Me.cboBlob.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBlob.FormattingEnabled = True
        Me.cboBlob.Name = "cboBlob"
        '
        'updwBlobOffset
        '
        resources.ApplyResources(Me.updwBlobOffset, "updwBlobOffset")
        Me.updwBlobOffset.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.updwBlobOffset.Name = "updwBlobOffset"
        Me.updwBlobOffset.Value = New Decimal(New Integer() {81, 0, 0, 0})
        '
        'lblBlobOffset
        '
        resources.ApplyResources(Me.lblBlobOffset, "lblBlobOffset")
        Me.lblBlobOffset.Name = "lblBlobOffset"
        '
        'DynamicImageDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lblBlobOffset)
        Me.Controls.Add(Me.updwBlobOffset)
        Me.Controls.Add(Me.cboDBPath)
        Me.Controls.Add(Me.btnSfoglia)
        Me.Controls.Add(Me.txtAbsolutePath)
        Me.Controls.Add(Me.optDBPath)
        Me.Controls.Add(Me.optAbsolutePath)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cboBlob)
        Me.Controls.Add(Me.optBlob)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DynamicImageDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.updwBlobOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents optAbsolutePath As System.Windows.Forms.RadioButton
    Friend WithEvents optDBPath As System.Windows.Forms.RadioButton
    Friend WithEvents optBlob As System.Windows.Forms.RadioButton
    Friend WithEvents txtAbsolutePath As System.Windows.Forms.TextBox
    Friend WithEvents btnSfoglia As System.Windows.Forms.Button
    Friend WithEvents cboDBPath As System.Windows.Forms.ComboBox
    Friend WithEvents cboBlob As System.Windows.Forms.ComboBox
    Friend WithEvents updwBlobOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBlobOffset As System.Windows.Forms.Label
End Class
