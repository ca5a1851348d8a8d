<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CDKeyCreateDialog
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
    'Non modificarla mediante l'editor del codice sorgente.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CDKeyCreateDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lblProductCode = New System.Windows.Forms.Label
        Me.lblDistributorCode = New System.Windows.Forms.Label
        Me.txtDistributorCode = New System.Windows.Forms.MaskedTextBox
        Me.txtProductCode = New System.Windows.Forms.MaskedTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.updwMajor = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.updwMinor = New System.Windows.Forms.NumericUpDown
        Me.updwStartWith = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.updwNumKeys = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboLevel = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkForceDisableModels = New System.Windows.Forms.CheckBox
        Me.chkForceDisableDB = New System.Windows.Forms.CheckBox
        Me.chkForceDisablePrint = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.updwMajor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwMinor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwStartWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updwNumKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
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
        'lblProductCode
        '
        resources.ApplyResources(Me.lblProductCode, "lblProductCode")
        Me.lblProductCode.Name = "lblProductCode"
        '
        'lblDistributorCode
        '
        resources.ApplyResources(Me.lblDistributorCode, "lblDistributorCode")
        Me.lblDistributorCode.Name = "lblDistributorCode"
        '
        'txtDistributorCode
        '
        resources.ApplyResources(Me.txtDistributorCode, "txtDistributorCode")
        Me.txtDistributorCode.Name = "txtDistributorCode"
        '
        'txtProductCode
        '
        resources.ApplyResources(Me.txtProductCode, "txtProductCode")
        Me.txtProductCode.Name = "txtProductCode"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'updwMajor
        '
        resources.ApplyResources(Me.updwMajor, "updwMajor")
        Me.updwMajor.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.updwMajor.Name = "updwMajor"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'updwMinor
        '
        resources.ApplyResources(Me.updwMinor, "updwMinor")
        Me.updwMinor.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.updwMinor.Name = "updwMinor"
        '
        'updwStartWith
        '
        resources.ApplyResources(Me.updwStartWith, "updwStartWith")
        Me.updwStartWith.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwStartWith.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwStartWith.Name = "updwStartWith"
        Me.updwStartWith.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'updwNumKeys
        '
        resources.ApplyResources(Me.updwNumKeys, "updwNumKeys")
        Me.updwNumKeys.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwNumKeys.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updwNumKeys.Name = "updwNumKeys"
        Me.updwNumKeys.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboLevel
        '
        resources.ApplyResources(Me.cboLevel, "cboLevel")
        Me.cboLevel.FormattingEnabled = True
        Me.cboLevel.Items.AddRange(New Object() {resources.GetString("cboLevel.Items"), resources.GetString("cboLevel.Items1"), resources.GetString("cboLevel.Items2")})
        Me.cboLevel.Name = "cboLevel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkForceDisablePrint)
        Me.GroupBox1.Controls.Add(Me.chkForceDisableModels)
        Me.GroupBox1.Controls.Add(Me.chkForceDisableDB)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkForceDisableModels
        '
        resources.ApplyResources(Me.chkForceDisableModels, "chkForceDisableModels")
        Me.chkForceDisableModels.Name = "chkForceDisableModels"
        Me.chkForceDisableModels.UseVisualStyleBackColor = True
        '
        'chkForceDisableDB
        '
        resources.ApplyResources(Me.chkForceDisableDB, "chkForceDisableDB")
        Me.chkForceDisableDB.Name = "chkForceDisableDB"
        Me.chkForceDisableDB.UseVisualStyleBackColor = True
        '
        'chkForceDisablePrint
        '
        resources.ApplyResources(Me.chkForceDisablePrint, "chkForceDisablePrint")
        Me.chkForceDisablePrint.Name = "chkForceDisablePrint"
        Me.chkForceDisablePrint.UseVisualStyleBackColor = True
        '
        'CDKeyCreateDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboLevel)
        Me.Controls.Add(Me.updwNumKeys)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.updwStartWith)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.updwMinor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.updwMajor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.txtDistributorCode)
        Me.Controls.Add(Me.lblDistributorCode)
        Me.Controls.Add(Me.lblProductCode)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CDKeyCreateDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.updwMajor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwMinor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwStartWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updwNumKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblProductCode As System.Windows.Forms.Label
    Friend WithEvents lblDistributorCode As System.Windows.Forms.Label
    Friend WithEvents txtDistributorCode As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtProductCode As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents updwMajor As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents updwMinor As System.Windows.Forms.NumericUpDown
    Friend WithEvents updwStartWith As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents updwNumKeys As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboLevel As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkForceDisableModels As System.Windows.Forms.CheckBox
    Friend WithEvents chkForceDisableDB As System.Windows.Forms.CheckBox
    Friend WithEvents chkForceDisablePrint As System.Windows.Forms.CheckBox

End Class
