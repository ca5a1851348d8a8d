<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DimensionUpDown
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
        Me.lblUnit = New System.Windows.Forms.Label
        Me.updwDimension = New System.Windows.Forms.NumericUpDown
        Me.lblDimension = New System.Windows.Forms.Label
        CType(Me.updwDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUnit
        '
        Me.lblUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUnit.Location = New System.Drawing.Point(163, 4)
        Me.lblUnit.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(27, 13)
        Me.lblUnit.TabIndex = 6
        Me.lblUnit.Text = "unit"
        '
        'updwDimension
        '
        Me.updwDimension.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.updwDimension.DecimalPlaces = 2
        Me.updwDimension.Location = New System.Drawing.Point(93, 0)
        Me.updwDimension.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwDimension.Name = "updwDimension"
        Me.updwDimension.Size = New System.Drawing.Size(68, 20)
        Me.updwDimension.TabIndex = 5
        Me.updwDimension.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDimension
        '
        Me.lblDimension.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDimension.Location = New System.Drawing.Point(-3, 4)
        Me.lblDimension.Name = "lblDimension"
        Me.lblDimension.Size = New System.Drawing.Size(90, 13)
        Me.lblDimension.TabIndex = 7
        Me.lblDimension.Text = "Dimension"
        '
        'DimensionUpDown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDimension)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.updwDimension)
        Me.Name = "DimensionUpDown"
        Me.Size = New System.Drawing.Size(190, 20)
        CType(Me.updwDimension, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblUnit As System.Windows.Forms.Label
    Private WithEvents updwDimension As System.Windows.Forms.NumericUpDown
    Private WithEvents lblDimension As System.Windows.Forms.Label

End Class
