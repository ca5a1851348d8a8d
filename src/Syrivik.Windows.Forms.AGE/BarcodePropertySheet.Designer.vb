<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BarcodePropertySheet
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BarcodePropertySheet))
        Me.cboBarcodeType = New System.Windows.Forms.ComboBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblSubType = New System.Windows.Forms.Label()
        Me.cboSubType = New System.Windows.Forms.ComboBox()
        Me.lblExample = New System.Windows.Forms.Label()
        Me.updwNarrowLineWidth = New DimensionUpDown()
        Me.chkBarCheckCharacter = New System.Windows.Forms.CheckBox()
        Me.optNoText = New System.Windows.Forms.RadioButton()
        Me.optTextBelow = New System.Windows.Forms.RadioButton()
        Me.optTextOnTop = New System.Windows.Forms.RadioButton()
        Me.lblText = New System.Windows.Forms.Label()
        Me.cboStartChar = New System.Windows.Forms.ComboBox()
        Me.cboStopChar = New System.Windows.Forms.ComboBox()
        Me.lblStartChar = New System.Windows.Forms.Label()
        Me.lblStopChar = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboBarcodeType
        '
        Me.cboBarcodeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBarcodeType.FormattingEnabled = True
        resources.ApplyResources(Me.cboBarcodeType, "cboBarcodeType")
        Me.cboBarcodeType.Name = "cboBarcodeType"
        Me.cboBarcodeType.Sorted = True
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'lblSubType
        '
        resources.ApplyResources(Me.lblSubType, "lblSubType")
        Me.lblSubType.Name = "lblSubType"
        '
        'cboSubType
        '
        Me.cboSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubType.FormattingEnabled = True
        resources.ApplyResources(Me.cboSubType, "cboSubType")
        Me.cboSubType.Name = "cboSubType"
        '
        'lblExample
        '
        resources.ApplyResources(Me.lblExample, "lblExample")
        Me.lblExample.Name = "lblExample"
        '
        'updwNarrowLineWidth
        '
        Me.updwNarrowLineWidth.DecimalPlaces = 3
        Me.updwNarrowLineWidth.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.updwNarrowLineWidth, "updwNarrowLineWidth")
        Me.updwNarrowLineWidth.MainLabeltext = "Larghezza della linea sottile"
        Me.updwNarrowLineWidth.MainLabelVisible = True
        Me.updwNarrowLineWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwNarrowLineWidth.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwNarrowLineWidth.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwNarrowLineWidth.Name = "updwNarrowLineWidth"
        Me.updwNarrowLineWidth.UnitLabelText = "unit"
        Me.updwNarrowLineWidth.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'chkBarCheckCharacter
        '
        resources.ApplyResources(Me.chkBarCheckCharacter, "chkBarCheckCharacter")
        Me.chkBarCheckCharacter.Name = "chkBarCheckCharacter"
        Me.chkBarCheckCharacter.UseVisualStyleBackColor = True
        '
        'optNoText
        '
        resources.ApplyResources(Me.optNoText, "optNoText")
        Me.optNoText.Name = "optNoText"
        Me.optNoText.TabStop = True
        Me.optNoText.UseVisualStyleBackColor = True
        '
        'optTextBelow
        '
        resources.ApplyResources(Me.optTextBelow, "optTextBelow")
        Me.optTextBelow.Name = "optTextBelow"
        Me.optTextBelow.TabStop = True
        Me.optTextBelow.UseVisualStyleBackColor = True
        '
        'optTextOnTop
        '
        resources.ApplyResources(Me.optTextOnTop, "optTextOnTop")
        Me.optTextOnTop.Name = "optTextOnTop"
        Me.optTextOnTop.TabStop = True
        Me.optTextOnTop.UseVisualStyleBackColor = True
        '
        'lblText
        '
        resources.ApplyResources(Me.lblText, "lblText")
        Me.lblText.Name = "lblText"
        '
        'cboStartChar
        '
        Me.cboStartChar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartChar.FormattingEnabled = True
        resources.ApplyResources(Me.cboStartChar, "cboStartChar")
        Me.cboStartChar.Name = "cboStartChar"
        '
        'cboStopChar
        '
        Me.cboStopChar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStopChar.FormattingEnabled = True
        resources.ApplyResources(Me.cboStopChar, "cboStopChar")
        Me.cboStopChar.Name = "cboStopChar"
        '
        'lblStartChar
        '
        resources.ApplyResources(Me.lblStartChar, "lblStartChar")
        Me.lblStartChar.Name = "lblStartChar"
        '
        'lblStopChar
        '
        resources.ApplyResources(Me.lblStopChar, "lblStopChar")
        Me.lblStopChar.Name = "lblStopChar"
        '
        'BarcodePropertySheet
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblStopChar)
        Me.Controls.Add(Me.lblStartChar)
        Me.Controls.Add(Me.cboStopChar)
        Me.Controls.Add(Me.cboStartChar)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.optTextOnTop)
        Me.Controls.Add(Me.optTextBelow)
        Me.Controls.Add(Me.optNoText)
        Me.Controls.Add(Me.chkBarCheckCharacter)
        Me.Controls.Add(Me.updwNarrowLineWidth)
        Me.Controls.Add(Me.lblExample)
        Me.Controls.Add(Me.cboSubType)
        Me.Controls.Add(Me.lblSubType)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cboBarcodeType)
        Me.Name = "BarcodePropertySheet"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboBarcodeType As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblSubType As System.Windows.Forms.Label
    Friend WithEvents cboSubType As System.Windows.Forms.ComboBox
    Friend WithEvents lblExample As System.Windows.Forms.Label
    Friend WithEvents updwNarrowLineWidth As DimensionUpDown
    Friend WithEvents chkBarCheckCharacter As System.Windows.Forms.CheckBox
    Friend WithEvents optNoText As System.Windows.Forms.RadioButton
    Friend WithEvents optTextBelow As System.Windows.Forms.RadioButton
    Friend WithEvents optTextOnTop As System.Windows.Forms.RadioButton
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents cboStartChar As System.Windows.Forms.ComboBox
    Friend WithEvents cboStopChar As System.Windows.Forms.ComboBox
    Friend WithEvents lblStartChar As System.Windows.Forms.Label
    Friend WithEvents lblStopChar As System.Windows.Forms.Label
End Class
