<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurvedTextPropertySheet
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CurvedTextPropertySheet))
        Me.lblText = New System.Windows.Forms.Label
        Me.txtText = New Syrivik.Windows.Forms.AGE.AGERichTextBox
        Me.btnFont = New System.Windows.Forms.Button
        Me.lblField = New System.Windows.Forms.Label
        Me.cboFields = New System.Windows.Forms.ComboBox
        Me.btnInsertField = New System.Windows.Forms.Button
        Me.lblPosition = New System.Windows.Forms.Label
        Me.optAbove = New System.Windows.Forms.RadioButton
        Me.optBelow = New System.Windows.Forms.RadioButton
        Me.updwAngle = New Syrivik.Windows.Forms.DimensionUpDown
        Me.SuspendLayout()
        '
        'lblText
        '
        resources.ApplyResources(Me.lblText, "lblText")
        Me.lblText.Name = "lblText"
        '
        'txtText
        '
        resources.ApplyResources(Me.txtText, "txtText")
        Me.txtText.Name = "txtText"
        '
        'btnFont
        '
        resources.ApplyResources(Me.btnFont, "btnFont")
        Me.btnFont.Name = "btnFont"
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'lblField
        '
        resources.ApplyResources(Me.lblField, "lblField")
        Me.lblField.Name = "lblField"
        '
        'cboFields
        '
        resources.ApplyResources(Me.cboFields, "cboFields")
        Me.cboFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFields.Name = "cboFields"
        '
        'btnInsertField
        '
        resources.ApplyResources(Me.btnInsertField, "btnInsertField")
        Me.btnInsertField.Name = "btnInsertField"
        Me.btnInsertField.UseVisualStyleBackColor = True
        '
        'lblPosition
        '
        resources.ApplyResources(Me.lblPosition, "lblPosition")
        Me.lblPosition.Name = "lblPosition"
        '
        'optAbove
        '
        resources.ApplyResources(Me.optAbove, "optAbove")
        Me.optAbove.Name = "optAbove"
        Me.optAbove.UseVisualStyleBackColor = True
        '
        'optBelow
        '
        resources.ApplyResources(Me.optBelow, "optBelow")
        Me.optBelow.Name = "optBelow"
        Me.optBelow.UseVisualStyleBackColor = True
        '
        'updwAngle
        '
        Me.updwAngle.DecimalPlaces = 1
        Me.updwAngle.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        resources.ApplyResources(Me.updwAngle, "updwAngle")
        Me.updwAngle.MainLabeltext = "Angolo"
        Me.updwAngle.MainLabelVisible = True
        Me.updwAngle.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.updwAngle.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwAngle.Name = "updwAngle"
        Me.updwAngle.UnitLabelText = "°"
        Me.updwAngle.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CurvedTextPropertySheet
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.updwAngle)
        Me.Controls.Add(Me.optBelow)
        Me.Controls.Add(Me.optAbove)
        Me.Controls.Add(Me.lblPosition)
        Me.Controls.Add(Me.btnInsertField)
        Me.Controls.Add(Me.cboFields)
        Me.Controls.Add(Me.lblField)
        Me.Controls.Add(Me.btnFont)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.lblText)
        Me.Name = "CurvedTextPropertySheet"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtText As Syrivik.Windows.Forms.AGE.AGERichTextBox
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents cboFields As System.Windows.Forms.ComboBox
    Friend WithEvents btnInsertField As System.Windows.Forms.Button
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents optAbove As System.Windows.Forms.RadioButton
    Friend WithEvents optBelow As System.Windows.Forms.RadioButton
    Friend WithEvents updwAngle As Syrivik.Windows.Forms.DimensionUpDown

End Class
