<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GridPropertiesDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GridPropertiesDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSnapToGrid = New System.Windows.Forms.CheckBox
        Me.chkShowGrid = New System.Windows.Forms.CheckBox
        Me.updwSpacingH = New Syrivik.Windows.Forms.DimensionUpDown
        Me.updwSpacingW = New Syrivik.Windows.Forms.DimensionUpDown
        Me.TableLayoutPanel1.SuspendLayout()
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
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.chkSnapToGrid)
        Me.GroupBox1.Controls.Add(Me.chkShowGrid)
        Me.GroupBox1.Controls.Add(Me.updwSpacingH)
        Me.GroupBox1.Controls.Add(Me.updwSpacingW)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkSnapToGrid
        '
        resources.ApplyResources(Me.chkSnapToGrid, "chkSnapToGrid")
        Me.chkSnapToGrid.Name = "chkSnapToGrid"
        Me.chkSnapToGrid.UseVisualStyleBackColor = True
        '
        'chkShowGrid
        '
        resources.ApplyResources(Me.chkShowGrid, "chkShowGrid")
        Me.chkShowGrid.Name = "chkShowGrid"
        Me.chkShowGrid.UseVisualStyleBackColor = True
        '
        'updwSpacingH
        '
        Me.updwSpacingH.DecimalPlaces = 2
        Me.updwSpacingH.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwSpacingH, "updwSpacingH")
        Me.updwSpacingH.MainLabeltext = "Spaziatura verticale"
        Me.updwSpacingH.MainLabelVisible = True
        Me.updwSpacingH.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwSpacingH.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwSpacingH.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwSpacingH.Name = "updwSpacingH"
        Me.updwSpacingH.UnitLabelText = "unit"
        Me.updwSpacingH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'updwSpacingW
        '
        Me.updwSpacingW.DecimalPlaces = 2
        Me.updwSpacingW.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        resources.ApplyResources(Me.updwSpacingW, "updwSpacingW")
        Me.updwSpacingW.MainLabeltext = "Spaziatura orizzontale"
        Me.updwSpacingW.MainLabelVisible = True
        Me.updwSpacingW.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.updwSpacingW.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.updwSpacingW.MinimumSize = New System.Drawing.Size(190, 20)
        Me.updwSpacingW.Name = "updwSpacingW"
        Me.updwSpacingW.UnitLabelText = "unit"
        Me.updwSpacingW.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'GridPropertiesDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GridPropertiesDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSnapToGrid As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowGrid As System.Windows.Forms.CheckBox
    Friend WithEvents updwSpacingH As Syrivik.Windows.Forms.DimensionUpDown
    Friend WithEvents updwSpacingW As Syrivik.Windows.Forms.DimensionUpDown
End Class
